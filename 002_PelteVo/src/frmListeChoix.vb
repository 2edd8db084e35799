' Fills a pick list whose contents depend on which form opened it, which grid column is current
' and a few shared globals, then writes the chosen value back into the calling grid. The caller
' sets _destField, FrmDestListeChoix and MesuresAvecDisto before showing the form. Load then reads
' the XML databases, the INI list files or resource strings into ListBox1, ListBox2 or ListView1.
' Clicks on those lists edit TextBox1 and TextBox2, and envoiValeurListeChoix copies that text, or
' a picked image, into the selected cells of the caller's grid and runs that form's renumbering
' helpers. Closing by any route clears _destField so the next opening starts from the column-based
' lists.
Imports System.Threading
Imports System.Timers
Imports System.Xml
Imports System.IO

Public Class frmListechoix
    ''' <summary>
    ''' The culture is set before InitializeComponent so that localized designer resources are read
    ''' in CurrentCultureInfo; setting it afterwards would leave the control texts in the thread's
    ''' previous culture.
    ''' </summary>
    Sub New()

        Thread.CurrentThread.CurrentCulture = CurrentCultureInfo
        Thread.CurrentThread.CurrentUICulture = CurrentCultureInfo
        InitializeComponent()


    End Sub

    Private Sub frmListechoix_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    ''' <summary>
    ''' Escape closes the form without calling envoiValeurListeChoix, so nothing is written back to
    ''' the calling grid; the Closed handler still clears _destField.
    ''' </summary>
    Private Sub frmListechoix_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Chooses one of three sources for the list. A non-empty _destField gives wall letters and
    ''' returns at once. Otherwise the unit XML database is loaded and the branch depends on
    ''' FrmDestListeChoix and on the current column of its grid. The UD branch is further split by
    ''' MesuresAvecDisto into the DT measures grid and the UD grid.
    ''' </summary>
    Private Sub frmListechoix_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        ' Resets the layout to a single list; ListBox2, Label2 and TextBox2 are only made visible
        ' again by the UD column 2 branch, which needs a second list for the level.
        Me.ListBox1.Items.Clear()
        ListBox2.Visible = False
        Label2.Visible = False
        TextBox2.Visible = False

        ' Default full-height position; the UD column 2 branch later moves ListBox1 down and
        ' shortens it to leave room for the level controls.
        With ListBox1
            .Left = 6
            .Top = 13
            .Height = 385
        End With


        ' TextBox2 must start empty because envoiValeurListeChoix joins it in front of TextBox1
        ' with a semicolon whenever it is not empty; an old value would be prefixed to every
        ' column.
        TextBox1.Text = ""
        TextBox2.Text = ""

        ' Dom serves every branch after the wall-letter path, while DatBase1 is only loaded by UD
        ' column 14.
        Dim DatBase1 As New XmlDocument
        Dim Dom As New XmlDocument
        Dim selList, uds, oneUd As XmlNode
        Dim image_string As String = ""
        Dim titre_string As String = ""

        TextBox1.Visible = True
        Label1.Visible = True
        ' Only one row can be selected; the value written back is always read from TextBox1, never
        ' straight from the list selection.
        ListBox1.SelectionMode = SelectionMode.One

        Dim tempstring As String

        ' Comparing a String with Nothing through <> treats Nothing as an empty string, so this
        ' branch runs only when _destField holds at least one character.
        If _destField <> Nothing Then

            ' @@@@@@@@@@@@ listes diverses @@@@@@@@@@@@

            ' gestion des niveaux
            For i As Integer = 65 To 80
                ' Limits the letters to the wall count: with nbMurs at 4 the bound is 64 + 4 = 68,
                ' giving A, B, C and D; the loop end of 80 caps the list at P, sixteen letters.
                If i <= CInt(64 + NewFrmUd.nbMurs.Value) Then
                    ListBox1.Items.Add(Chr(i))
                End If
            Next

            ' Returns before the XML database is loaded because the wall letters need no data
            ' file.
            Exit Sub

        Else

            ' ####### traitement classique des listes deroulantes #######

            Try
                ' The unit database is loaded for every remaining branch, even those that only
                ' read INI files or resources, so a missing or malformed file stops all of them
                ' with a message and an empty list.
                Dom.Load(FileXmlDataBaseUnit)
            Catch ex As Exception
                ' The message joins resource text id031 with the exception message; the form still
                ' opens, with nothing to pick.
                MessageBox.Show(Resources.GetString("id031").ToString & " : " & ex.Message)
                Exit Sub
            End Try

            ' Is compares object identity, so FrmDestListeChoix must hold the very instance stored
            ' in NewFrmMesures, not merely another form of the same type.
            If FrmDestListeChoix Is NewFrmMesures Then
                ' ##########################  liste creee dans forme mesures ##########################

                Select Case NewFrmMesures.dgvMesures.CurrentCell.ColumnIndex


                    ' The measures grid is matched on fixed column positions 3 to 18, so inserting
                    ' or reordering columns in dgvMesures shifts every list below.
                    Case 3 ' liste des locaux

                        ' VB is case-insensitive, so text here is the form's own Text property,
                        ' the caption, like the Text assignments in the other cases.
                        text = Resources.GetString("id032").ToString
                        ' Prefills TextBox1 with the cell's current content so committing without
                        ' a click writes the same value back.
                        TextBox1.Text = NewFrmMesures.dgvMesures.CurrentCell.Value
                        ' get the national lang option selected
                        selList = Dom.SelectSingleNode("//database_unit/locaux")
                        ' Each child of locaux is one entry. Its children are scanned for an image
                        ' and a title whose lang equals CurrentLang, and the title is listed once
                        ' both have been seen, whatever their order. For example, children image,
                        ' title lang fr "Cuisine" and title lang en with CurrentLang fr list
                        ' "Cuisine" once. An entry without a non-empty image is never listed.
                        For Each uds In selList.ChildNodes

                            ' Both strings are reset per entry so an image found in one entry
                            ' cannot pair with a title from the next one.
                            image_string = ""
                            titre_string = ""

                            For Each oneUd In uds.ChildNodes
                                If oneUd.Name = "image" Then

                                    image_string = oneUd.InnerText

                                ElseIf oneUd.Name = "title" Then
                                    ' Every title child is expected to carry a lang attribute; the
                                    ' comparison is an exact, case-sensitive string match against
                                    ' CurrentLang.
                                    If oneUd.Attributes("lang").Value.ToString = CurrentLang.ToString Then
                                        titre_string = oneUd.InnerText
                                    End If
                                End If
                                ' The test sits inside the inner loop so it fires as soon as the
                                ' second of the two pieces arrives, whichever child comes first.
                                If image_string <> "" And titre_string <> "" Then

                                    ' on valide les 2 infos récup précédemment
                                    ListBox1.Items.Add(titre_string)

                                    ' on purge les vars
                                    image_string = ""
                                    ' Clearing both after adding means a later child of the same
                                    ' entry cannot add the title again unless a new image and a
                                    ' new title both follow.
                                    titre_string = ""

                                End If
                            Next

                        Next


                    ' Levels come from section etages of FichiniListes, keys etage1, etage2 and so
                    ' on. The loop stops at the first empty result, so keys must be numbered
                    ' without gaps: with etage1, etage2 and etage4 present, only the first two are
                    ' listed.
                    Case 4 ' fin traitement liste des locaux

                        ' gestion des niveaux

                        TextBox1.Text = NewFrmMesures.dgvMesures.CurrentCell.Value

                        Text = Resources.GetString("id033").ToString

                        For i As Integer = 1 To 100

                            ' An empty string from GetCle is taken as the end of the list; a level
                            ' whose value is genuinely empty ends the list at that point.
                            tempstring = IniFile.GetCle(FichiniListes, "etages", "etage" & i.ToString, "", "")

                            If tempstring = "" Then
                                Exit For
                            End If

                            ListBox1.Items.Add(tempstring.ToString)

                        Next


                    ' Zones are the fixed letters A to P, character codes 65 to 80, sixteen items
                    ' in all.
                    Case 5 ' début traitement liste des zones

                        Text = Resources.GetString("id034").ToString
                        For i As Integer = 65 To 80
                            ListBox1.Items.Add(Chr(i))
                        Next

                    ' Elements use the same image-and-title pairing as the rooms of column 3, read
                    ' from the elements node of the unit database.
                    Case 6 'début traitement liste des elements

                        Text = Resources.GetString("id035").ToString

                        selList = Dom.SelectSingleNode("//database_unit/elements")
                        ' The prefill comes after selList is fetched but before the scan, so
                        ' TextBox1 shows the existing cell value while the list is built.
                        TextBox1.Text = NewFrmMesures.dgvMesures.CurrentCell.Value

                        ' An element is listed only when it has both a non-empty image and a title
                        ' in CurrentLang, as for rooms.
                        For Each uds In selList.ChildNodes
                            image_string = ""
                            titre_string = ""

                            For Each oneUd In uds.ChildNodes
                                If oneUd.Name = "image" Then

                                    image_string = oneUd.InnerText

                                ElseIf oneUd.Name = "title" Then
                                    If oneUd.Attributes("lang").Value.ToString = CurrentLang.ToString Then
                                        titre_string = oneUd.InnerText
                                    End If
                                End If
                                If image_string <> "" And titre_string <> "" Then

                                    ' on valide les 2 infos récup précédemment
                                    ListBox1.Items.Add(titre_string)

                                    ' on purge les vars
                                    image_string = ""
                                    titre_string = ""

                                End If
                            Next

                        Next


                    ' Substrates follow the same pairing rule, read from the substrats node of the
                    ' unit database.
                    Case 7 ' fin traitement liste des elements

                        ' début traitement liste des substrats

                        Text = Resources.GetString("id036").ToString
                        TextBox1.Text = NewFrmMesures.dgvMesures.CurrentCell.Value

                        ' If the database has no substrats node, selList is Nothing and the loop
                        ' below cannot run.
                        selList = Dom.SelectSingleNode("//database_unit/substrats")

                        For Each uds In selList.ChildNodes

                            image_string = ""
                            titre_string = ""

                            For Each oneUd In uds.ChildNodes

                                If oneUd.Name = "image" Then

                                    image_string = oneUd.InnerText

                                ElseIf oneUd.Name = "title" Then
                                    If oneUd.Attributes("lang").Value.ToString = CurrentLang.ToString Then
                                        titre_string = oneUd.InnerText
                                    End If
                                End If
                                If image_string <> "" And titre_string <> "" Then

                                    ' on valide les 2 infos récup précédemment
                                    ListBox1.Items.Add(titre_string)

                                    ' on purge les vars
                                    image_string = ""
                                    titre_string = ""

                                End If
                            Next

                        Next

                    ' Coatings need no image here: every title child in CurrentLang with non-empty
                    ' text is listed, so an entry with two matching titles yields two rows.
                    Case 8 ' fin traitement liste des substrats

                        ' début traitement liste des revetements

                        Text = Resources.GetString("id037").ToString
                        TextBox1.Text = NewFrmMesures.dgvMesures.CurrentCell.Value

                        ' Read from the revetements node of the same unit database loaded at the
                        ' top of Load.
                        selList = Dom.SelectSingleNode("//database_unit/revetements")

                        For Each uds In selList.ChildNodes
                            titre_string = ""

                            For Each oneUd In uds.ChildNodes

                                If oneUd.Name = "title" Then
                                    If oneUd.Attributes("lang").Value.ToString = CurrentLang.ToString Then
                                        titre_string = oneUd.InnerText

                                        ' Empty titles are skipped, so an entry with a blank title
                                        ' in the current language adds nothing.
                                        If titre_string <> "" Then

                                            ListBox1.Items.Add(titre_string)

                                            ' on purge les vars
                                            titre_string = ""
                                        End If

                                    End If
                                End If

                            Next

                        Next
                    ' States are a fixed set of five resource strings. TextBox1 is hidden, so the
                    ' value comes only from a click on the list; committing without one writes the
                    ' empty string set at the top of Load.
                    Case 9 ' début traitement liste états

                        Text = Resources.GetString("id038").ToString
                        ListBox1.Items.Add(Resources.GetString("id170").ToString)
                        ListBox1.Items.Add(Resources.GetString("id171").ToString)
                        ListBox1.Items.Add(Resources.GetString("id172").ToString)
                        ListBox1.Items.Add(Resources.GetString("id173").ToString)
                        ListBox1.Items.Add(Resources.GetString("id162").ToString)


                        ' Hiding TextBox1 does not stop ListBox1_Click from updating it, and
                        ' envoiValeurListeChoix still reads it.
                        TextBox1.Visible = False
                        Label1.Visible = False

                    ' Unlike the level list, empty keys are skipped rather than ending the loop,
                    ' so et1 to et100 are all queried and gaps in the numbering are allowed.
                    Case 10 ' début traitement degradation

                        Text = Resources.GetString("id039").ToString
                        For i As Integer = 1 To 100
                            tempstring = IniFile.GetCle(FichiniListes, "CREP nature degradation", "et" & i.ToString, "", "")
                            If tempstring <> "" Then

                                ListBox1.Items.Add(tempstring.ToString)
                            End If
                        Next
                    ' Percentages go from 10 to 100 in steps of 1, 91 items, whereas the DT branch
                    ' offers only the ten multiples of 10.
                    Case 11 ' début traitement liste pourcentage degradation

                        Text = Resources.GetString("id040").ToString
                        For i As Integer = 10 To 100
                            ListBox1.Items.Add(i.ToString)

                        Next
                    ' Heights read hautN keys from section hauteurs, skipping empty ones, so gaps
                    ' are allowed.
                    Case 16 ' début traitement liste des hauteurs a partir du sol de la zone et non du sol des locaux

                        Text = Resources.GetString("id041").ToString
                        For i As Integer = 1 To 100
                            tempstring = IniFile.GetCle(FichiniListes, "hauteurs", "haut" & i.ToString, "", "")
                            If tempstring <> "" Then
                                ListBox1.Items.Add(tempstring.ToString)
                            End If
                        Next

                    ' Reads the separate diagnostic database in the database folder rather than
                    ' the unit database loaded above.
                    Case 18 '###### début traitement liste des non mesures

                        Text = Resources.GetString("id042").ToString
                        Dim DatBase = New XmlDocument
                        Try
                            ' The path is built from the application folder, RepDataBase and a
                            ' fixed file name; a load failure shows the exception text and returns
                            ' with an empty list.
                            DatBase.Load(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\database_diagnostic.xml")
                        Catch ex As Exception
                            MessageBox.Show(ex.Message)
                            Exit Sub
                        End Try
                        ' get the national lang option selected
                        selList = DatBase.SelectSingleNode("//database_diagnostic/non_mesure")
                        ' Every child of every non_mesure entry is listed, with no lang filter, so
                        ' all languages appear; UD column 14 reads the same node but keeps only
                        ' the current language.
                        For Each uds In selList.ChildNodes
                            titre_string = ""
                            For Each oneUd In uds.ChildNodes

                                titre_string = oneUd.InnerText

                                ListBox1.Items.Add(titre_string)

                            Next

                        Next
                        ' Drops the reference to the diagnostic document once its titles have been
                        ' copied into the list.
                        DatBase = Nothing

                    ' Any other column leaves the list empty while the form stays open.
                    Case Else

                End Select

            ElseIf FrmDestListeChoix Is NewFrmUd Then
                ' Cases are matched against the column indexes looked up by column name in the
                ' current row, so this grid tolerates column reordering. The expressions are
                ' evaluated in order and the first equal one wins. Each named column must exist,
                ' or the lookup throws before any case is tried.
                If MesuresAvecDisto Then
                    Select Case NewFrmUd.dgvMesuresDT.CurrentCell.ColumnIndex
                        Case NewFrmUd.dgvMesuresDT.CurrentRow.Cells.Item("local").ColumnIndex
                            ' ##############################################################
                            ' ###############  Local 
                            ' ##############################################################
                            'liste des locaux

                            Text = Resources.GetString("id032").ToString
                            ' Starts at index 1, so item 0 of listeLocalisations is never offered;
                            ' with one item or none, nothing is added.
                            For i As Integer = 1 To NewFrmUd.listeLocalisations.Items.Count - 1
                                ListBox1.Items.Add(NewFrmUd.listeLocalisations.Items(i).ToString)
                            Next

                        ' Levels here come from GetCleDisto with the ChemDisto file, skipping
                        ' empty keys, whereas the measures branch reads FichiniListes and stops at
                        ' the first gap.
                        Case NewFrmUd.dgvMesuresDT.CurrentRow.Cells.Item("niveau").ColumnIndex
                            ' ##############################################################
                            ' ###############   niveau
                            ' ##############################################################
                            'gestion des niveaux


                            Text = Resources.GetString("id033").ToString

                            For i As Integer = 1 To 100

                                ' Queries all hundred etage keys, so gaps in the numbering do not
                                ' shorten the list.
                                tempstring = IniFile.GetCleDisto("etages", "etage" & i.ToString, "", ChemDisto)
                                If tempstring <> "" Then

                                    ListBox1.Items.Add(tempstring.ToString)
                                End If
                            Next


                        ' Same sixteen zone letters, A to P, as the other zone lists.
                        Case NewFrmUd.dgvMesuresDT.CurrentRow.Cells.Item("zone").ColumnIndex ' début traitement liste des zones
                            ' ##############################################################
                            ' ###############  zone
                            ' ##############################################################
                            TextBox1.Text = NewFrmUd.dgvMesuresDT.CurrentCell.Value
                            Text = Resources.GetString("id034").ToString

                            For i As Integer = 65 To 80
                                ListBox1.Items.Add(Chr(i))
                            Next
                        ' Elements for this grid come from the mesure section, keys me1 to me100,
                        ' not from the XML database.
                        Case NewFrmUd.dgvMesuresDT.CurrentRow.Cells.Item("élément").ColumnIndex ' début traitement liste des element
                            ' ##############################################################
                            ' ###############  Elément
                            ' ##############################################################
                            TextBox1.Text = NewFrmUd.dgvMesuresDT.CurrentCell.Value
                            Text = Resources.GetString("id183").ToString

                            ' Each non-empty meN value becomes one row, in key order.
                            For i As Integer = 1 To 100
                                tempstring = IniFile.GetCleDisto("mesure", "me" & i.ToString, "", ChemDisto)
                                If tempstring <> "" Then

                                    ListBox1.Items.Add(tempstring.ToString)
                                End If
                            Next


                        ' Builds one list in four groups, walls, floors, ceilings and doors, each
                        ' preceded by a resource header line. Headers are ordinary items, so a
                        ' header can be picked and written back like any value.
                        Case NewFrmUd.dgvMesuresDT.CurrentRow.Cells.Item("substrat").ColumnIndex 'début traitement liste des substrats
                            ' ##############################################################
                            ' ###############  substrat
                            ' ##############################################################
                            Text = Resources.GetString("id036").ToString
                            TextBox1.Text = NewFrmUd.dgvMesuresDT.CurrentCell.Value
                            ListBox1.Items.Add(Resources.GetString("id046").ToString)

                            ' Wall constructions read murN keys from section construction mur,
                            ' skipping empty ones.
                            For i As Integer = 1 To 100
                                tempstring = IniFile.GetCleDisto("construction mur", "mur" & i.ToString, "", ChemDisto)
                                If tempstring <> "" Then
                                    ListBox1.Items.Add(tempstring.ToString)
                                End If
                            Next
                            ListBox1.Items.Add(Resources.GetString("id047").ToString)
                            ' Floor constructions use solN keys from section construction sol.
                            For i As Integer = 1 To 100
                                tempstring = IniFile.GetCleDisto("construction sol", "sol" & i.ToString, "", ChemDisto)
                                If tempstring <> "" Then
                                    ListBox1.Items.Add(tempstring.ToString)
                                End If
                            Next
                            ListBox1.Items.Add(Resources.GetString("id048").ToString)
                            ' Ceiling constructions use plafN keys from section construction
                            ' plafond.
                            For i As Integer = 1 To 100
                                tempstring = IniFile.GetCleDisto("construction plafond", "plaf" & i.ToString, "", ChemDisto)
                                If tempstring <> "" Then
                                    ListBox1.Items.Add(tempstring.ToString)
                                End If
                            Next
                            ListBox1.Items.Add(Resources.GetString("id049").ToString)
                            ' Door constructions use pN keys from section construction porte.
                            For i As Integer = 1 To 100
                                tempstring = IniFile.GetCleDisto("construction porte", "p" & i.ToString, "", ChemDisto)
                                If tempstring <> "" Then
                                    ListBox1.Items.Add(tempstring.ToString)
                                End If
                            Next

                        ' Same four-group layout as substrates, reading the revetements sections;
                        ' the door group reads section porte, keys p1 to p100.
                        Case NewFrmUd.dgvMesuresDT.CurrentRow.Cells.Item("revetement").ColumnIndex ' début traitement liste des revetements
                            ' ##############################################################
                            ' ###############  revetement
                            ' ##############################################################
                            TextBox1.Text = NewFrmUd.dgvMesuresDT.CurrentCell.Value
                            Text = Resources.GetString("id037").ToString
                            ListBox1.Items.Add(Resources.GetString("id046").ToString)
                            ' Wall coatings read murN keys from section revetements mur.
                            For i As Integer = 1 To 100
                                tempstring = IniFile.GetCleDisto("revetements mur", "mur" & i.ToString, "", ChemDisto)
                                If tempstring <> "" Then
                                    ListBox1.Items.Add(tempstring.ToString)
                                End If
                            Next
                            ListBox1.Items.Add(Resources.GetString("id047").ToString)
                            ' Floor coatings read solN keys from section revetements sol.
                            For i As Integer = 1 To 100
                                tempstring = IniFile.GetCleDisto("revetements sol", "sol" & i.ToString, "", ChemDisto)
                                If tempstring <> "" Then
                                    ListBox1.Items.Add(tempstring.ToString)
                                End If
                            Next
                            ListBox1.Items.Add(Resources.GetString("id048").ToString)
                            ' Ceiling coatings read plafN keys from section revetements plafond.
                            For i As Integer = 1 To 100
                                tempstring = IniFile.GetCleDisto("revetements plafond", "plaf" & i.ToString, "", ChemDisto)
                                If tempstring <> "" Then
                                    ListBox1.Items.Add(tempstring.ToString)
                                End If
                            Next
                            ListBox1.Items.Add(Resources.GetString("id049").ToString)
                            For i As Integer = 1 To 100
                                tempstring = IniFile.GetCleDisto("porte", "p" & i.ToString, "", ChemDisto)
                                If tempstring <> "" Then
                                    ListBox1.Items.Add(tempstring.ToString)
                                End If
                            Next

                        ' Preselects the first state and copies it into TextBox1, so Button1
                        ' commits a state even if the user never clicks the list.
                        Case NewFrmUd.dgvMesuresDT.CurrentRow.Cells.Item("état").ColumnIndex

                            ' ##############################################################
                            ' ###############  etat
                            ' ##############################################################
                            Text = Resources.GetString("id038").ToString
                            ListBox1.Items.Add(Resources.GetString("id170").ToString)
                            ListBox1.Items.Add(Resources.GetString("id171").ToString)
                            ListBox1.Items.Add(Resources.GetString("id172").ToString)
                            ListBox1.Items.Add(Resources.GetString("id173").ToString)
                            ListBox1.SelectedIndex = 0
                            ' ListBox1.Text is the text of the item just selected, so assigning it
                            ' to SelectedItem selects that same item again.
                            ListBox1.SelectedItem = ListBox1.Text
                            ' The wall-letter path already returned, so _destField is empty here
                            ' and TextBox1 takes the preselected item, the text of id170.
                            If _destField <> Nothing Then
                                TextBox1.Text = TextBox1.Text & ListBox1.SelectedItem.ToString
                            Else
                                TextBox1.Text = ListBox1.Text
                            End If

                            TextBox1.Visible = False
                            Label1.Visible = False
                            ' Shown runs after Load and calls TextBox1.Focus, but a hidden control
                            ' cannot take focus, so Button1 keeps it here.
                            Button1.Select()

                        ' Degradation types are read from section CREP nature degradation through
                        ' GetCleDisto, skipping empty keys.
                        Case NewFrmUd.dgvMesuresDT.CurrentRow.Cells.Item("dégradation").ColumnIndex
                            ' ##############################################################
                            ' ###############  dégradation
                            ' ##############################################################
                            Text = Resources.GetString("id039").ToString
                            ' Prefilled with the cell value so that committing without a click
                            ' leaves the cell unchanged.
                            TextBox1.Text = NewFrmUd.dgvMesuresDT.CurrentCell.Value
                            For i As Integer = 1 To 100
                                tempstring = IniFile.GetCleDisto("CREP nature degradation", "et" & i.ToString, "", ChemDisto)
                                If tempstring <> "" Then

                                    ListBox1.Items.Add(tempstring.ToString)

                                End If
                            Next


                        ' Ten fixed choices: 10, 20 and so on up to 100.
                        Case NewFrmUd.dgvMesuresDT.CurrentRow.Cells.Item("pctdeg").ColumnIndex
                            ' ##############################################################
                            ' ###############  pourcentage
                            ' ##############################################################
                            Text = Resources.GetString("id040").ToString
                            TextBox1.Text = NewFrmUd.dgvMesuresDT.CurrentCell.Value
                            ' Step 10 gives exactly ten rows, whereas the measures branch lists
                            ' every value from 10 to 100.
                            For i As Integer = 10 To 100 Step 10

                                ListBox1.Items.Add(i.ToString)

                            Next


                        ' Origins use ValN keys from section Plomb origine dégradation.
                        Case NewFrmUd.dgvMesuresDT.CurrentRow.Cells.Item("origine").ColumnIndex
                            ' ##############################################################
                            ' ###############  origine
                            ' ##############################################################
                            Text = Resources.GetString("id043").ToString
                            TextBox1.Text = NewFrmUd.dgvMesuresDT.CurrentCell.Value
                            ' All hundred keys are queried and empty ones skipped.
                            For i As Integer = 1 To 100
                                tempstring = IniFile.GetCleDisto("Plomb origine dégradation", "Val" & i.ToString, "", ChemDisto)
                                If tempstring <> "" Then

                                    ListBox1.Items.Add(tempstring.ToString)

                                End If
                            Next

                        ' Same heights section as the measures branch, but read from the ChemDisto
                        ' file.
                        Case NewFrmUd.dgvMesuresDT.CurrentRow.Cells.Item("hauteur").ColumnIndex ' début traitement liste des hauteurs a partir du sol de la zone et non du sol des locaux
                            ' ##############################################################
                            ' ###############  hauteur
                            ' ##############################################################
                            Text = Resources.GetString("id041").ToString
                            TextBox1.Text = NewFrmUd.dgvMesuresDT.CurrentCell.Value
                            ' Gaps among haut1 to haut100 are skipped rather than ending the list.
                            For i As Integer = 1 To 100
                                tempstring = IniFile.GetCleDisto("hauteurs", "haut" & i.ToString, "", ChemDisto)
                                If tempstring <> "" Then
                                    ListBox1.Items.Add(tempstring.ToString)
                                End If
                            Next

                        ' The blank first item lets the user clear the status; the second is the
                        ' resource text id162.
                        Case NewFrmUd.dgvMesuresDT.CurrentRow.Cells.Item("statut").ColumnIndex ' statut
                            ' ##############################################################
                            ' ###############  Statut
                            ' ##############################################################
                            Text = Resources.GetString("id044").ToString
                            TextBox1.Text = NewFrmUd.dgvMesuresDT.CurrentCell.Value
                            ListBox1.Items.Add("")
                            ListBox1.Items.Add(Resources.GetString("id162").ToString)


                        ' Observations for this grid come from the INI section observations, keys
                        ' obs1 to obs100, not from the diagnostic XML.
                        Case NewFrmUd.dgvMesuresDT.CurrentRow.Cells.Item("observations").ColumnIndex
                            ' ##############################################################
                            ' ###############  observations
                            ' ##############################################################
                            Text = Resources.GetString("id042").ToString
                            TextBox1.Text = NewFrmUd.dgvMesuresDT.CurrentCell.Value
                            For i As Integer = 1 To 100

                                ' Empty obsN values are skipped.
                                tempstring = IniFile.GetCleDisto("observations", "obs" & i.ToString, "", ChemDisto)
                                If tempstring <> "" Then

                                    ListBox1.Items.Add(tempstring.ToString)

                                End If
                            Next
                        ' A column with no list closes the form from inside Load, so nothing is
                        ' shown and nothing written back.
                        Case Else
                            Me.Close()
                    End Select


                Else
                    ' #########################################################################
                    '                      LISTES DEROULANTES DE L'UNITE DE DIAGNOSTIC
                    ' #########################################################################

                    ' on quitte si tableau de données vide
                    If NewFrmUd.dgvUds.RowCount = 0 Then
                        ' With no rows CurrentCell is Nothing, and reading its ColumnIndex below
                        ' would throw, so the form closes first.
                        Me.Close()
                        Exit Sub
                    End If

                    ' ListView1 stays hidden unless an image column is chosen;
                    ' envoiValeurListeChoix tests its visibility to decide between the image path
                    ' and the text path.
                    ListView1.Visible = False


                    ' initialisation pour affichage listview
                    ImageList1.ImageSize = New Size(46, 46)

                    ' Starts from empty collections so the keys added below are only those of the
                    ' folder being listed.
                    ImageList1.Images.Clear()
                    ListView1.Items.Clear()
                    ' The background depends on CurrentAnalyseur: FEnX gets RGB 30, 107, 176, and
                    ' any other value gets white.
                    If CurrentAnalyseur = typeAnalyseur.FEnX Then
                        ListView1.BackColor = Color.FromArgb(30, 107, 176)
                    Else
                        ListView1.BackColor = Color.White
                    End If
                    ListView1.ForeColor = Color.White


                    TextBox1.Visible = True
                    Label1.Visible = True

                    ' Clearing the caption means a column that matches no case opens with an empty
                    ' title.
                    Text = ""
                    ' The UD grid uses fixed positions: 1, 3, 6 and 8 are image pickers, 2, 4, 7
                    ' and 9 their text lists, 5 zones, 13 status and 14 observations.
                    Select Case NewFrmUd.dgvUds.CurrentCell.ColumnIndex


                        ' The ListView is laid exactly over ListBox1 and filled with the room
                        ' pictures.
                        Case 1 ' liste des locaux image
                            Text = Resources.GetString("id045").ToString
                            ListView1.Top = ListBox1.Top
                            ListView1.Left = ListBox1.Left
                            ListView1.Width = ListBox1.Width

                            ListView1.Visible = True
                            Dim item1 As ListViewItem

                            ' Each top-level png in the rooms folder becomes an item whose text is
                            ' the file name without extension and whose image key is the full
                            ' path. The commit rebuilds the path as folder, item text and .png, so
                            ' an item text that differs from its file name fails to load.
                            For Each fic In My.Computer.FileSystem.GetFiles(
            My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" &
            RepLocaux, FileIO.SearchOption.SearchTopLevelOnly, "*.png")
                                item1 = New ListViewItem(IO.Path.GetFileNameWithoutExtension(fic))
                                ' Copying into a new Bitmap lets the Using block dispose the image
                                ' read by FromFile, which releases the file handle that FromFile
                                ' keeps open.
                                Using img As Image = Image.FromFile(fic)
                                    ImageList1.Images.Add(fic, New Bitmap(img))
                                End Using
                                item1.ImageKey = fic
                                item1.SubItems.Add(fic)
                                ListView1.Items.Add(item1)
                            Next
                            ListView1.View = View.LargeIcon
                            ' Focus goes to the ListView so keyboard navigation starts in the
                            ' picture list.
                            ListView1.Focus()
                        'liste des locaux
                        Case 2


                            ' The cell stores the level and the room together as level;room. For
                            ' example "2;Cuisine" splits at the first semicolon into TextBox2 "2"
                            ' and TextBox1 "Cuisine". A value without a semicolon goes entirely
                            ' into TextBox1.
                            Dim Chaine As String
                            Chaine = NewFrmUd.dgvUds.CurrentCell.Value

                            Text = Resources.GetString("id032").ToString

                            If Chaine IsNot Nothing AndAlso Chaine.Contains(";") Then
                                TextBox1.Text = Chaine.Substring(Chaine.IndexOf(";") + 1)
                                TextBox2.Text = Chaine.Substring(0, Chaine.IndexOf(";"))
                            Else
                                TextBox1.Text = Chaine
                            End If
                            ' get the national lang option selected
                            selList = Dom.SelectSingleNode("//database_unit/locaux")
                            ' Same image-and-title pairing as the other room lists. Because And
                            ' evaluates both sides, every child other than image must carry a lang
                            ' attribute here, not only title children.
                            For Each uds In selList.ChildNodes

                                image_string = ""
                                titre_string = ""

                                For Each oneUd In uds.ChildNodes
                                    If oneUd.Name = "image" Then

                                        image_string = oneUd.InnerText

                                    ElseIf oneUd.Name = "title" And oneUd.Attributes("lang").Value.ToString = CurrentLang.ToString Then
                                        titre_string = oneUd.InnerText
                                    End If
                                    If image_string <> "" And titre_string <> "" Then

                                        ' on valide les 2 infos récup précédemment
                                        ListBox1.Items.Add(titre_string)

                                        ' on purge les vars
                                        image_string = ""
                                        titre_string = ""

                                    End If
                                Next

                            Next

                            ' DEBUT ETAGE
                            ' gestion des niveaux

                            Text = Resources.GetString("id033").ToString

                            ' Levels fill ListBox2, not ListBox1, and stop at the first empty
                            ' etage key; the caption has just been overwritten with id033,
                            ' replacing id032.
                            For i As Integer = 1 To 100

                                tempstring = IniFile.GetCle(FichiniListes, "etages", "etage" & i.ToString, "", "")

                                If tempstring = "" Then
                                    Exit For
                                End If

                                ListBox2.Items.Add(tempstring.ToString)

                            Next

                            ' Shows the level list and its text box; clicking ListBox2 sets
                            ' TextBox2, which the commit joins in front of the room.
                            ListBox2.Visible = True
                            Label2.Visible = True
                            TextBox2.Visible = True
                            ' Moves ListBox1 down to 157 and shortens it to 230 so it ends at 387
                            ' and sits below the level controls, against 13 and 385 in the default
                            ' layout.
                            With ListBox1
                                .Left = 6
                                .Top = 157
                                .Height = 230
                            End With
                        ' Element pictures, listed exactly as for the room pictures of column 1
                        ' but from the elements folder.
                        Case 3 ' liste des Elements image
                            ' ##############################################################
                            ' ###############  elements 
                            ' ##############################################################
                            Text = Resources.GetString("id050").ToString
                            ListView1.Top = ListBox1.Top
                            ListView1.Left = ListBox1.Left
                            ListView1.Width = ListBox1.Width

                            ListView1.Visible = True
                            Dim item1 As ListViewItem

                            ' The commit rebuilds the file path from repElements and the item
                            ' text, so both must match the files listed here.
                            For Each fic In My.Computer.FileSystem.GetFiles(
                            My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" &
                                        repElements, FileIO.SearchOption.SearchTopLevelOnly, "*.png")
                                item1 = New ListViewItem(IO.Path.GetFileNameWithoutExtension(fic))
                                Using img As Image = Image.FromFile(fic)
                                    ImageList1.Images.Add(fic, New Bitmap(img))
                                End Using
                                item1.ImageKey = fic
                                item1.SubItems.Add(fic)
                                ListView1.Items.Add(item1)
                            Next
                            ListView1.View = View.LargeIcon
                            ListView1.Focus()

                        ' Element titles with the same image-and-title pairing; picking one also
                        ' sets the picture in column 3 on commit.
                        Case 4
                            ' ##############################################################
                            ' ###############  elements
                            ' ##############################################################
                            Text = Resources.GetString("id035").ToString
                            TextBox1.Text = NewFrmUd.dgvUds.CurrentCell.Value

                            selList = Dom.SelectSingleNode("//database_unit/elements")

                            For Each uds In selList.ChildNodes
                                image_string = ""
                                titre_string = ""

                                For Each oneUd In uds.ChildNodes
                                    If oneUd.Name = "image" Then

                                        image_string = oneUd.InnerText

                                    ElseIf oneUd.Name = "title" And oneUd.Attributes("lang").Value.ToString = CurrentLang.ToString Then
                                        titre_string = oneUd.InnerText
                                    End If
                                    If image_string <> "" And titre_string <> "" Then

                                        ' on valide les 2 infos récup précédemment
                                        ListBox1.Items.Add(titre_string)

                                        ' on purge les vars
                                        image_string = ""
                                        titre_string = ""

                                    End If
                                Next

                            Next


                        ' Zone letters A to P, prefilled with the current cell value.
                        Case 5

                            ' ##############################################################
                            ' ###############  zone
                            ' ##############################################################
                            TextBox1.Text = NewFrmUd.dgvUds.CurrentCell.Value
                            Text = Resources.GetString("id034").ToString

                            For i As Integer = 65 To 80
                                ListBox1.Items.Add(Chr(i))
                            Next
                        ' Substrate pictures from the substrats folder, listed like the room
                        ' pictures.
                        Case 6 ' liste des substrats image

                            ' ##############################################################
                            ' ###############  substrat ## 
                            ' ##############################################################
                            Text = Resources.GetString("id051").ToString
                            ListView1.Top = ListBox1.Top
                            ListView1.Left = ListBox1.Left
                            ListView1.Width = ListBox1.Width

                            ListView1.Visible = True
                            Dim item1 As ListViewItem

                            ' Each png becomes an item named after its file; its image key is the
                            ' full path.
                            For Each fic In My.Computer.FileSystem.GetFiles(
            My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" &
            repSubstrats, FileIO.SearchOption.SearchTopLevelOnly, "*.png")
                                item1 = New ListViewItem(IO.Path.GetFileNameWithoutExtension(fic))
                                Using img As Image = Image.FromFile(fic)
                                    ImageList1.Images.Add(fic, New Bitmap(img))
                                End Using
                                item1.ImageKey = fic
                                item1.SubItems.Add(fic)
                                ListView1.Items.Add(item1)
                            Next
                            ListView1.View = View.LargeIcon
                            ListView1.Focus()
                        ' Substrate titles; on commit the matching picture is placed in column 6.
                        Case 7

                            ' ##############################################################
                            ' ###############  substrat
                            ' ##############################################################
                            Text = Resources.GetString("id036").ToString
                            TextBox1.Text = NewFrmUd.dgvUds.CurrentCell.Value

                            selList = Dom.SelectSingleNode("//database_unit/substrats")

                            For Each uds In selList.ChildNodes

                                image_string = ""
                                titre_string = ""

                                For Each oneUd In uds.ChildNodes

                                    If oneUd.Name = "image" Then

                                        image_string = oneUd.InnerText

                                    ElseIf oneUd.Name = "title" And oneUd.Attributes("lang").Value.ToString = CurrentLang.ToString Then
                                        titre_string = oneUd.InnerText
                                    End If
                                    If image_string <> "" And titre_string <> "" Then

                                        ' on valide les 2 infos récup précédemment
                                        ListBox1.Items.Add(titre_string)

                                        ' on purge les vars
                                        image_string = ""
                                        titre_string = ""

                                    End If
                                Next

                            Next
                        ' Coating pictures from the revetements folder, listed like the room
                        ' pictures.
                        Case 8 ' liste des revêtements image

                            ' ##############################################################
                            ' ###############  revetements
                            ' ##############################################################
                            Text = Resources.GetString("id052").ToString
                            ListView1.Top = ListBox1.Top
                            ListView1.Left = ListBox1.Left
                            ListView1.Width = ListBox1.Width
                            ListView1.Visible = True
                            Dim item1 As ListViewItem
                            ' Top-level png files only; subfolders are not searched.
                            For Each fic In My.Computer.FileSystem.GetFiles(
            My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" &
            repRevetements, FileIO.SearchOption.SearchTopLevelOnly, "*.png")
                                item1 = New ListViewItem(IO.Path.GetFileNameWithoutExtension(fic))
                                Using img As Image = Image.FromFile(fic)
                                    ImageList1.Images.Add(fic, New Bitmap(img))
                                End Using
                                item1.ImageKey = fic
                                item1.SubItems.Add(fic)
                                ListView1.Items.Add(item1)
                            Next
                            ListView1.View = View.LargeIcon
                            ListView1.Focus()

                        ' Coating titles; here, unlike the measures branch, an entry needs an
                        ' image as well as a title to be listed, and on commit the picture goes to
                        ' column 8.
                        Case 9
                            ' ##############################################################
                            ' ###############  revetements 
                            ' ##############################################################
                            Text = Resources.GetString("id037").ToString
                            TextBox1.Text = NewFrmUd.dgvUds.CurrentCell.Value

                            selList = Dom.SelectSingleNode("//database_unit/revetements")

                            For Each uds In selList.ChildNodes
                                image_string = ""
                                titre_string = ""

                                For Each oneUd In uds.ChildNodes

                                    If oneUd.Name = "image" Then

                                        image_string = oneUd.InnerText

                                    ElseIf oneUd.Name = "title" And oneUd.Attributes("lang").Value.ToString = CurrentLang.ToString Then
                                        titre_string = oneUd.InnerText
                                    End If
                                    If image_string <> "" And titre_string <> "" Then

                                        ' on valide les 2 infos récup précédemment
                                        ListBox1.Items.Add(titre_string)

                                        ' on purge les vars
                                        image_string = ""
                                        titre_string = ""

                                    End If
                                Next

                            Next

                        ' Status: TextBox1 is prefilled but hidden, so committing without a click
                        ' writes the existing value back; a click on the blank or id162 row
                        ' replaces it.
                        Case 13
                            TextBox1.Text = NewFrmUd.dgvUds.CurrentCell.Value
                            TextBox1.Visible = False
                            Label1.Visible = False
                            Text = Resources.GetString("id053").ToString
                            ListBox1.Items.Add("")
                            ListBox1.Items.Add(Resources.GetString("id162").ToString)

                        ' Observations from the diagnostic XML, keeping only children whose lang
                        ' equals CurrentLang; each such child is one row.
                        Case 14

                            ' ##############################################################
                            ' ###############  observations
                            ' ##############################################################
                            TextBox1.Text = NewFrmUd.dgvUds.CurrentCell.Value
                            Text = Resources.GetString("id042").ToString

                            Try
                                DatBase1.Load(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\database_diagnostic.xml")
                            Catch ex As Exception
                                MessageBox.Show(ex.Message)
                                Exit Sub
                            End Try
                            ' get the national lang option selected
                            selList = DatBase1.SelectSingleNode("//database_diagnostic/non_mesure")
                            For Each uds In selList.ChildNodes
                                titre_string = ""
                                For Each oneUd In uds.ChildNodes

                                    ' Every child of a non_mesure entry must carry a lang
                                    ' attribute for this comparison.
                                    If oneUd.Attributes("lang").Value.ToString = CurrentLang.ToString Then
                                        titre_string = oneUd.InnerText
                                        ListBox1.Items.Add(titre_string)
                                    End If

                                Next

                            Next
                            ' Drops the reference to the diagnostic document once its titles are
                            ' listed.
                            DatBase1 = Nothing

                        ' No list is built for other columns; the form still opens with an empty
                        ' caption and list.
                        Case Else
                            ' aucune correspondance
                    End Select
                End If

            End If

        End If
        ' Restores the normal cursor once the list is built.
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Commits whatever TextBox1, TextBox2 or the ListView selection currently hold.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        envoiValeurListeChoix()

    End Sub

    ''' <summary>
    ''' With _destField set each click appends the clicked letter, so clicking A then C gives "AC";
    ''' otherwise the clicked row replaces the text. Clicking an empty area leaves SelectedItem
    ''' Nothing, and the resulting exception is swallowed so the text stays as it was.
    ''' </summary>
    Private Sub ListBox1_Click(sender As Object, e As EventArgs) Handles ListBox1.Click
        Try
            If _destField <> Nothing Then
                TextBox1.Text = TextBox1.Text & ListBox1.SelectedItem.ToString
            Else
                TextBox1.Text = ListBox1.Text
            End If
        Catch ex As Exception
            ' pas clic sur elt de la listbox
        End Try

    End Sub

    ''' <summary>
    ''' In append mode a double-click only adds the letter and keeps the form open, so the user can
    ''' build several letters. In replace mode it copies the row and commits at once.
    ''' </summary>
    Private Sub ListBox1_DoubleClick(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick
        If _destField <> Nothing Then
            If ListBox1.SelectedItem IsNot Nothing Then
                TextBox1.Text = TextBox1.Text & ListBox1.SelectedItem.ToString
            End If
        Else
            TextBox1.Text = ListBox1.Text
            envoiValeurListeChoix()

        End If

    End Sub

    ''' <summary>
    ''' Shown runs after Load, so TextBox1 gets focus unless Load hid it.
    ''' </summary>
    Private Sub frmListechoix_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Writes the edited value back according to the same globals that Load used, then closes the
    ''' form. _destField takes priority, then FrmDestListeChoix, then MesuresAvecDisto.
    ''' </summary>
    Sub envoiValeurListeChoix()
        If _destField <> Nothing Then

            ' button15 sends the letters to posPorteMurs and button16 to posFenMurs; any other
            ' _destField value writes nothing, but the form still closes.
            Select Case _destField
                Case "button15"
                    NewFrmUd.posPorteMurs.Text = TextBox1.Text
                Case "button16"
                    NewFrmUd.posFenMurs.Text = TextBox1.Text
            End Select
            Me.Close()
            Exit Sub
        End If


        ' Every selected cell of the measures grid receives the same text, so a multi-cell
        ' selection is filled in one step.
        If FrmDestListeChoix Is NewFrmMesures Then
            '############################# ajustement de la valeur de la cellule de la grille de mesures
            For Each ocell As DataGridViewCell In NewFrmMesures.dgvMesures.SelectedCells
                ocell.Value = TextBox1.Text

            Next

        ElseIf FrmDestListeChoix Is NewFrmUd Then

            If MesuresAvecDisto Then
                ' When the room or the level changes, the row's OrdrePiece is recomputed from the
                ' combined level;room key before the cells themselves are written.
                Dim ite As Integer = NewFrmUd.dgvMesuresDT.CurrentCell.ColumnIndex
                If ite = NewFrmUd.dgvMesuresDT.Columns.Item("local").Index Or
                   ite = NewFrmUd.dgvMesuresDT.Columns.Item("niveau").Index Then ' On a cliqué sur le local ou le niveau
                    Dim pieceLieuSsUsN As String
                    Dim local As String
                    Dim niveau As String
                    ' Whichever of the two columns is being edited takes TextBox1, and the other
                    ' is read from the current row; a Nothing value there would throw on ToString.
                    If ite = NewFrmUd.dgvMesuresDT.Columns.Item("niveau").Index Then
                        ' Niveau modif
                        local = NewFrmUd.dgvMesuresDT.CurrentRow.Cells.Item("local").Value.ToString
                        niveau = TextBox1.Text
                    Else
                        'local modif
                        local = TextBox1.Text
                        niveau = NewFrmUd.dgvMesuresDT.CurrentRow.Cells.Item("niveau").Value.ToString
                    End If
                    ' Builds the same level;room key used by the UD grid: level "RDC" and room
                    ' "Salon" give "RDC;Salon", and an empty level gives "Salon".
                    If niveau <> "" Then
                        pieceLieuSsUsN = niveau & ";" & local
                    Else
                        pieceLieuSsUsN = local
                    End If
                    ' retrouveNumeroPiece returns -1 for a key it does not know, and the room then
                    ' takes the next number after those listed, so with 3 rooms it becomes 4.
                    Dim ite2 = retrouveNumeroPiece(pieceLieuSsUsN)
                    If ite2 = -1 Then
                        ite2 = NewFrmUd.ListBoxLocauxMesuresDisto.Items.Count + 1

                    End If
                    For Each ocell As DataGridViewCell In NewFrmUd.dgvMesuresDT.SelectedCells
                        ' Formats with "000", so 4 becomes "004"; a row with several selected
                        ' cells gets the same number several times.
                        NewFrmUd.dgvMesuresDT.Rows(ocell.RowIndex).Cells.Item("OrdrePiece").Value = ite2.ToString("000")
                        NewFrmUd.dgvMesuresDT.EndEdit()
                    Next
                End If
                '' on finit par ajuster les autres champs
                For Each ocell As DataGridViewCell In NewFrmUd.dgvMesuresDT.SelectedCells
                    ' ##############################"   Affectation de la valeur a la bonne cellule
                    NewFrmUd.dgvMesuresDT.Rows(ocell.OwningRow.Index).Cells.Item(ocell.ColumnIndex).Value = TextBox1.Text
                    ' EndEdit after each assignment commits the value, and ite ends up holding the
                    ' column of the last selected cell enumerated, which decides the recount
                    ' below.
                    NewFrmUd.dgvMesuresDT.EndEdit()
                    ite = ocell.ColumnIndex
                Next
                NewFrmUd.dgvMesuresDT.EndEdit()
                NewFrmUd.dgvMesuresDT.ResumeLayout()
                NewFrmUd.dgvMesuresDT.Refresh()
                ' recenseLocaux runs only for room or level edits, after every cell is written so
                ' it sees the new values; numeroteMesuresDt runs on every commit.
                If ite = NewFrmUd.dgvMesuresDT.Columns.Item("local").Index Or ite = NewFrmUd.dgvMesuresDT.Columns.Item("niveau").Index Then
                    recenseLocaux()
                End If
                numeroteMesuresDt()
            Else
                ' Interraction avec UD
                Dim CheminImage As String = ""
                Dim listview_selected_item As String
                Dim DatBase1 As New XmlDocument
                Dim Image_selected As String = ""
                Dim OpenDossier As Boolean = False
                ' Holds the user's answer across the cell loop so a single prompt governs all
                ' selected cells.
                Dim DeletePointFait As DialogResult


                ' A visible ListView means Load opened an image column, so the picked picture is
                ' written into each selected cell instead of text.
                If ListView1.Visible Then
                    ' on met a jour la cellule de la template UD avec l'image selectionnee par listview
                    For Each ocell As DataGridViewCell In NewFrmUd.dgvUds.SelectedCells

                        ' The folder follows the cell's column; any other column leaves
                        ' CheminImage empty, so the Bitmap load below fails, the catch swallows it
                        ' and that cell stays unchanged.
                        Select Case ocell.ColumnIndex

                            Case 1
                                ' ajout locaux image via listview
                                CheminImage = My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" &
                    RepLocaux

                            Case 3
                                ' ajout element image via listview
                                CheminImage = My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" &
                    repElements

                            Case 6
                                ' ajout substrat image via listview
                                CheminImage = My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" &
                                                repSubstrats

                            Case 8
                                ' ajout revetement image via listview
                                CheminImage = My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" &
                                                repRevetements
                        End Select

                        Try
                            ' Throws when nothing is selected in the ListView; the catch then
                            ' leaves the cell as it was.
                            listview_selected_item = ListView1.SelectedItems(0).Text
                            ' The cell value is the result of ImageResize applied to the bitmap
                            ' loaded from folder, item text and .png.
                            ocell.Value = ImageResize(New Bitmap(CheminImage & "\" & listview_selected_item & ".png"))
                            ' The tooltip keeps the file name, the only record in the cell of
                            ' which picture was chosen.
                            ocell.ToolTipText = listview_selected_item & ".png"
                            NewFrmUd.dgvUds.EndEdit()
                        Catch ex As Exception
                            ' erreur image ajoutée a partir de la listview
                        End Try

                    Next ' fin de boucle for each cellule
                Else


                    ' A load failure returns silently with the form still open and no cell
                    ' written.
                    Try
                        DatBase1.Load(FileXmlDataBaseUnit)
                    Catch ex As Exception
                        Exit Sub
                    End Try

                    ' Reset so the observation prompt below appears at most once per commit.
                    OpenDossier = False
                    For Each ocell As DataGridViewCell In NewFrmUd.dgvUds.SelectedCells
                        ' ##############################"   Affectation de la valeur a la bonne cellule
                        If TextBox2.Text <> "" Then
                            ' TextBox2 is non-empty only when the level list was used, giving
                            ' level;room, for example "2;Cuisine"; every other column writes
                            ' TextBox1 alone.
                            ocell.Value = TextBox2.Text & ";" & TextBox1.Text

                        Else
                            ocell.Value = TextBox1.Text
                        End If

                        ' traitement des images associees
                        Select Case ocell.ColumnIndex
                            ' A room title also sets the picture in column 1 of the same row:
                            ' renvoiImageAssocie looks up the title's image in the unit database,
                            ' and a vide.png answer, in any letter case, leaves the picture
                            ' untouched. Load errors are swallowed, and the room count is then
                            ' refreshed with recenceLocauxPourUd.
                            Case 2
                                ' ajout local image via combobox
                                CheminImage = My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" &
                    RepLocaux
                                Try
                                    Image_selected = renvoiImageAssocie(DatBase1, TextBox1.Text, typeElement.locaux)
                                    If Image_selected.ToLower <> "vide.png" Then
                                        With NewFrmUd.dgvUds.Rows(ocell.RowIndex).Cells.Item(1)
                                            .Value = ImageResize(New Bitmap(CheminImage & "\" & Image_selected))
                                            .ToolTipText = Image_selected
                                        End With
                                    End If
                                Catch ex As Exception
                                    ' pb chargement image combobox
                                End Try

                                ' après avoir décrémenté le dgv UD on vérifie si le local est bien compté / pris en compte
                                recenceLocauxPourUd(NewFrmUd.dgvUds)

                            ' An element title sets the picture in column 3 of the same row by the
                            ' same lookup.
                            Case 4
                                ' ajout element image via combobox

                                CheminImage = My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" &
                    repElements
                                Try
                                    Image_selected = renvoiImageAssocie(DatBase1, TextBox1.Text, typeElement.elements)
                                    If Image_selected.ToLower <> "vide.png" Then
                                        With NewFrmUd.dgvUds.Rows(ocell.RowIndex).Cells.Item(3)
                                            .Value = ImageResize(New Bitmap(CheminImage & "\" & Image_selected))
                                            .ToolTipText = Image_selected
                                        End With
                                    End If
                                Catch ex As Exception
                                    ' pb chargement image combobox
                                End Try


                            ' A substrate title sets the picture in column 6 of the same row.
                            Case 7
                                ' ajout substrats image via combobox

                                CheminImage = My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" &
                                repSubstrats
                                Try
                                    Image_selected = renvoiImageAssocie(DatBase1, TextBox1.Text, typeElement.substrats)
                                    If Image_selected.ToLower <> "vide.png" Then
                                        With NewFrmUd.dgvUds.Rows(ocell.RowIndex).Cells.Item(6)
                                            .Value = ImageResize(New Bitmap(CheminImage & "\" & Image_selected))
                                            .ToolTipText = Image_selected
                                        End With
                                    End If
                                Catch ex As Exception
                                    ' pb chargement image combobox
                                End Try


                            ' A coating title sets the picture in column 8, then checks the row's
                            ' status and observations.
                            Case 9
                                ' ajout revetement image via combobox
                                CheminImage = My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" &
                                repRevetements
                                Try
                                    Image_selected = renvoiImageAssocie(DatBase1, TextBox1.Text, typeElement.revetements)
                                    If Image_selected.ToLower <> "vide.png" Then
                                        With NewFrmUd.dgvUds.Rows(ocell.RowIndex).Cells.Item(8)
                                            .Value = ImageResize(New Bitmap(CheminImage & "\" & Image_selected))
                                            .ToolTipText = Image_selected
                                        End With
                                    End If
                                Catch ex As Exception
                                    ' pb chargement image combobox
                                End Try
                                ' traitement de la cellule en relation

                                '###############################################################################################################
                                '###   traitement lié à l'ouverture de la cellule observation et raz état avec alerte utilisateur
                                '###############################################################################################################
                                If CStr(ocell.Value).ToLower <> Resources.GetString("id163").ToString.ToLower And
                   (CStr(NewFrmUd.dgvUds.Rows(ocell.RowIndex).Cells.Item("statut").Value) <> String.Empty Or
                   CStr(NewFrmUd.dgvUds.Rows(ocell.RowIndex).Cells.Item("observations").Value) <> "") Then

                                    ' on pose une alerte que si pas deja affichée
                                    If OpenDossier = False Then
                                        ' Asks once per commit, when the new coating differs from
                                        ' id163 while statut or observations is non-empty. The
                                        ' answer is kept in DeletePointFait for the remaining
                                        ' cells.
                                        DeletePointFait = MessageBox.Show(Resources.GetString("id054").ToString,
                        NomApp, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                                    End If
                                    OpenDossier = True
                                    ' A Yes, given now or earlier in this commit, clears statut
                                    ' and observations of each such row.
                                    If DeletePointFait = Windows.Forms.DialogResult.Yes Then
                                        NewFrmUd.dgvUds.Rows(ocell.RowIndex).Cells.Item("statut").Value = ""
                                        NewFrmUd.dgvUds.Rows(ocell.RowIndex).Cells.Item("observations").Value = ""
                                    End If
                                Else

                                    '###############################################################################################################
                                    '###   traitement lié a l'ouverture de la cellule statut à vérifier ou à surveiller
                                    '###############################################################################################################
                                    ' si "sans objet" = "sans dégradation" selectionne on renseigne le statut
                                    If CStr(ocell.Value).ToLower = Resources.GetString("id163").ToString.ToLower Then
                                        ' Choosing the id163 coating, compared case-insensitively,
                                        ' fills statut with the resource text id162.
                                        NewFrmUd.dgvUds.Rows(ocell.RowIndex).Cells.Item("statut").Value = (Resources.GetString("id162").ToString)

                                    End If
                                End If

                        End Select

                    Next


                End If


            End If
        End If

        ' Hides the picture list and closes; the Closed handler then clears _destField.
        ListView1.Visible = False
        Me.Close()
    End Sub


    ''' <summary>
    ''' Cancels: closes without writing any value back.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ListView1.Visible = False
        Me.Close()
    End Sub


    ' listview UD

    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        ' A double-click on a picture commits it at once, the same as Button1.
        envoiValeurListeChoix()
    End Sub

    ''' <summary>
    ''' The clicked level replaces TextBox2; clicking an empty area throws and the catch leaves
    ''' TextBox2 unchanged.
    ''' </summary>
    Private Sub ListBox2_Click(sender As Object, e As EventArgs) Handles ListBox2.Click
        Try
            TextBox2.Text = ListBox2.Text
        Catch ex As Exception
            ' pas clic sur elt de la listbox
        End Try
    End Sub

    ''' <summary>
    ''' Every close path ends here, so _destField never carries over into the next opening of the
    ''' form.
    ''' </summary>
    Private Sub frmListechoix_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        _destField = Nothing
    End Sub
End Class
