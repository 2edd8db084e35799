' Loads a saved dossier of diagnostic units into the units form, and manages the lists of rooms
' that filter the units grid and the measures grid. A dossier file is first parsed as plain XML;
' only when that fails, or when it lacks the expected software marker, is it AES-decrypted and
' parsed again. Each unit becomes one grid row, and its room is registered through
' VerifieListBoxLocaux. That method routes names to the measures list or the units list depending
' on MesuresAvecDisto, which chargeUnBrouillon sets to False before filling rows. Room keys are
' written as "niveau;localisation" when a level exists, and the filtering, listing and lookup
' methods here all split or rebuild them the same way. Helpers at the end encrypt and decrypt
' whole files or single strings, append new items to the unit database XML, and strip accents from
' text.
Imports System.Xml
Imports MesuresFEnX
Imports System.Text.Encoding
Imports dossierUDs2023
Imports System.IO
Imports System.Text
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports System.Resources

Partial Module Module1

    Public Sub chargeUnBrouillon()
        Dim fileOpenDialog As New OpenFileDialog
        fileOpenDialog.Title = Resources.GetString("id105").ToString
        fileOpenDialog.Filter = Resources.GetString("id103").ToString
        fileOpenDialog.FilterIndex = 1
        fileOpenDialog.InitialDirectory = ChemDossiers
        ' The dialog result is not checked; a cancelled dialog leaves FileName empty, and the next
        ' line uses that to exit.
        fileOpenDialog.ShowDialog()
        If fileOpenDialog.FileName = "" Then Exit Sub

        ' The form is created and its grid emptied before the file is read, so a load that later
        ' fails leaves an empty grid rather than the previous dossier.
        creeFormUds()
        NewFrmUd.dgvUds.Rows.Clear()
        accueil.statusText.Text = Resources.GetString("id104").ToString
        Dim nomFichier As String = fileOpenDialog.FileName
        Dim fileContents As String = My.Computer.FileSystem.ReadAllText(nomFichier)

        Dim mandatexml As New XmlDocument
        'var2023  : lecture dossier fromat diaginbox-----------------------------------------
        draEnClair = False
        Try
            logicielSource = ""
            mandatexml.LoadXml(fileContents)
            ' If the file is not XML, or the logiciel node is missing (n is Nothing), the
            ' exception is swallowed and the file is treated as encrypted.
            Dim n As XmlNode = mandatexml.SelectSingleNode("//Dossier/Informations/logiciel")
            If n.InnerText = "diaginbox" Then
                draEnClair = True
                logicielSource = n.InnerText
            End If
        Catch ex As Exception

        End Try
        '----------------------------------------------------------------------------------------
        If Not draEnClair Then
            ' Only files not recognised as plain text are decrypted; the whole text is replaced by
            ' the decrypted XML before the second parse.
            fileContents = New renmeNix.Outils().AES_Decrypt(fileContents, "FILE_ENCRYPTION_KEY")
        End If

        ' A fresh document is parsed from fileContents, which is either the original plain text or
        ' the decrypted text; a parse failure here reports the error and aborts the load.
        mandatexml = New XmlDocument
        Try
            mandatexml.LoadXml(fileContents)
        Catch ex As Exception
            MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        Dim ColorTag As SolidBrush
        ' The background colour for the four image cells is set once per load; rows for the Fenx
        ' analyser get a blue tag, all others white.
        If CurrentAnalyseur = typeAnalyseur.Fenx Then
            ColorTag = New SolidBrush(Color.FromArgb(30, 107, 176))
        Else
            ColorTag = New SolidBrush(Color.White)
        End If

        nomFichier = FileIO.FileSystem.GetName(nomFichier)
        ' The last four characters are removed as the extension, e.g. "dossier.dra" gives
        ' "dossier".
        NewFrmUd.nomFichierXML.Text = nomFichier.Substring(0, nomFichier.Length - 4)

        Dim nM As XmlNode
        Dim n2 As XmlNode
        '------------------------------------------------
        'récup infos entete dossier ud
        '------------------------------------------------
        Dim appareildest As String = ""
        Dim TempAdresse As String = ""
        Dim TempCPVille As String = ""
        nM = mandatexml.SelectSingleNode("//Dossier/Informations")
        Try
            ' Only Localisation, Adresse and Appareil are read from the header; other child nodes
            ' are ignored.
            For Each n2 In nM.ChildNodes
                Select Case n2.Name
                    Case "Localisation"
                        TempCPVille = n2.InnerText
                    Case "Adresse"
                        TempAdresse = n2.InnerText
                    Case "Appareil"
                        appareildest = n2.InnerText
                End Select
            Next

            'test changement de format : on décode par rapport à l'appareil
            If appareildest.ToLower = "fenxv2" Then
                NewFrmUd.adresse.Text = TempAdresse
                NewFrmUd.cpVille.Text = TempCPVille
            Else
                NewFrmUd.adresse.Text = TempCPVille
                NewFrmUd.cpVille.Text = ""
            End If

            ' The town field and its label are hidden for the Fenx analyser, whatever the file
            ' format.
            If CurrentAnalyseur = typeAnalyseur.Fenx Then
                NewFrmUd.cpVille.Visible = False
                NewFrmUd.Label13.Visible = False
            Else
                NewFrmUd.cpVille.Visible = True
                NewFrmUd.Label13.Visible = True
            End If
        Catch ex As Exception
            MessageBox.Show("Problème de lecture : " & ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The brush is released on this early exit because the normal release happens only
            ' after the row loop.
            ColorTag.Dispose()
            Exit Sub
        End Try
        ' With this flag False, VerifieListBoxLocaux sends every unit's room to ListBoxLocauxUDs
        ' rather than to the measures list.
        MesuresAvecDisto = False

        If logicielSource <> "" Then NewFrmUd.AppliSource.Text = "Source : " & logicielSource
        NewFrmUd.TabControl2.SelectedTab = NewFrmUd.TabControl2.TabPages(0)

        Dim imgLocal As Bitmap = Nothing
        Dim imgElt As Bitmap = Nothing
        Dim imgSub As Bitmap = Nothing
        Dim imgRvt As Bitmap = Nothing

        Dim nomImgLocal As String = ""
        Dim nomImgElt As String = ""
        Dim nomImgSub As String = ""
        Dim nomImgRvt As String = ""

        Dim numUD As String
        nM = mandatexml.SelectSingleNode("//Dossier/Uds")
        ' Each child of Uds is one unit; all per-unit values and images are reset at the start of
        ' the iteration, so a field missing from one unit cannot inherit the previous unit's
        ' value.
        For Each n2 In nM.ChildNodes
            Dim locUd As String = ""
            Dim niveauUd As String = ""
            Dim elementUd As String = ""
            Dim substUd As String = ""
            Dim rvtUd As String = ""
            Dim statut As String = ""
            Dim obs As String = ""

            nomImgLocal = ""
            nomImgElt = ""
            nomImgSub = ""
            nomImgRvt = ""
            numUD = ""
            imgLocal = Nothing
            imgElt = Nothing
            imgSub = Nothing
            imgRvt = Nothing
            For Each n3 As XmlNode In n2.ChildNodes
                Select Case n3.Name
                    Case "Local"
                        locUd = n3.InnerText
                        ' Each Local, Element, Substrat and Revetement node is expected to carry
                        ' an Image attribute. The cell shows the blank icon unless the field text
                        ' and the image name are both non-empty and the file exists under the
                        ' application folder, e.g. <appdir>\RepDataBase\RepLocaux\<Image>.
                        imgLocal = My.Resources.blank20
                        numUD = n3.Attributes("Image").Value
                        If locUd <> "" Then
                            If numUD <> "" Then
                                If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & numUD) Then
                                    ' The image name is kept only when the file was found; it
                                    ' becomes the cell tooltip, so a missing image gives an empty
                                    ' tooltip.
                                    nomImgLocal = numUD
                                    imgLocal = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & numUD))
                                End If
                            End If
                        End If
                    Case "Zone"
                        niveauUd = n3.InnerText
                    Case "Element"
                        elementUd = n3.InnerText
                        imgElt = My.Resources.blank20
                        numUD = n3.Attributes("Image").Value
                        If elementUd <> "" Then
                            If numUD <> "" Then
                                If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & numUD) Then
                                    nomImgElt = numUD
                                    imgElt = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & numUD))
                                End If
                            End If
                        End If
                    Case "Substrat"
                        substUd = n3.InnerText
                        imgSub = My.Resources.blank20
                        numUD = n3.Attributes("Image").Value
                        If substUd <> "" Then
                            If numUD <> "" Then
                                If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & numUD) Then
                                    nomImgSub = numUD
                                    imgSub = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & numUD))
                                End If
                            End If
                        End If
                    Case "Revetement"
                        rvtUd = n3.InnerText
                        imgRvt = My.Resources.blank20
                        numUD = n3.Attributes("Image").Value
                        If rvtUd <> "" Then
                            If numUD <> "" Then
                                If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & numUD) Then
                                    nomImgRvt = numUD
                                    imgRvt = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & numUD))
                                End If
                            End If
                        End If
                    Case "Statut"
                        statut = n3.InnerText
                    ' Both element names are accepted so dossiers written either way keep their
                    ' observations.
                    Case "Observations", "Observation" ' the dossier library (fonctions.creationUd) writes Observation
                        obs = n3.InnerText

                End Select
            Next
            Dim rw As New DataGridViewRow()
            ' The values passed to CreateCells must follow the grid's column order exactly: image
            ' and text for room, element, then level, substrate, coating, the acquisition icon,
            ' two empty cells, status and observations.
            rw.CreateCells(NewFrmUd.dgvUds, False, imgLocal, locUd, imgElt, elementUd, niveauUd, imgSub, substUd, imgRvt, rvtUd, My.Resources._20_acquisition, "", "", statut, obs)
            rw.Cells(ColImgLocal).Style.BackColor = ColorTag.Color
            rw.Cells(colImgElt).Style.BackColor = ColorTag.Color
            rw.Cells(colImgSub).Style.BackColor = ColorTag.Color
            rw.Cells(colImgRvt).Style.BackColor = ColorTag.Color
            rw.Cells(ColImgLocal).ToolTipText = nomImgLocal
            rw.Cells(colImgElt).ToolTipText = nomImgElt
            rw.Cells(colImgSub).ToolTipText = nomImgSub
            rw.Cells(colImgRvt).ToolTipText = nomImgRvt
            NewFrmUd.dgvUds.Rows.Add(rw)
            ' Registers the unit's room in the units list box; names starting with "verif" are
            ' skipped there.
            VerifieListBoxLocaux(locUd)
        Next
        ColorTag.Dispose()
        ' The count covers every row added, since nothing is filtered during loading.
        NewFrmUd.nbUds.Text = NewFrmUd.dgvUds.Rows.Count & " " & Resources.GetString("id106").ToString
    End Sub

    Public Sub afficheUniquementMesuresDuLocal(nomLocal As String)
        ' With no measures loaded there is nothing to filter, so the grid and list are left
        ' untouched.
        If tableMesuresDt.Rows.Count = 0 Then Exit Sub
        Dim lbLastSelectedIndex As Integer = NewFrmUd.ListBoxLocauxMesuresDisto.SelectedIndex
        NewFrmUd.dgvMesuresDT.SuspendLayout()
        Cursor.Current = Cursors.WaitCursor

        'affiche toutes les lignes si lolcal =none
        If nomLocal = Resources.GetString("id160").ToString Then
            dvMesuresDT.RowFilter = ""
            ' The same sort rule is applied in both branches: entry order of room and measure when
            ' TriOrdreSaisiePiece is True, otherwise unit number.
            If TriOrdreSaisiePiece = True Then
                dvMesuresDT.Sort = "OrdrePieceEtMesure ASC"
            Else
                dvMesuresDT.Sort = "numUD ASC"
            End If
            recenseLocaux()
            NewFrmUd.nbUds.Text = NewFrmUd.dgvMesuresDT.Rows.GetRowCount(DataGridViewElementStates.Visible).ToString & " " & Resources.GetString("id022").ToString
            NewFrmUd.dgvMesuresDT.ResumeLayout()
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        Dim niv As String
        Dim loc As String

        ' A key such as "RDC;Cuisine" is split at its first ';' into level "RDC" and room
        ' "Cuisine", and both must match in the filter.
        If nomLocal.Contains(";") Then
            loc = nomLocal.Substring(nomLocal.IndexOf(";") + 1)
            niv = nomLocal.Substring(0, nomLocal.IndexOf(";"))
            NewFrmUd.listeLocalisations.Text = loc
            NewFrmUd.listeNiveaux.Text = niv
            ' Single quotes are doubled to escape them in the DataView filter expression, e.g.
            ' L'entrée becomes 'L''entrée'.
            dvMesuresDT.RowFilter = "localisation ='" & loc.Replace("'", "''") & "' AND niveau='" & niv.Replace("'", "''") & "'"
        Else
            dvMesuresDT.RowFilter = "localisation ='" & nomLocal.Replace("'", "''") & "'"
            NewFrmUd.listeLocalisations.Text = nomLocal
            NewFrmUd.listeNiveaux.Text = ""
        End If
        If TriOrdreSaisiePiece = True Then
            dvMesuresDT.Sort = "OrdrePieceEtMesure ASC"
        Else
            dvMesuresDT.Sort = "numUD ASC"
        End If
        NewFrmUd.dgvMesuresDT.ResumeLayout()
        ' The count comes from the filtered DataView, so it reflects only rows passing the room
        ' filter.
        NewFrmUd.nbUds.Text = dvMesuresDT.Count.ToString
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Rebuilds the room list from the rows currently in the measures grid, using "niveau;local"
    ''' keys when a level is present. Entries reach the measures list only while MesuresAvecDisto is
    ''' True; otherwise VerifieListBoxLocaux routes them to ListBoxLocauxUDs.
    ''' </summary>
    Public Sub VerifAjusteListeLocMesures()
        NewFrmUd.ListBoxLocauxMesuresDisto.Items.Clear()
        Dim lc As String
        Dim nv As String
        For doss As Integer = 0 To NewFrmUd.dgvMesuresDT.Rows.Count - 1
            lc = NewFrmUd.dgvMesuresDT.Rows(doss).Cells("local").Value.ToString
            nv = NewFrmUd.dgvMesuresDT.Rows(doss).Cells("niveau").Value.ToString
            If nv <> "" Then lc = nv & ";" & lc
            VerifieListBoxLocaux(lc)
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the measures room list from the whole data table rather than the filtered view, so
    ''' all rooms stay selectable while a filter is active.
    ''' </summary>
    Public Sub recenseLocaux()
        Dim lstLocM As New List(Of String)
        Dim lc As String
        Dim nv As String
        If tableMesuresDt.Rows.Count > 0 Then
            For Each rw As DataRow In tableMesuresDt.Rows
                lc = rw("localisation").ToString
                nv = rw("niveau").ToString
                If nv <> "" Then lc = nv & ";" & lc
                ' Both branches add only values not yet listed, so the result holds each distinct
                ' key once in first-seen order, an empty key included.
                If lc <> "" And lstLocM.Count = 0 Then
                    lstLocM.Add(lc)
                ElseIf Not lstLocM.Contains(lc) Then
                    lstLocM.Add(lc)
                End If
            Next
        End If
        NewFrmUd.ListBoxLocauxMesuresDisto.Items.Clear()
        For id As Integer = 0 To lstLocM.Count - 1
            ' Calibration-check entries, containing "Verif Etal", are kept out of the visible
            ' list.
            If Not lstLocM.Item(id).Contains("Verif Etal") Then NewFrmUd.ListBoxLocauxMesuresDisto.Items.Add(lstLocM.Item(id))
        Next

        ' The current level and room fields are recombined into the same "niveau;localisation"
        ' form so that selection is restored on the rebuilt list.
        Dim nivx As String = NewFrmUd.listeNiveaux.Text.Trim
        Dim locx As String
        If nivx <> "" Then
            locx = nivx & ";" & NewFrmUd.listeLocalisations.Text
        Else
            locx = NewFrmUd.listeLocalisations.Text
        End If
        If locx <> "" Then NewFrmUd.ListBoxLocauxMesuresDisto.SelectedItem = locx
    End Sub
    ''' <summary>
    ''' Lists the distinct rooms of the units grid; for any other grid passed in, the list box is
    ''' simply emptied.
    ''' </summary>
    Public Sub recenceLocauxPourUd(nomDgv As DataGridView)
        Dim lstLoc As New List(Of String)
        Dim Loc As String
        If nomDgv Is NewFrmUd.dgvUds Then
            If nomDgv.Rows.Count > 0 Then
                For Each rw As DataGridViewRow In nomDgv.Rows
                    Loc = rw.Cells("local").Value.ToString
                    If Loc <> "" And lstLoc.Count = 0 Then
                        lstLoc.Add(Loc)
                    ElseIf Not lstLoc.Contains(Loc) Then
                        lstLoc.Add(Loc)
                    End If
                Next
            End If
        End If
        NewFrmUd.ListBoxLocauxUDs.Items.Clear()
        For id As Integer = 0 To lstLoc.Count - 1
            NewFrmUd.ListBoxLocauxUDs.Items.Add(lstLoc.Item(id))
        Next
    End Sub
    Public Sub ajouteXML(libelle As String, categorie As categorieListeXML)
        Dim DbManConfig As New XmlDocument
        Dim nodeCibleRoot As XmlNode

        Dim nodeItem As XmlElement
        Dim nodeAttrCat As XmlAttribute
        Dim nodeTitre As XmlElement
        Dim nodeAttrLang As XmlAttribute
        Dim nodeImage As XmlElement

        Dim nbItemAjoutes As Integer

        Try
            Try
                DbManConfig.Load(FileXmlDataBaseUnit) 'Load file 
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show(Resources.GetString("id070").ToString & " " & FileXmlDataBaseUnit, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End Try

            ' The category enum name is used as the child element name under database_unit, so
            ' enum names must match the XML element names.
            nodeCibleRoot = DbManConfig.SelectSingleNode("//database_unit/" & categorie.ToString)
            nbItemAjoutes = nodeCibleRoot.ChildNodes.Count

            'crée l'élément racine
            nodeItem = DbManConfig.CreateElement("item")
            'ajouteattribut order
            nodeAttrCat = DbManConfig.CreateAttribute("order")
            ' The order is one past the current child count, e.g. three existing items give order
            ' "4"; the Integer is converted implicitly to text.
            nodeAttrCat.Value = nbItemAjoutes + 1
            nodeItem.Attributes.Append(nodeAttrCat)
            ' donne le nom de la catégorie (unique)
            nodeAttrCat = DbManConfig.CreateAttribute("type")
            ' The singular type value is derived from the plural category name; a category outside
            ' these four leaves the type attribute empty.
            Select Case categorie.ToString
                Case "locaux"
                    nodeAttrCat.Value = "local"
                Case "elements"
                    nodeAttrCat.Value = "element"
                Case "substrats"
                    nodeAttrCat.Value = "substrat"
                Case "revetements"
                    nodeAttrCat.Value = "revetement"
            End Select
            nodeItem.Attributes.Append(nodeAttrCat)
            ' donne l'etat activé
            nodeAttrCat = DbManConfig.CreateAttribute("activated")
            nodeAttrCat.Value = "true"
            nodeItem.Attributes.Append(nodeAttrCat)
            'ajoute noeud descriptif image
            '----------------------------------------------------
            nodeImage = DbManConfig.CreateElement("image")
            ' New items start with the placeholder image and the same label for both the French
            ' and English titles.
            nodeImage.InnerText = "vide.png"
            nodeCibleRoot.AppendChild(nodeItem)
            nodeItem.AppendChild(nodeImage)

            'ajoute noeud descriptif français
            '----------------------------------------------------
            nodeTitre = DbManConfig.CreateElement("title")
            nodeTitre.InnerText = libelle
            nodeAttrLang = DbManConfig.CreateAttribute("lang")
            nodeAttrLang.Value = "fr"
            nodeTitre.Attributes.Append(nodeAttrLang)
            nodeItem.AppendChild(nodeTitre)
            'ajoute noeud descriptif anglais
            '----------------------------------------------------
            nodeTitre = DbManConfig.CreateElement("title")
            nodeTitre.InnerText = libelle
            nodeAttrLang = DbManConfig.CreateAttribute("lang")
            nodeAttrLang.Value = "en"
            nodeTitre.Attributes.Append(nodeAttrLang)
            nodeItem.AppendChild(nodeTitre)

            nodeCibleRoot.AppendChild(nodeItem)
            ' Saving rewrites the database file in place; any error after loading is swallowed and
            ' nothing is reported.
            DbManConfig.Save(FileXmlDataBaseUnit)
        Catch ex As Exception

        End Try
    End Sub
    Public Sub afficheUniquementUdDuLocal(nomLocal As String)
        Dim lbLastSelectedIndex As Integer = NewFrmUd.ListBoxLocauxUDs.SelectedIndex
        NewFrmUd.dgvUds.SuspendLayout()
        Cursor.Current = Cursors.WaitCursor
        'affiche toutes les lignes
        For doss As Integer = 0 To NewFrmUd.dgvUds.RowCount - 1
            NewFrmUd.dgvUds.Rows(doss).Visible = True
            NewFrmUd.dgvUds.Rows(doss).Height = 22
        Next
        NewFrmUd.dgvUds.ResumeLayout()
        NewFrmUd.listeLocalisations.Text = ""
        NewFrmUd.listeNiveaux.Text = ""
        Cursor.Current = Cursors.Default

        ' Unless the id160 "all" text is chosen, every row whose local cell differs exactly from
        ' nomLocal is hidden.
        If nomLocal <> Resources.GetString("id160").ToString Then
            Cursor.Current = Cursors.WaitCursor
            For id As Integer = 0 To NewFrmUd.dgvUds.RowCount - 1
                If nomLocal <> NewFrmUd.dgvUds.Rows(id).Cells("local").Value.ToString Then
                    NewFrmUd.dgvUds.Rows(id).Visible = False
                End If
            Next
            If nomLocal.Contains(";") Then
                NewFrmUd.listeLocalisations.Text = nomLocal.Substring(nomLocal.IndexOf(";") + 1)
                NewFrmUd.listeNiveaux.Text = nomLocal.Substring(0, nomLocal.IndexOf(";"))
            Else
                NewFrmUd.listeLocalisations.Text = nomLocal
                NewFrmUd.listeNiveaux.Text = ""
            End If
            ' When the previously selected room no longer shows any rows, its entry is removed
            ' from the list box.
            If lbLastSelectedIndex >= 0 Then
                If NewFrmUd.dgvUds.Rows.GetRowCount(DataGridViewElementStates.Displayed) = 0 Then
                    NewFrmUd.ListBoxLocauxUDs.Items.RemoveAt(lbLastSelectedIndex)
                End If
            End If
            Cursor.Current = Cursors.Default
            NewFrmUd.dgvUds.ResumeLayout()
            NewFrmUd.dgvUds.Refresh()
        End If

    End Sub
    Public Function retrouveNumeroPiece(nomLocal As String) As Integer
        ' With an empty table the result is 0 (Nothing as Integer), and a name starting with
        ' "verif" also returns 0; only a real search with no match returns -1.
        If tableMesuresDt.Rows.Count = 0 Then Return Nothing
        If nomLocal.ToLower.StartsWith("verif") Then Exit Function
        Dim tr As Boolean = False
        Dim nXpc As Integer
        For id As Integer = 0 To tableMesuresDt.Rows.Count - 1
            ' The level is included only when ';' appears after the first character. For example,
            ' "R+1;Salon" matches rows with niveau "R+1" and localisation "Salon", and the first
            ' matching row's ordrePiece is returned.
            If nomLocal.IndexOf(";") > 0 Then
                If tableMesuresDt.Rows(id).Item("niveau").ToString & ";" & tableMesuresDt.Rows(id).Item("localisation").ToString = nomLocal Then
                    tr = True
                    nXpc = tableMesuresDt.Rows(id).Item("ordrePiece")
                    Exit For
                End If
            Else
                If tableMesuresDt.Rows(id).Item("localisation").ToString = nomLocal Then
                    tr = True
                    nXpc = tableMesuresDt.Rows(id).Item("ordrePiece")
                    Exit For
                End If
            End If
        Next
        If tr Then
            Return nXpc
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Adds a room name to one of two list boxes without duplicates, with the target chosen by
    ''' MesuresAvecDisto.
    ''' </summary>
    Sub VerifieListBoxLocaux(nomLocal As String)
        If nomLocal.ToLower.StartsWith("verif") Then Exit Sub
        Dim trouve As Boolean = False
        ' In measures mode the name is also selected, whether it was already present or just
        ' added; the units list only gains missing names and its selection is left unchanged.
        If MesuresAvecDisto Then
            For id As Integer = 0 To NewFrmUd.ListBoxLocauxMesuresDisto.Items.Count - 1
                If NewFrmUd.ListBoxLocauxMesuresDisto.Items(id).ToString = nomLocal Then
                    trouve = True
                    NewFrmUd.ListBoxLocauxMesuresDisto.SelectedItem = nomLocal
                    Exit For
                End If
            Next
            If Not trouve Then
                NewFrmUd.ListBoxLocauxMesuresDisto.Items.Add(nomLocal)
                NewFrmUd.ListBoxLocauxMesuresDisto.SelectedItem = nomLocal
            End If
        Else
            For id As Integer = 0 To NewFrmUd.ListBoxLocauxUDs.Items.Count - 1
                If NewFrmUd.ListBoxLocauxUDs.Items(id).ToString = nomLocal Then
                    trouve = True
                End If
            Next
            If Not trouve Then
                NewFrmUd.ListBoxLocauxUDs.Items.Add(nomLocal)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The encrypted file is located by swapping the last four characters for ".dra" when the name
    ''' already ends so, otherwise ".fex". For example, "C:\d\abc.xml" reads "C:\d\abc.fex", writes
    ''' "C:\d\abc.xml" and returns "abc.xml".
    ''' </summary>
    Public Function DecrypteFichier(nomCompletFichier As String, Optional extensionFichierDeCrypte As String = ".xml") As String
        Dim tempNom As String = ""
        Dim k As New renmeNix.Outils
        Try
            Dim clairMessage As String
            Dim extensionCryptee As String
            If Right(nomCompletFichier.ToLower, 4) = ".dra" Then
                extensionCryptee = ".dra"
            Else
                extensionCryptee = ".fex"
            End If
            nomCompletFichier = nomCompletFichier.Substring(0, nomCompletFichier.Length - 4) & extensionCryptee
            Dim fileS As String = My.Computer.FileSystem.ReadAllText(nomCompletFichier)
            clairMessage = k.AES_Decrypt(fileS, "FILE_ENCRYPTION_KEY")
            'enleve xml pour remettre extension d'origine
            nomCompletFichier = nomCompletFichier.Substring(0, nomCompletFichier.Length - 4)
            My.Computer.FileSystem.WriteAllText(nomCompletFichier & extensionFichierDeCrypte, clairMessage, False)
            tempNom = nomCompletFichier & extensionFichierDeCrypte
            tempNom = FileIO.FileSystem.GetName(tempNom)
        Catch ex As Exception
            ' On any failure the message is shown and an empty name is returned, which callers can
            ' test.
            MsgBox(ex.Message)
        Finally
            k = Nothing
        End Try
        Return tempNom
    End Function
    ''' <summary>
    ''' Encrypts a dossier XML beside itself and by default deletes the plain copy. For example,
    ''' "C:\d\abc.XML" is reduced to "C:\d\abc", read from "C:\d\abc.xml" and written to
    ''' "C:\d\abc.dra".
    ''' </summary>
    Public Sub crypteFichier(nomCompletFichier As String, Optional extensionFichierCrypte As String = ".dra", Optional afficheMsgOk As Boolean = False, Optional supprimeOriginal As Boolean = True)
        Dim outil As New renmeNix.Outils
        '----------------------------------------
        'supprimme l'éventuel xml a la fin du chemin pour crypter

        If nomCompletFichier.ToUpper.Substring(nomCompletFichier.Length - 4) = ".XML" Then
            nomCompletFichier = nomCompletFichier.Substring(0, nomCompletFichier.Length - 4)
        End If

        Dim fileS As String = My.Computer.FileSystem.ReadAllText(nomCompletFichier & ".xml")
        Dim fileCrypt As String = outil.AES_Encrypt(fileS, "FILE_ENCRYPTION_KEY")
        '----------------------------------------
        My.Computer.FileSystem.WriteAllText(nomCompletFichier & extensionFichierCrypte, fileCrypt, False)
        If afficheMsgOk Then
            MessageBox.Show(String.Format(Resources.GetString("id107").ToString, (nomCompletFichier & extensionFichierCrypte)), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        '----------------------------------------
        If supprimeOriginal Then My.Computer.FileSystem.DeleteFile(nomCompletFichier & ".xml")
    End Sub
    ''' <summary>
    ''' Encrypts single strings with a separate key from the one used for files, so strings and
    ''' files cannot be decrypted with each other's key.
    ''' </summary>
    Public Function crypteString(chaineToEncrtypt As String) As String
        Dim motCrypt As String = ""
        motCrypt = New renmeNix.Outils().AES_Encrypt(chaineToEncrtypt, "STRING_ENCRYPTION_KEY")
        Return motCrypt
    End Function
    Public Function decrypteString(chaineToDecrypt As String) As String
        Dim motDecrypt As String = ""
        motDecrypt = New renmeNix.Outils().AES_Decrypt(chaineToDecrypt, "STRING_ENCRYPTION_KEY")
        Return motDecrypt
    End Function

    Public Function creeLeBrouillonMesuresDt() As Boolean
        If Not NewFrmUd Is Nothing Then
            ' An empty file name blocks the draft: the user is told, an error marker is set on the
            ' name field, and False is returned.
            If NewFrmUd.nomFichierXML.Text = "" Then
                MessageBox.Show(Resources.GetString("id108").ToString, NomApp, MessageBoxButtons.OK)
                NewFrmUd.ErrorProvider1.SetError(NewFrmUd.nomFichierXML, Resources.GetString("id074").ToString)
                Return False
            Else
                Dim nomBrouillon As String = Resources.GetString("id161").ToString & NewFrmUd.nomFichierXML.Text

            End If
        End If
    End Function


    Public Function RemoveAccents(s As String) As String
        'Returns s in Unacceptable Encodings for filenames and email.  
        ' Mono's iso-8859-8 has no best-fit mapping (é would become "?"): the marks are dropped instead.
        Return New String(s.Normalize(NormalizationForm.FormD).Where(Function(c) Globalization.CharUnicodeInfo.GetUnicodeCategory(c) <> Globalization.UnicodeCategory.NonSpacingMark).ToArray)
    End Function

    Public Sub impressionRapport()
        ' A report needs at least one measure row; otherwise the user is told and nothing else
        ' happens.
        If NewFrmMesures.dgvMesures.RowCount = 0 Then
            MessageBox.Show(Resources.GetString("id125").ToString, NomApp, MessageBoxButtons.OK)
            Exit Sub
        End If
    End Sub

End Module
