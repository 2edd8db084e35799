' Lets the user edit one of five lookup tables picked in ComboBox1. Four of them are item lists in
' database_unit_perso.xml under the data directory; the fifth, the standards, is a list of
' "valeurN" keys in peltevo.ini. Picking an entry rebuilds the grid's columns and rows from the
' matching source. Button1 writes the grid back to that source, Button3 appends rows pasted from
' the clipboard, and Button2 closes the form. The load and save handlers each work out the section
' name from the combo text with their own Select Case, so the two mappings must be kept alike.
Imports System.Threading
Imports System.Xml

Public Class modifTables

    Sub New()
        ' The culture is set before InitializeComponent so that the controls built there already
        ' run under CurrentCultureInfo.
        Thread.CurrentThread.CurrentCulture = CurrentCultureInfo
        Thread.CurrentThread.CurrentUICulture = CurrentCultureInfo
        InitializeComponent()
    End Sub

    Private Sub modifTables_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The blank first entry gives an empty choice. Both the grid rebuild and the save do
        ' nothing while the combo text is empty. The handlers match on text rather than index, so
        ' this order only affects display.
        ComboBox1.Items.Add("")
        ComboBox1.Items.Add(Resources.GetString("id087").ToString)
        ComboBox1.Items.Add(Resources.GetString("id088").ToString)
        ComboBox1.Items.Add(Resources.GetString("id089").ToString)
        ComboBox1.Items.Add(Resources.GetString("id090").ToString)
        ComboBox1.Items.Add(Resources.GetString("id197").ToString)
        DataGridView1.AllowUserToResizeRows = False
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim colN As DataGridViewTextBoxColumn
        Dim colC As DataGridViewComboBoxColumn
        Dim row2 As DataGridViewRow
        Dim section, fichierXML As String
        ' Picking the blank entry leaves whatever grid is already shown untouched.
        If ComboBox1.Text <> "" Then
            DataGridView1.RowHeadersWidth = 30
            DataGridView1.AllowUserToDeleteRows = True
            DataGridView1.AllowUserToAddRows = True
            DataGridView1.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            ' Each table has its own shape (four text columns for standards, two text columns plus
            ' an image combo for XML lists), so both rows and columns are cleared before
            ' rebuilding.
            DataGridView1.Rows.Clear()
            DataGridView1.Columns.Clear()
            section = ""
            ' Each case accepts the fixed French label and the resource text, so a combo filled in
            ' either language maps to the same section. The four XML sections are element names
            ' under database_unit; "Etalons" is an ini section.
            Select Case ComboBox1.Text
                Case "Localisation", Resources.GetString("id087").ToString
                    section = "locaux"
                Case "Eléments", Resources.GetString("id088").ToString
                    section = "elements"
                Case "Substrats", Resources.GetString("id089").ToString
                    section = "substrats"
                Case "Revêtements", Resources.GetString("id090").ToString
                    section = "revetements"
                Case "Etalons", Resources.GetString("id197").ToString
                    section = "Etalons"
            End Select

            If section = "Etalons" Then
                colN = New DataGridViewTextBoxColumn
                colN.Name = "valEtalon"
                colN.HeaderText = "Valeur (mg/cm²)"
                With colN
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    .Width = 170
                End With
                DataGridView1.Columns.Add(colN)
                colN = Nothing

                colN = New DataGridViewTextBoxColumn
                colN.Name = "valIncertitude"
                colN.HeaderText = "Incertitude (mg/cm²)"
                With colN
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    .Width = 170
                End With
                DataGridView1.Columns.Add(colN)
                colN = Nothing

                colN = New DataGridViewTextBoxColumn
                colN.Name = "Nist"
                colN.HeaderText = "N° NIST"
                With colN
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                End With
                DataGridView1.Columns.Add(colN)
                colN = Nothing

                colN = New DataGridViewTextBoxColumn
                colN.Name = "fabricant"
                colN.HeaderText = "Fabricant"
                With colN
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                End With
                DataGridView1.Columns.Add(colN)
                colN = Nothing

                Dim lig As String
                Dim tablig(50) As String
                Dim i As Integer = 1

                lig = ""
                Do
                    ' Reads valeur1, valeur2, … in turn and stops at the first empty or missing
                    ' key, or after valeur50. Each value is expected to hold four ';'-separated
                    ' fields, for example "1.0;0.1;2573;X" → value, uncertainty, NIST number,
                    ' maker.
                    lig = IniFile.GetCle("peltevo.ini", section, "valeur" & i.ToString, "", "")
                    If lig = "" Then Exit Do
                    tablig = lig.Split(";"c)

                    ' Cloning the new-row placeholder yields a row that already has one cell per
                    ' current column, so its cells can be filled before Rows.Add.
                    row2 = CType(DataGridView1.Rows(DataGridView1.NewRowIndex).Clone(), DataGridViewRow)
                    row2.Cells(0).Value = tablig(0)
                    row2.Cells(1).Value = tablig(1)
                    row2.Cells(2).Value = tablig(2)
                    row2.Cells(3).Value = tablig(3)
                    DataGridView1.Rows.Add(row2)

                    i += 1
                Loop While i <= 50
                tablig = Nothing

            Else
                fichierXML = My.Application.Info.DirectoryPath & "\" & RepDataBase & "\database_unit_perso.xml"
                Dim xmlD As New XmlDocument
                Try
                    xmlD.Load(fichierXML)
                Catch ex As Exception
                    ' If the XML cannot be loaded, the cursor is restored and the path is shown.
                    ' The grid keeps its cleared rows and columns and no columns are added.
                    Me.ResumeLayout()
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(Resources.GetString("id080").ToString & " " & fichierXML, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End Try

                ' The section's items are queried before the columns are built, because the image
                ' combo column needs its list of choices first.
                Dim colNodes As XmlNodeList = xmlD.SelectNodes("/database_unit/" & section & "/item")
                colN = New DataGridViewTextBoxColumn
                colN.Name = "libelleFR"
                colN.HeaderText = "Texte (Fr)"
                With colN
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                End With
                DataGridView1.Columns.Add(colN)
                colN = Nothing

                colN = New DataGridViewTextBoxColumn
                colN.Name = "libelleEN"
                colN.HeaderText = "Text (En)"
                With colN
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    .Width = 150
                End With
                DataGridView1.Columns.Add(colN)
                colN = Nothing

                colC = New DataGridViewComboBoxColumn
                colC.Name = "Image"
                colC.HeaderText = "Image"
                colC.Width = 220
                With colC
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                End With

                ' The combo column's allowed values are the image names of this section's items,
                ' added in file order and with any repeats. A cell value outside this list is
                ' reported through DataError.
                For Each xd As XmlNode In colNodes
                    colC.Items.Add(xd("image").InnerText)
                Next
                DataGridView1.Columns.Add(colC)
                colC = Nothing

                For Each xd As XmlNode In colNodes
                    row2 = CType(DataGridView1.Rows(DataGridView1.NewRowIndex).Clone(), DataGridViewRow)
                    ' Title children go to column 0 when lang is "fr" and to column 1 when lang is
                    ' "en"; other lang values and other element names are ignored.
                    For Each x As XmlNode In xd.ChildNodes
                        Select Case x.Name
                            Case "image"
                                row2.Cells(2).Value = xd("image").InnerText
                            Case "title"
                                If x.Attributes("lang").Value = "fr" Then
                                    row2.Cells(0).Value = x.InnerText
                                ElseIf x.Attributes("lang").Value = "en" Then
                                    row2.Cells(1).Value = x.InnerText
                                End If
                        End Select
                    Next

                    DataGridView1.Rows.Add(row2)
                Next

                DataGridView1.AllowUserToDeleteRows = True
                DataGridView1.AllowUserToAddRows = True
            End If
        End If
    End Sub

    Private Sub modifTables_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Disposing on Closed frees the form and its grid once the window is gone.
        Me.Dispose()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Handling the event with an empty body stops the grid from showing its default error dialog,
    ''' for example for an image value that is missing from the combo column's items.
    ''' </summary>
    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim section, nomfichier As String
        If ComboBox1.Text <> "" Then
            section = ""
            nomfichier = ""
            ' nomfichier becomes each saved item's type attribute; the standards case leaves it
            ' empty because it writes no XML.
            Select Case ComboBox1.Text
                Case "Localisation", Resources.GetString("id087").ToString
                    section = "locaux"
                    nomfichier = "local"
                Case "Eléments", Resources.GetString("id088").ToString
                    section = "elements"
                    nomfichier = "element"
                Case "Substrats", Resources.GetString("id089").ToString
                    section = "substrats"
                    nomfichier = "substrat"
                Case "Revêtements", Resources.GetString("id090").ToString
                    section = "revetements"
                    nomfichier = "revetement"
                Case "Etalons", Resources.GetString("id197").ToString
                    section = "Etalons"
            End Select

            If section = "Etalons" Then

                IniFile.DelSection("peltevo.ini", "Etalons", "") ' a shorter list leaves no old key behind
                Dim i As Integer = 1
                ' The new-row placeholder has Nothing in every cell, so the NIST check skips it,
                ' along with any row lacking a NIST number. i only advances for saved rows, so
                ' keys stay contiguous (valeur1, valeur2, …), which the loader needs because it
                ' stops at the first gap.
                For Each row As DataGridViewRow In DataGridView1.Rows
                    If row.Cells("nist").Value IsNot Nothing Then
                        ' CStr turns an empty maker cell into an empty string, while the first
                        ' three fields use ToString and so need a value.
                        IniFile.SetCle("peltevo.ini", "Etalons", "valeur" & i, row.Cells("valEtalon").Value.ToString & ";" & row.Cells("valincertitude").Value.ToString & ";" & row.Cells("nist").Value.ToString & ";" & CStr(row.Cells("fabricant").Value), "")
                        i = i + 1
                    End If
                Next

            Else
                'Chargement du fichier de description des unités
                Dim nomxmlf As String = My.Application.Info.DirectoryPath & "\" & RepDataBase & "\database_unit_perso.xml"
                Dim xmlD As New XmlDocument
                Try
                    xmlD.Load(nomxmlf)

                Catch ex As Exception
                    Me.ResumeLayout()
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(Resources.GetString("id080").ToString & " " & nomxmlf, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End Try

                Dim xnoeud As XmlNode
                Dim xele, xeleAttri As XmlElement
                Dim xatt As XmlAttribute
                Dim nbitems As Integer

                'initialisation sur la section
                xnoeud = xmlD.SelectSingleNode("//database_unit/" & section.ToString)
                ' Clearing InnerText removes the section's existing items, so the section is
                ' rebuilt entirely from the grid. Order numbers then count on from the cleared
                ' section's ChildNodes.Count.
                xnoeud.InnerText = ""
                nbitems = xnoeud.ChildNodes.Count
                For Each row As DataGridViewRow In DataGridView1.Rows
                    ' A row is kept if either label is filled. This also excludes the placeholder
                    ' row, whose cells are both Nothing.
                    If row.Cells("libelleFR").Value IsNot Nothing Or row.Cells("libelleEN").Value IsNot Nothing Then
                        nbitems += 1
                        xele = xmlD.CreateElement("item")
                        xatt = xmlD.CreateAttribute("order")
                        xatt.Value = CStr(nbitems)
                        xele.Attributes.Append(xatt)
                        xatt = xmlD.CreateAttribute("type")
                        xatt.Value = nomfichier
                        xele.Attributes.Append(xatt)
                        xatt = xmlD.CreateAttribute("activated")
                        xatt.Value = "true"
                        xele.Attributes.Append(xatt)

                        'Create a new element node.
                        xeleAttri = xmlD.CreateElement("image")
                        ' A row with no image chosen is saved with "vide.png".
                        If row.Cells("image").Value Is Nothing Then
                            xeleAttri.InnerText = "vide.png"
                        Else
                            xeleAttri.InnerText = row.Cells("image").Value.ToString
                        End If

                        ' The item node is appended again after each child is built. AppendChild
                        ' of a node already in the tree moves it to the end, where it already is,
                        ' so each row still yields exactly one item.
                        xnoeud.AppendChild(xele)
                        xele.AppendChild(xeleAttri)

                        xeleAttri = xmlD.CreateElement("title")
                        ' CStr of an empty cell gives "", so a row filled in only one language
                        ' still gets both title elements, with the other one empty.
                        xeleAttri.InnerText = CStr(row.Cells("libelleFR").Value)
                        xatt = xmlD.CreateAttribute("lang")
                        xatt.Value = "fr"
                        xeleAttri.Attributes.Append(xatt)
                        xnoeud.AppendChild(xele)
                        xele.AppendChild(xeleAttri)

                        xeleAttri = xmlD.CreateElement("title")
                        xeleAttri.InnerText = CStr(row.Cells("libelleEN").Value)
                        xatt = xmlD.CreateAttribute("lang")
                        xatt.Value = "en"
                        xeleAttri.Attributes.Append(xatt)
                        xnoeud.AppendChild(xele)
                        xele.AppendChild(xeleAttri)
                    End If
                Next
                xmlD.Save(nomxmlf)
                MessageBox.Show(Resources.GetString("id091").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            ' Clipboard text is split into lines on CRLF and each non-blank line into
            ' tab-separated fields, as a spreadsheet copy produces. Only the first three fields
            ' are kept: FR, EN and image for XML lists, or value, uncertainty and NIST number for
            ' standards.
            Dim lignes() As String = Clipboard.GetText.Split(New String() {vbCrLf}, StringSplitOptions.None)
            For Each ligne In lignes
                If ligne.Trim.ToString = "" Then Continue For
                Dim cellules() As String = ligne.Split(CChar(vbTab))
                Dim row As New DataGridViewRow
                row = CType(DataGridView1.Rows(DataGridView1.NewRowIndex).Clone(), DataGridViewRow)
                For i As Integer = 0 To cellules.Length - 1
                    If i <= 2 Then
                        row.Cells(i).Value = cellules(i).ToString()
                    End If
                Next
                DataGridView1.Rows.Add(row)
            Next
        Catch ex As Exception
            ' Any exception stops the paste with its message shown. Rows already added before it
            ' stay in the grid.
            MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
End Class
