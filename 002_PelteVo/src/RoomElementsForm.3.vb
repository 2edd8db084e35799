' Loads the form's pick lists and turns the user's current choices into new rows in one of two
' grids. One loader reads numbered keys from the ini file at ChemDisto. The other reads the
' diagnostic and unit XML databases and keeps only entries in CurrentLang. Both add routines run
' the same checks on ElementTxt and listeLocalisations. Then they either append measurement rows
' to tableMesuresDt, shown in dgvMesuresDT, or build a row of images and text in dgvUds. The two
' button handlers choose between these paths with MesuresAvecDisto, and the measurement path is
' always followed by numeroteMesuresDt.
Imports Outils
Imports Outils.Fenetres
Imports System.Text
Imports System.Xml
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Drawing2D
Imports System.Runtime.Remoting.Messaging
Imports PelteVo.MesuresSeldeTia
Imports dossierUDs2023

Partial Public Class RoomElementsForm
    Inherits System.Windows.Forms.Form

#Region "programme"
    'repris depuis la lecture du dossier ini
    Private Sub repriseDatabaseIni()
        ' Fills each list from its own ini section, where the keys are the section's prefix plus 1
        ' to 50. Every loop except the observations one stops at the first missing or empty key,
        ' so if keys 1, 2 and 4 are set, only the first two are read. Layout stays suspended for
        ' the whole fill and is resumed at the end.
        Me.SuspendLayout()

        Dim elt As String
        For i = 1 To 50
            elt = IniFile.GetCleDisto("etages", "etage" + i.ToString, "", ChemDisto)
            If elt = "" Then Exit For
            listeNiveaux.Items.Add(elt)
        Next
        elt = ""

        For i = 1 To 50
            elt = IniFile.GetCleDisto("mesure", "me" + i.ToString, "", ChemDisto)
            If elt = "" Then Exit For
            ListeElement.Items.Add(elt)
        Next
        elt = ""

        ' A blank first entry lets the user pick nothing. ListeRevet and ListeSubstrat get it
        ' once, here, before the several loops that feed them from different sections.
        ListeRevet.Items.Add(elt)
        ListeSubstrat.Items.Add(elt)
        rvtMurs.Items.Add(elt)
        For i = 1 To 50
            elt = IniFile.GetCleDisto("revetements mur", "mur" + i.ToString, "", ChemDisto)
            If elt = "" Then Exit For
            rvtMurs.Items.Add(elt)
            ListeRevet.Items.Add(elt)
        Next
        elt = ""

        rvtPlafond.Items.Add(elt)
        For i = 1 To 50
            elt = IniFile.GetCleDisto("revetements plafond", "plaf" + i.ToString, "", ChemDisto)
            If elt = "" Then Exit For
            rvtPlafond.Items.Add(elt)
            ListeRevet.Items.Add(elt)
        Next
        elt = ""


        rvtPortes.Items.Add(elt)
        For i = 1 To 50
            ' Door entries also fill rvtBatiPorte, which gets no leading blank entry.
            elt = IniFile.GetCleDisto("porte", "p" + i.ToString, "", ChemDisto)
            If elt = "" Then Exit For
            rvtPortes.Items.Add(elt)
            rvtBatiPorte.Items.Add(elt)
            ListeRevet.Items.Add(elt)
        Next
        elt = ""


        rvtFenetres.Items.Add(elt)
        For i = 1 To 50
            ' Window entries go into three lists, and none of them reaches ListeRevet.
            ' rvtDormFenetres and rvtVolets get no leading blank.
            elt = IniFile.GetCleDisto("ouvrant fen", "of" + i.ToString, "", ChemDisto)
            If elt = "" Then Exit For
            rvtFenetres.Items.Add(elt)
            rvtDormFenetres.Items.Add(elt)
            rvtVolets.Items.Add(elt)

        Next
        elt = ""

        rvtPlinthes.Items.Add(elt)
        For i = 1 To 50
            elt = IniFile.GetCleDisto("plinthe", "pl" + i.ToString, "", ChemDisto)
            If elt = "" Then Exit For
            rvtPlinthes.Items.Add(elt)
        Next
        elt = ""


        SubMurs.Items.Add(elt)
        For i = 1 To 50
            ' The same "mur" key names as the coatings section are read from a separate
            ' construction section and fill the substrate lists.
            elt = IniFile.GetCleDisto("construction mur", "mur" + i.ToString, "", ChemDisto)
            If elt = "" Then Exit For
            SubMurs.Items.Add(elt)
            ListeSubstrat.Items.Add(elt)
        Next
        elt = ""


        subPlafond.Items.Add(elt)
        For i = 1 To 50
            elt = IniFile.GetCleDisto("construction plafond", "plaf" + i.ToString, "", ChemDisto)
            If elt = "" Then Exit For
            subPlafond.Items.Add(elt)
            ListeSubstrat.Items.Add(elt)

        Next
        elt = ""


        ' Door constructions also feed subBatiporte, which, like rvtBatiPorte, has no leading
        ' blank.
        subPortes.Items.Add(elt)
        For i = 1 To 50
            elt = IniFile.GetCleDisto("construction porte", "p" + i.ToString, "", ChemDisto)
            If elt = "" Then Exit For
            subPortes.Items.Add(elt)
            subBatiporte.Items.Add(elt)
            ListeSubstrat.Items.Add(elt)
        Next
        elt = ""

        subFenetres.Items.Add(elt)
        For i = 1 To 50
            elt = IniFile.GetCleDisto("construction ouvrant fen", "of" + i.ToString, "", ChemDisto)
            If elt = "" Then Exit For
            subFenetres.Items.Add(elt)
            subDormFenetres.Items.Add(elt)
            subVolets.Items.Add(elt)
        Next
        elt = ""

        subPlinthes.Items.Add(elt)
        For i = 1 To 50
            elt = IniFile.GetCleDisto("construction plinthe", "pl" + i.ToString, "", ChemDisto)
            If elt = "" Then Exit For
            subPlinthes.Items.Add(elt)

        Next
        elt = ""

        ' All nine observation lists start with the same blank entry.
        raisMurs.Items.Add(elt)
        raisPortes.Items.Add(elt)
        raisBatiPorte.Items.Add(elt)
        raisFenetres.Items.Add(elt)
        raisDormFenetres.Items.Add(elt)
        raisVolets.Items.Add(elt)
        raisPlafonds.Items.Add(elt)
        raisPlinthes.Items.Add(elt)
        raisAutres.Items.Add(elt)
        For i = 1 To 50
            elt = IniFile.GetCleDisto("observations", "obs" + i.ToString, "", ChemDisto)
            ' Unlike the loops above, an empty key is skipped rather than ending the loop. With
            ' obs1 and obs3 set and obs2 empty, both obs1 and obs3 are added. All 50 keys are
            ' always tried.
            If elt = "" Then Continue For
            raisMurs.Items.Add(elt)
            raisPortes.Items.Add(elt)
            raisBatiPorte.Items.Add(elt)
            raisFenetres.Items.Add(elt)
            raisVolets.Items.Add(elt)
            raisDormFenetres.Items.Add(elt)
            raisPlafonds.Items.Add(elt)
            raisPlinthes.Items.Add(elt)
            raisAutres.Items.Add(elt)
        Next

        Me.ResumeLayout()


    End Sub
    ''' <summary>
    ''' Rebuilds the lists from two XML files. The diagnostic database under RepDataBase supplies
    ''' the observation texts. The unit database at fileXmlDataBaseUnit supplies locations,
    ''' elements, coatings and substrates. Only text in CurrentLang is kept. If the first file fails
    ''' to load, the method returns before anything is cleared. If the second fails, it returns
    ''' after the observation lists are refilled but before the unit-based lists are filled.
    ''' </summary>
    Private Sub repriseDatabaseXml()
        Dim elt As String = ""
        Dim doc As New XmlDocument
        Dim noeudIntermediaire As XmlNode
        Dim noeudRecepteur As XmlNode
        Dim noeudImage As XmlNode
        Dim elementTrouve, titreTrouve As Boolean
        Dim titreAssocie As String = ""

        ' The busy cursor is set back to the default on each exit path.
        Cursor.Current = Cursors.WaitCursor

        Try
            doc.Load(My.Application.Info.DirectoryPath + "\" + RepDataBase + "\database_diagnostic.xml")
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        ' Only ComboBoxes that are direct children of TabPage1 are cleared here; combos inside
        ' nested containers are not visited by this loop.
        For Each ctrl As Control In TabPage1.Controls
            If TypeOf ctrl Is ComboBox Then
                Dim cb As ComboBox = ctrl
                cb.Items.Clear()
                cb.Refresh()
            End If
        Next

        listeNiveaux.Items.Clear()
        listeNiveaux.Refresh()

        raisAutres.Items.Clear()
        raisAutres.Refresh()

        listeLocalisations.Items.Clear()
        listeLocalisations.Refresh()

        ' repriseLocalisations runs right after listeLocalisations is emptied, before the unit
        ' database adds its titles to the same list.
        repriseLocalisations()

        ' Levels come from FichiniListes here, not from the XML, and reading stops at the first
        ' empty key.
        for i as Integer = 1 to 50
            elt = IniFile.GetCle(FichiniListes, "etages", "etage"+ i.ToString,"", "")
            If elt = "" Then Exit For
            listeNiveaux.Items.Add(elt)
        Next i

        ' Each child of non_mesure holds its texts per language. Every grandchild whose lang
        ' attribute matches CurrentLang is copied into all nine observation lists, after a shared
        ' blank first entry.
        noeudIntermediaire = doc.SelectSingleNode("//database_diagnostic/non_mesure")
        elt = ""
        raisAutres.Items.Add(elt)
        raisBatiPorte.Items.Add(elt)
        raisDormFenetres.Items.Add(elt)
        raisFenetres.Items.Add(elt)
        raisVolets.Items.Add(elt)
        raisMurs.Items.Add(elt)
        raisPlafonds.Items.Add(elt)
        raisPlinthes.Items.Add(elt)
        raisPortes.Items.Add(elt)
        For Each noeudRecepteur In noeudIntermediaire.ChildNodes
            elt = ""
            For Each noeudImage In noeudRecepteur.ChildNodes
                ' If more than one grandchild of a node matches the language, each one is added.
                If noeudImage.Attributes("lang").Value = CurrentLang.ToString Then
                    elt = noeudImage.InnerText
                    raisAutres.Items.Add(elt)
                    raisBatiPorte.Items.Add(elt)
                    raisDormFenetres.Items.Add(elt)
                    raisFenetres.Items.Add(elt)
                    raisVolets.Items.Add(elt)
                    raisMurs.Items.Add(elt)
                    raisPlafonds.Items.Add(elt)
                    raisPlinthes.Items.Add(elt)
                    raisPortes.Items.Add(elt)
                End If
            Next
        Next


        Try
            doc.Load(fileXmlDataBaseUnit)

        Catch ex As Exception
            Me.ResumeLayout()
            Cursor.Current = Cursors.Default
            MessageBox.Show(Resources.GetString("id070").ToString + " " + fileXmlDataBaseUnit, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        ' Inside each location node, the image and title children may come in either order. The
        ' flags record which ones have been seen, and the title is added once both are present and
        ' the title is not empty. Only the title reaches the list; the image name read into elt is
        ' not used. Example: with children image, title(fr), title(en) and CurrentLang fr, the
        ' French title is added once and the English one fails the language test.
        noeudIntermediaire = doc.SelectSingleNode("//database_unit/locaux")
        For Each noeudRecepteur In noeudIntermediaire.ChildNodes
            elt = ""
            elementTrouve = False

            titreAssocie = ""
            titreTrouve = False
            For Each noeudImage In noeudRecepteur.ChildNodes
                If noeudImage.Name = "image" Then
                    elt = noeudImage.InnerText
                    elementTrouve = True

                Else
                    ' AndAlso short-circuits, so the lang attribute is read only for title
                    ' children. Each title child must carry a lang attribute, or the loop throws.
                    If noeudImage.Name = "title" AndAlso noeudImage.Attributes("lang").Value = CurrentLang.ToString Then
                        titreAssocie = noeudImage.InnerText
                        titreTrouve = True
                    End If
                End If
                ' Both flags are reset after an add, so a second image with a matching title in
                ' the same node would add a second entry.
                If elementTrouve And titreTrouve And titreAssocie <> "" Then
                    listeLocalisations.Items.Add(titreAssocie)
                    elementTrouve = False
                    titreTrouve = False
                End If
            Next
        Next

        ' Elements follow the same image-plus-title rule as locations and fill only ListeElement.
        ListeElement.Items.Clear()
        ListeElement.Refresh()
        noeudIntermediaire = doc.SelectSingleNode("//database_unit/elements")
        For Each noeudRecepteur In noeudIntermediaire.ChildNodes
            elt = ""
            elementTrouve = False

            titreAssocie = ""
            titreTrouve = False
            For Each noeudImage In noeudRecepteur.ChildNodes
                If noeudImage.Name = "image" Then
                    elt = noeudImage.InnerText
                    elementTrouve = True
                Else
                    If noeudImage.Name = "title" AndAlso noeudImage.Attributes("lang").Value = CurrentLang.ToString Then
                        titreAssocie = noeudImage.InnerText
                        titreTrouve = True
                    End If
                End If
                    If elementTrouve And titreTrouve And titreAssocie <> "" Then
                        ListeElement.Items.Add(titreAssocie)
                        elementTrouve = False
                        titreTrouve = False
                    End If

            Next
        Next

        ' A coating that passes the same rule is added to ListeRevet and to each of the eight
        ' per-part rvt lists.
        ListeRevet.Items.Clear()
        ListeRevet.Refresh()
        noeudIntermediaire = doc.SelectSingleNode("//database_unit/revetements")
        For Each noeudRecepteur In noeudIntermediaire.ChildNodes
            elt = ""
            elementTrouve = False

            titreAssocie = ""
            titreTrouve = False
            For Each noeudImage In noeudRecepteur.ChildNodes
                If noeudImage.Name = "image" Then
                    elt = noeudImage.InnerText
                    elementTrouve = True
                Else
                    If noeudImage.Name = "title" AndAlso noeudImage.Attributes("lang").Value = CurrentLang.ToString Then
                        titreAssocie = noeudImage.InnerText
                        titreTrouve = True
                    End If
                End If
                If elementTrouve And titreTrouve And titreAssocie <> "" Then
                    ListeRevet.Items.Add(titreAssocie)

                    rvtBatiPorte.Items.Add(titreAssocie)
                    rvtDormFenetres.Items.Add(titreAssocie)
                    rvtFenetres.Items.Add(titreAssocie)
                    rvtVolets.Items.Add(titreAssocie)
                    rvtMurs.Items.Add(titreAssocie)
                    rvtPlafond.Items.Add(titreAssocie)
                    rvtPlinthes.Items.Add(titreAssocie)
                    rvtPortes.Items.Add(titreAssocie)

                    elementTrouve = False
                    titreTrouve = False

                End If
            Next
        Next

        ' Substrates are spread the same way over ListeSubstrat and the eight per-part sub lists.
        ListeSubstrat.Items.Clear()
        ListeSubstrat.Refresh()
        noeudIntermediaire = doc.SelectSingleNode("//database_unit/substrats")
        For Each noeudRecepteur In noeudIntermediaire.ChildNodes
            elt = ""
            elementTrouve = False

            titreAssocie = ""
            titreTrouve = False
            For Each noeudImage In noeudRecepteur.ChildNodes
                If noeudImage.Name = "image" Then
                    elt = noeudImage.InnerText
                    elementTrouve = True
                Else
                    If noeudImage.Name = "title" AndAlso noeudImage.Attributes("lang").Value = CurrentLang.ToString Then
                        titreAssocie = noeudImage.InnerText
                        titreTrouve = True
                    End If
                End If
                If elementTrouve And titreTrouve And titreAssocie <> "" Then
                    ListeSubstrat.Items.Add(titreAssocie)

                    subBatiporte.Items.Add(titreAssocie)
                    subDormFenetres.Items.Add(titreAssocie)
                    subFenetres.Items.Add(titreAssocie)
                    subVolets.Items.Add(titreAssocie)
                    SubMurs.Items.Add(titreAssocie)
                    subPlafond.Items.Add(titreAssocie)

                    subPortes.Items.Add(titreAssocie)
                    subPlinthes.Items.Add(titreAssocie)


                    elementTrouve = False
                    titreTrouve = False
                End If
            Next
        Next


        Cursor.Current = Cursors.Default
        Me.ResumeLayout()
    End Sub
#End Region

#Region "Functions"

    ''' <summary>
    ''' Adds a measured element to tableMesuresDt. It first checks that an element and a location
    ''' are chosen. Then it works out the room order number and a new element number, and builds one
    ''' or two rows. The caller runs numeroteMesuresDt afterwards.
    ''' </summary>
    Private Sub ajouteEltAuxMesures()

        Dim image As String = String.Empty
        Dim elemImage As String = String.Empty
        Dim substratImage As String
        Dim idUd As String
        Dim valeur As String
        Dim nouvelleLocalisation As String
        Dim compteur As Integer
        Dim niveauSelection As String
        Dim localisation As String
        Dim numPiece As Integer

        ' Each failed check shows a message and marks the empty control through ErrorProvider1
        ' before returning, so no row is added.
        If ElementTxt.Text = "" Then
            MessageBox.Show(Resources.GetString("id072").ToString, NomApp, MessageBoxButtons.OK)
            ErrorProvider1.SetError(ElementTxt, Resources.GetString("id074").ToString)
            Exit Sub
        End If

        If listeLocalisations.Text = "" Then
            MessageBox.Show(Resources.GetString("id073").ToString, NomApp, MessageBoxButtons.OK)
            ErrorProvider1.SetError(listeLocalisations, Resources.GetString("id074").ToString)
            Exit Sub
        End If
        niveauSelection = listeNiveaux.Text.Trim

        ' With level N1 and location Hall, the key is "N1;Hall"; with no level, it is just "Hall".
        ' VerifieListBoxLocaux and retrouveNumeroPiece both receive this combined key.
        If niveauSelection <> "" Then
            nouvelleLocalisation = niveauSelection + ";" + listeLocalisations.Text
        Else
            nouvelleLocalisation = listeLocalisations.Text
        End If
        VerifieListBoxLocaux(nouvelleLocalisation)

        ' retrouveNumeroPiece gives -1 when the combined key is not found. The room then takes the
        ' number after the current highest, so a highest of 4 gives 5, stored as "005" in
        ' OrdrePiece.
        numPiece = retrouveNumeroPiece(nouvelleLocalisation)
        If numPiece = -1 Then
            numPiece = valMaxNumLocal()+1
        End If

        localisation = zoneTxt.Text
        idUd = ElementTxt.Text
        substratImage = substratTxt.Text

        valeur = revtTxt.Text
        ' An empty coating is stored as the id163 resource text.
        If valeur = "" Then
            valeur = Resources.GetString("id163").ToString
        End If

        image = ""
        elemImage = ""
        ' When the "not measured" box is ticked, the status holds the id162 text and the
        ' observation takes raisAutres' text. Otherwise both stay empty.
        If cbAutresNM.Checked Then
            image = Resources.GetString("id162").ToString
            elemImage = raisAutres.Text
        End If


        ' NumUd is form-level state. The new element number is one above the current highest, so
        ' 11 becomes 12, stored as "0012" in numUd.
        NumUd = valMaxNumUd() + 1
        ' Each element gives two measurement rows, with mes123 set to 1 and 2. When the "not
        ' measured" box is ticked, the status holds the id162 text and only the first row is
        ' added.
        ' -1 adds at the end; otherwise both rows go in at the selected row, the second after the first.
        Dim ligneSel As Integer = -1
        If Not CheckBoxAjouteEnFin.Checked AndAlso dgvMesuresDT.CurrentCell IsNot Nothing Then ligneSel = dgvMesuresDT.CurrentCell.RowIndex
        For compteur = 1 To 2


            If image = Resources.GetString("id162").ToString And compteur > 1 Then
                Continue For
            End If
            Dim dr As DataRow = tableMesuresDt.NewRow()
            ' num and numMes start at "0". niveau holds the level alone, while Localisation holds
            ' the room text without it.
            dr("num") = "0"
            dr("numMes") = "0"
            dr("numUd") = NumUd.ToString("0000")
            dr("Localisation") = listeLocalisations.Text
            dr("niveau")= niveauSelection
            dr("zone") = localisation
            dr("élément") = idUd
            dr("substrat") = substratImage
            dr("Revêtement") = valeur
            dr("Teneur") = "0"
            dr("Etat") = Resources.GetString("id170").ToString
            dr("dégradation") = ""
            dr("pctDeg") = "0"
            dr("Précision") = "0"
            dr("Origine") = ""
            dr("Hauteur") = ""
            dr("Statut") = image
            dr("observations") = elemImage
            ' Date holds today's short date formatted with CurrentCultureInfo, so its text depends
            ' on that culture.
            dr("Date") = Now.Date.ToString("d", CurrentCultureInfo)
            dr("UdPos") = ""

            dr("nomUdComplet") = ""

            dr("mes123") = compteur
            dr("nomUd") = ""

            dr("OrdrePieceEtMesure") = ""

            dr("OrdrePiece") = numPiece.ToString("000")

            ' With ligneSel 7, the two rows go to indexes 7 and 8 of the table's row collection.
            If ligneSel < 0 Then
                tableMesuresDt.Rows.Add(dr)
            Else
                'ajout d'une nouvelle UD juste après celle sélectionnée
                tableMesuresDt.Rows.InsertAt(dr, ligneSel + compteur - 1)
            End If
        Next

        ' Scrolling follows CheckBoxAjouteEnFin, the same box used above.
        If CheckBoxAjouteEnFin.Checked Then
            ' The grid scrolls to its last row so that rows added at the end come into view.
            dgvMesuresDT.FirstDisplayedScrollingRowIndex = dgvMesuresDT.RowCount - 1
        End If
        ' The count shown uses only visible grid rows.
        nbUds.Text = dgvMesuresDT.Rows.GetRowCount(DataGridViewElementStates.Visible).ToString() + " " + Resources.GetString("id022").ToString
    End Sub
    ''' <summary>
    ''' Adds one row directly to dgvUds, with thumbnail images for location, element, substrate and
    ''' coating. It reuses the same checks as ajouteEltAuxMesures. It then looks up each image name
    ''' in the unit XML through renvoiImageAssocie, loads and resizes the files found, and places
    ''' the row at the end or at the selected row.
    ''' </summary>
    Private Sub ajouteEltAuxUds()

        Dim image As String = String.Empty
        Dim elemImage As String = String.Empty
        Dim substratImage As String
        Dim revtImage As String
        Dim idUd As String
        Dim nouvelleLocalisation As String
        Dim niveauSelection As String
        Dim localisation As String
        Dim imageLocal As String = ""
        Dim imageElt As String = ""
        Dim imageSub As String = ""
        Dim imageRevet As String = ""

        If ElementTxt.Text = "" Then
            MessageBox.Show(Resources.GetString("id072").ToString, NomApp, MessageBoxButtons.OK)
            ErrorProvider1.SetError(ElementTxt, Resources.GetString("id074").ToString)
            Exit Sub
        End If

        If listeLocalisations.Text = "" Then
            MessageBox.Show(Resources.GetString("id073").ToString, NomApp, MessageBoxButtons.OK)
            ErrorProvider1.SetError(listeLocalisations, Resources.GetString("id074").ToString)
            Exit Sub
        End If

        Dim couleurDeFond As SolidBrush
        ' The four image cells get a blue background when CurrentAnalyseur is 0, and white for any
        ' other value.
        If CurrentAnalyseur = 0 Then
            couleurDeFond = New SolidBrush(Color.FromArgb(30, 107, 176))
        Else
            couleurDeFond = New SolidBrush(Color.White)
        End If

        Dim doc As New XmlDocument
        Try
            doc.Load(fileXmlDataBaseUnit)
        Catch ex As Exception
            ' The brush is disposed on this early exit, as well as after its color has been copied
            ' into the cells below.
            couleurDeFond.Dispose()
            MessageBox.Show(Resources.GetString("id075").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        nouvelleLocalisation = "" 
        niveauSelection = listeNiveaux.Text.Trim
        If niveauSelection <> "" Then
            ' The level and separator are kept apart here, so the full "level;location" text is
            ' built once for VerifieListBoxLocaux and again for the grid cell.
            nouvelleLocalisation = niveauSelection + ";"
        End If
        VerifieListBoxLocaux(nouvelleLocalisation + listeLocalisations.Text)


        localisation = zoneTxt.Text
        idUd = ElementTxt.Text
        substratImage = substratTxt.Text

        revtImage = revtTxt.Text

        ' Each lookup matches a field's visible text against one section of the unit database. The
        ' returned name is used as a file name inside that section's folder under RepDataBase.
        imageLocal = renvoiImageAssocie(doc, listeLocalisations.Text, typeElement.locaux)
        imageElt = renvoiImageAssocie(doc, idUd, typeElement.elements)
        imageSub = renvoiImageAssocie(doc, substratImage, typeElement.substrats)
        imageRevet = renvoiImageAssocie(doc, revtImage, typeElement.revetements)


        Dim revetementBrut = revtTxt.Text
        ' An empty coating shows the id163 text and always uses Brut.png as its image, replacing
        ' whatever the lookup returned.
        If revetementBrut = "" Then
            revetementBrut = Resources.GetString("id163").ToString
            imageRevet = "Brut.png"
        End If

        Dim bmpLocal As Bitmap = Nothing
        Dim bmpElt As Bitmap = Nothing
        Dim bmpSub As Bitmap = Nothing
        Dim bmpRvt As Bitmap = Nothing

        ' A bitmap is loaded only for a non-empty name; otherwise the cell gets Nothing. The path
        ' is the application folder, then RepDataBase, then the section folder, then the name.
        If imageLocal <> "" Then
            bmpLocal = ImageResize(New Bitmap(My.Application.Info.DirectoryPath + "\" + RepDataBase + "\" + RepLocaux + "\" + imageLocal))
        End If


        If imageElt <> "" Then
            bmpElt = ImageResize(New Bitmap(My.Application.Info.DirectoryPath + "\" + RepDataBase + "\" + RepElements + "\" + imageElt))
        End If

        If imageSub <> "" Then
            bmpSub = ImageResize(New Bitmap(My.Application.Info.DirectoryPath + "\" + RepDataBase + "\" + RepSubstrats + "\" + imageSub))
        End If

        If imageRevet <> "" Then
            bmpRvt = ImageResize(New Bitmap(My.Application.Info.DirectoryPath + "\" + RepDataBase + "\" + RepRevetements + "\" + imageRevet))
        End If

        image = ""
        elemImage = ""
        ' The status is set only when the box is ticked. The observation always takes raisAutres'
        ' current text, unlike in the measurement path.
        If cbAutresNM.Checked Then
            image = Resources.GetString("id162").ToString
        End If
        elemImage = raisAutres.Text

        Dim newRow As New DataGridViewRow()
        ' The values follow the grid's column order: an unchecked box; image and text pairs for
        ' location, element (with zone after its text), substrate and coating; the acquisition
        ' icon; two empty cells; status; and observation. Adding or moving a dgvUds column
        ' requires this list to change to match.
        newRow.CreateCells(dgvUds, _
                                False, _
                                 bmpLocal, _
                                nouvelleLocalisation + listeLocalisations.Text, _
                                 bmpElt, _
                               idUd, _
                                localisation, _
                                 bmpSub, _
                               substratImage, _
                                 bmpRvt, _
                               revetementBrut, _
                               My.Resources._20_acquisition, _
                                "", _
                                "", _
                                image, _
                                elemImage)
        ' Color is a value type, so the cells keep it after the brush is disposed.
        newRow.Cells(ColImgLocal).Style.BackColor = couleurDeFond.Color
        newRow.Cells(colImgElt).Style.BackColor = couleurDeFond.Color
        newRow.Cells(colImgSub).Style.BackColor = couleurDeFond.Color
        newRow.Cells(colImgRvt).Style.BackColor = couleurDeFond.Color
        couleurDeFond.Dispose()

        ' Each tooltip shows the image file name used for that cell, and is empty when there is
        ' none.
        newRow.Cells(ColImgLocal).ToolTipText = imageLocal
        newRow.Cells(colImgElt).ToolTipText = imageElt
        newRow.Cells(colImgSub).ToolTipText = imageSub
        newRow.Cells(colImgRvt).ToolTipText = imageRevet

        ' The row goes to the end when the box is ticked or nothing is selected. Otherwise
        ' InsertRange puts it at the selected row's index.
        If CheckBoxAjouteEltEnFin.Checked OrElse dgvUds.CurrentCell Is Nothing Then
            dgvUds.Rows.Add(newRow)
        Else
            'ajout d'une nouvelle UD juste après celle sélectionnée
            Dim ligneSel As Integer = dgvUds.CurrentCell.RowIndex
            dgvUds.Rows.InsertRange(ligneSel, newRow)

        End If

        If CheckBoxAjouteEltEnFin.Checked Then
            dgvUds.FirstDisplayedScrollingRowIndex = dgvUds.RowCount - 1

        End If

        newRow = Nothing
        ' The grid and label read here belong to NewFrmUd, not to this form's own dgvUds. The text
        ' is the total row count, hidden rows included.
        NewFrmUd.nbUds.Text = NewFrmUd.dgvUds.Rows.Count & " " & Resources.GetString("id106").ToString
    End Sub

    ''' <summary>
    ''' The element button picks the path from MesuresAvecDisto. Only the measurement path renumbers
    ''' afterwards, through numeroteMesuresDt. Unlike the room button, this handler does not clear
    ''' ErrorProvider1 first.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles ButtonAjouteElementListe.Click
        If MesuresAvecDisto = False Then
            ajouteEltAuxUds()
        Else
            ajouteEltAuxMesures()
            numeroteMesuresDt()
        End If
    End Sub

    ''' <summary>
    ''' Clears earlier error marks first. In grid mode, traiterOuvertureAvecLesMurs chooses between
    ''' the two room-adding routines.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles ButtonAjoutePieceListe.Click
        ErrorProvider1.Clear()

        If MesuresAvecDisto = False Then
            If (traiterOuvertureAvecLesMurs.Checked) Then
                ajouteAuDgvUd2()
            Else
                ajouteAuDgvUd()
            End If
        Else
            ajouteAuDgvMesures()
            numeroteMesuresDt()
        End If
    End Sub

    ''' <summary>
    ''' Handling DataError, even with an empty body, stops the DataGridView from showing its default
    ''' error dialog when a cell value cannot be displayed or stored.
    ''' </summary>
    Private Sub dgvUds_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvUds.DataError

    End Sub

#End Region


End Class
