' Loads one inspection folder into the measurement form and exports grid contents to
' semicolon-separated CSV files. The reading routine gets an XML file, either the folder's XML
' directly or a decrypted copy of its .fex file, and parses it through dossierUDs2023.fonctions.
' It reads two header fields from the raw XML, fills labels, checkboxes, the list of unvisited
' rooms and the measurement grid, and then deletes the decrypted copy. The two CSV routines walk a
' DataGridView column by column, skip display-only columns and turn the trailing semicolon of each
' line into a newline. All routines work on shared module-level forms and settings such as
' NewFrmMesures, ChemDossiers and XmlDirect.
Imports System.Globalization

Partial Module Module1





    ' Gestion programme
    ''' <summary>
    ''' Fills frmMesures from one inspection folder. Holding Ctrl keeps the decrypted XML on disk.
    ''' </summary>
    Public Sub LectureDesMesuresDuDossier(nomDossier As String, keyCtlPressed As Boolean)


        ' The reader is built with MdpAcces and released by setting ModFenx to Nothing, both on
        ' the failure path and at the normal end.
        Dim ModFenx As New dossierUDs2023.fonctions(MdpAcces)
        ' Clearing first keeps a second load from appending to the previous folder's unvisited
        ' rooms.
        NewFrmMesures.lvLocauxNV.Items.Clear()
        Cursor.Current = Cursors.WaitCursor

        Dim nomFichier As String

        'décrypter le dossier fex :
        If XmlDirect = True Then
            nomFichier = nomDossier & ".xml"
        Else
            ' DecrypteFichier gets the full .fex path, and its result is used as a name relative
            ' to ChemDossiers, like the direct-mode name, because both are later joined with
            ' ChemDossiers for loading and deleting.
            nomFichier = DecrypteFichier(ChemDossiers & "\" & nomDossier & ".fex", ".xml")
        End If

        Dim dossier As dossierUDs2023.fonctions.dossier
        Try
            dossier = ModFenx.readFile(nomFichier, ChemDossiers)
        Catch ex As Exception

            ' On a read failure the grid and labels keep their previous content, only the room
            ' list has been cleared, and the decrypted copy is removed unless in direct mode or
            ' Ctrl is held.
            MessageBox.Show(".readFile (" & ex.Message & ")", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            ModFenx = Nothing
            If XmlDirect = False And keyCtlPressed = False AndAlso My.Computer.FileSystem.FileExists(ChemDossiers & "\" & nomFichier) Then My.Computer.FileSystem.DeleteFile(ChemDossiers & "\" & nomFichier)
            Exit Sub
        End Try
        ' Serial number and device type come from the raw XML, not from the parsed object. Any
        ' error here, such as a missing Informations node, is swallowed and leaves those two
        ' labels unchanged.
        Dim doc As New Xml.XmlDocument()
        Try
            doc.Load(ChemDossiers & "\" & nomFichier)
            Dim xnInformations As Xml.XmlNode = doc.SelectSingleNode("//Dossier/Informations")
            For Each xnVisit As Xml.XmlNode In xnInformations.ChildNodes
                If xnVisit.Name = "NumeroSerie" Then
                    NewFrmMesures.NumserieAnalyseur.Text = String.Format(Resources.GetString("id196").ToString, xnVisit.InnerText)
                ElseIf xnVisit.Name = "Appareil" Then
                    NewFrmMesures.typeFenx.Text = xnVisit.InnerText
                End If

            Next
        Catch ex As Exception

        End Try


        NewFrmMesures.nomDossierLu.Text = nomDossier
        NewFrmMesures.Datedossier.Text = dossier.date.ToShortDateString
        NewFrmMesures.localisation.Text = dossier.localisation.ToString

        ' The grid must be unbound before Rows.Clear, since a DataGridView refuses to clear the
        ' rows of a bound grid.
        NewFrmMesures.dgvMesures.DataSource = Nothing
        NewFrmMesures.dgvMesures.Rows.Clear()
        ' Each checkbox is set both ways so a flag from the previously loaded folder does not
        ' persist.
        If dossier.degradation.effondrement = True Then NewFrmMesures.risqueEffondrement.Checked = True Else NewFrmMesures.risqueEffondrement.Checked = False
        If dossier.degradation.humidite = True Then NewFrmMesures.risqueHumidite.Checked = True Else NewFrmMesures.risqueHumidite.Checked = False
        If dossier.degradation.coulures = True Then NewFrmMesures.risqueRuissellement.Checked = True Else NewFrmMesures.risqueRuissellement.Checked = False

        ' img is shared by every row: correctness rows keep this blank image, unmeasured units
        ' reset it, and each measurement sets it in the Select below.
        Dim img As Bitmap = My.Resources.blank20
        Dim ligneStatut As String = ""

        For i As Integer = 0 To dossier.lnv.Count - 1
            NewFrmMesures.lvLocauxNV.Items.Add(dossier.lnv(i).libelle).SubItems.Add(dossier.lnv(i).raison)
        Next

        ' The +1 keeps Maximum above zero when the folder has no units; Value then rises once per
        ' unit.
        NewFrmMesures.ProgressBar1.Maximum = dossier.ud.Count + 1
        NewFrmMesures.ProgressBar1.Minimum = 0
        NewFrmMesures.ProgressBar1.Value = 0
        NewFrmMesures.ProgressBar1.Visible = True
        NewFrmMesures.ProgressBar1.ResumeLayout()

        Dim nbMesures As Integer = 0
        Dim plural As String = ""

        ' The suffix "s" is added to the resource word only when the count exceeds one, e.g. 1
        ' unit gives "1 word" and 3 units give "3 words".
        If dossier.ud.Count > 1 Then plural = "s"
        NewFrmMesures.nbUds.Visible = False
        NewFrmMesures.nbUds.Text = dossier.ud.Count & " " & Resources.GetString("id106").ToString & plural

        ' Measures are summed over every unit regardless of its status, e.g. units with 2 and 3
        ' measures give "5" plus the plural word.
        For i As Integer = 0 To dossier.ud.Count - 1
            nbMesures += dossier.ud(i).mesures.Count
        Next

        If nbMesures > 1 Then plural = "s" Else plural = ""
        NewFrmMesures.nbMesures.Text = nbMesures & " " & Resources.GetString("id022").ToString & plural

        '##########################################################################################################
        'justesse
        '##########################################################################################################

        For i As Integer = 0 To dossier.justesse.Count - 1

            ' One row per correctness check, placed before all unit rows. A null spectrum or live
            ' time becomes an empty string so the cell shows empty text.
            Dim spectre As String = ""

            spectre = dossier.justesse(i).spectre
            If spectre Is Nothing Then spectre = ""
            Dim Livetime As String = ""

            Livetime = dossier.justesse(i).livetime
            If Livetime Is Nothing Then Livetime = ""

            Dim row As New DataGridViewRow

            ' Values follow grid column order, 25 per row as in the measurement rows. The prefixed
            ' status lands in the seventh position, the column that measurement rows use for
            ' element. Numbers use F2, e.g. 1.234 shows as 1.23 with the current culture's decimal
            ' separator.
            row.CreateCells(NewFrmMesures.dgvMesures, My.Resources.v2_20_supp, dossier.justesse(i).idNap.ToString _
                            , "", "", "", "", Resources.GetString("id124").ToString & dossier.justesse(i).statut, "", "", "" _
                            , "", "", img, dossier.justesse(i).concentration.ToString("F2"), dossier.justesse(i).sigma.ToString("F2"), "", "", "" _
                            , dossier.justesse(i).date.ToString("g", CurrentCultureInfo), spectre, dossier.justesse(i).evchannel.ToString, dossier.justesse(i).offset.ToString _
                            , Livetime, dossier.justesse(i).valeurRaieL.ToString("F2"), dossier.justesse(i).valeurRaieK.ToString("F2"))

            NewFrmMesures.dgvMesures.Rows.Add(row)


        Next


        '##########################################################################################################
        'mesures
        '##########################################################################################################

        For i1 As Integer = 0 To dossier.ud.Count - 1

            Dim local As String = dossier.ud(i1).local
            Dim zone As String = dossier.ud(i1).zone
            Dim element As String = dossier.ud(i1).element
            Dim substrat As String = dossier.ud(i1).substrat
            Dim revetement As String = dossier.ud(i1).revetement

            ' Progress advances once per unit, not per measure.
            NewFrmMesures.ProgressBar1.Value += 1
            ' The status is lower-cased before comparison, so any casing of "non mesurée" matches.
            ' Such a unit gives a single "NM" row with its observation, even if it holds measures.
            If dossier.ud(i1).statut.ToLower = "non mesurée" Then
                Dim row As New DataGridViewRow
                img = My.Resources.blank20

                row.CreateCells(NewFrmMesures.dgvMesures, My.Resources.v2_20_supp, "NM", dossier.ud(i1).id.ToString, local, "", zone, element, substrat, revetement _
                                , "", "", "", img, "", "", "", "", dossier.ud(i1).observation, "", "", "", "", "", "")

                NewFrmMesures.dgvMesures.Rows.Add(row)


            Else
                Dim ERROR_MESURE As Boolean = False
                ' One row per measure; a unit with another status and no measures adds no row.
                For i2 As Integer = 0 To dossier.ud(i1).mesures.Count - 1
                    Dim spectre As String = ""
                    ' Reset for each measure so one error result does not mask values of the next.
                    ERROR_MESURE = False
                    spectre = dossier.ud(i1).mesures(i2).spectre
                    If spectre Is Nothing Then spectre = ""
                    Dim Livetime As String = ""
                    Livetime = dossier.ud(i1).mesures(i2).livetime
                    If Livetime Is Nothing Then Livetime = ""
                    ligneStatut = dossier.ud(i1).mesures(i2).resultat
                    ' Only Positive, Négative and Indéterminée keep ERROR_MESURE False and show
                    ' numeric values. Every other result, including ACCURACY_OK and any unknown
                    ' value labelled BLANK, shows "---" for concentration, sigma and both line
                    ' values.
                    Select Case ligneStatut
                        Case "Positive"
                            img = My.Resources.close20
                            ligneStatut = Resources.GetString("id019").ToString
                        Case "Négative"
                            img = My.Resources.check20
                            ligneStatut = Resources.GetString("id020").ToString
                        Case "Indéterminée"
                            img = My.Resources.indetermine20
                            ligneStatut = Resources.GetString("id021").ToString
                        Case "INSUFFICIENT_ACQTIME"
                            img = My.Resources.accuErr
                            ligneStatut = "INSUFFICIENT_ACQTIME"
                            ERROR_MESURE = True
                        Case "COMPTON_ERROR"
                            img = My.Resources.accuErr
                            ligneStatut = "COMPTON_ERROR"
                            ERROR_MESURE = True
                        Case "ACCURACY_ERROR"
                            img = My.Resources.accuErr
                            ligneStatut = "ACCURACY_ERROR"
                            ERROR_MESURE = True
                        Case "ACCURACY_OK"
                            img = My.Resources.AccuOK
                            ligneStatut = "ACCURACY_OK"
                            ERROR_MESURE = True
                        Case Else
                            img = My.Resources.blank20
                            ligneStatut = "BLANK"
                            ERROR_MESURE = True
                    End Select
                    Dim row As New DataGridViewRow
                    ' Nature of degradation and localisation pass through Traduit, while the
                    ' observation comes from the unit, so every measure of a unit repeats the same
                    ' observation.
                    row.CreateCells(NewFrmMesures.dgvMesures, My.Resources.v2_20_supp, dossier.ud(i1).mesures(i2).idNap.ToString, dossier.ud(i1).id.ToString, local, "", zone, element, substrat, revetement _
                                    , Traduit(dossier.ud(i1).mesures(i2).naturedegradation), dossier.ud(i1).mesures(i2).etatConservation, "", img, If(ERROR_MESURE = False, dossier.ud(i1).mesures(i2).concentration.ToString("F2"), "---") _
                                    , If(ERROR_MESURE = False, dossier.ud(i1).mesures(i2).sigma.ToString("F2"), "---"), "", Traduit(dossier.ud(i1).mesures(i2).localisation), dossier.ud(i1).observation, dossier.ud(i1).mesures(i2).date.ToString("g", CurrentCultureInfo) _
                                    , spectre, dossier.ud(i1).mesures(i2).evchannel.ToString, dossier.ud(i1).mesures(i2).offset.ToString _
                                    , Livetime, If(ERROR_MESURE = False, dossier.ud(i1).mesures(i2).valeurRaieL.ToString("F2"), "---"), If(ERROR_MESURE = False, dossier.ud(i1).mesures(i2).valeurRaieK.ToString("F2"), "---"))

                    NewFrmMesures.dgvMesures.Rows.Add(row)
                    ' The tooltip is looked up by the column name "Résultat" after the row is
                    ' added, and holds the translated word for the three known results or the raw
                    ' code otherwise.
                    row.Cells.Item("Résultat").ToolTipText = ligneStatut


                Next

            End If

        Next

        ' The bar is shown only while rows are built.
        NewFrmMesures.ProgressBar1.Visible = False

        ModFenx = Nothing

        ' Only the decrypted copy is removed; in direct XML mode the file is the source and stays.
        ' Holding Ctrl keeps the copy. A read failure removes it in the Catch above.
        If XmlDirect = False And keyCtlPressed = False Then My.Computer.FileSystem.DeleteFile(ChemDossiers & "\" & nomFichier)

        ' The cursor is restored only here on success; the read-failure path restores it itself.
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' DrawToBitmap paints the control at its current size into a new bitmap that the caller owns.
    ''' </summary>
    Public Function TakeScreenShot(ByVal Control As Control) As Bitmap
        Dim Bitmap As New Bitmap(Control.Width, Control.Height)
        Control.DrawToBitmap(Bitmap, New Rectangle(0, 0, Control.Width, Control.Height))
        Return Bitmap
    End Function

    Public Sub enregistreMesuresPoussieresAuFormatCsv()
        ' An empty grid stops before the status text or cursor change, so nothing needs restoring.
        If frmMesuresPoussieres.dgvPoussieres.RowCount = 0 Then
            MessageBox.Show(Resources.GetString("id125").ToString, NomApp, MessageBoxButtons.OK)
            Exit Sub
        End If
        accueil.statusText.Text = Resources.GetString("id126").ToString
        Dim Directory As String = ChemDust
        ' EndEdit commits a cell still being edited so its value reaches the export.
        frmMesuresPoussieres.dgvPoussieres.EndEdit()

        Cursor.Current = Cursors.WaitCursor

        Try

            Dim sb As New Text.StringBuilder()
            Dim Colname As String
            ' Headers come from column Names, not header text, and the "delete" column is skipped
            ' both here and for the data so fields line up.
            For col As Integer = 0 To frmMesuresPoussieres.dgvPoussieres.ColumnCount - 1
                If frmMesuresPoussieres.dgvPoussieres.Columns(col).Name <> "delete" Then
                    Colname = frmMesuresPoussieres.dgvPoussieres.Columns(col).Name.ToString           ' Nom des colonnes
                    sb.Append(Colname + ";")                                                              ' Synthetise en une ligne
                End If
            Next
            ' With start index Length-1 and count 1 only the final character is replaced, e.g.
            ' "a;b;" becomes "a;b" plus a newline.
            sb.Replace(";", vbNewLine, sb.Length - 1, 1)                            ' Remplace séparateur ; par retour ligne
            For row As Integer = 0 To frmMesuresPoussieres.dgvPoussieres.RowCount - 1                                                           ' Pour chaque ligne 
                For col As Integer = 0 To frmMesuresPoussieres.dgvPoussieres.ColumnCount - 1
                    If frmMesuresPoussieres.dgvPoussieres.Columns(col).Name <> "delete" Then
                        ' Cell values are written as their ToString text without quoting.
                        sb.Append(frmMesuresPoussieres.dgvPoussieres.Rows(row).Cells(col).Value.ToString + ";")        ' Synthetise une ligne en ajoutant les cellules
                    End If
                Next
                sb.Replace(";", vbNewLine, sb.Length - 1, 1)                        ' Remplace les séparateurs par un vbnewline
            Next

            ' Slashes in the short date become dashes so the date fits in a file name; a second
            ' export on the same day overwrites the file because WriteAllText is called with
            ' append False.
            Dim newfilename As String = "Export_Poussières_" & Now.Date.ToString("d", CurrentCultureInfo).Replace("/", "-") & ".csv"
            My.Computer.FileSystem.WriteAllText(Directory & "\" & newfilename, sb.ToString, False)        ' Ecrire fichier
            If MessageBox.Show(Resources.GetString("id127").ToString & " " & Directory & "\" & newfilename & vbCrLf & Resources.GetString("id2010").ToString, NomApp, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Try
                    ' The path is wrapped in quotes so a folder with spaces reaches Excel as one
                    ' argument; a launch failure only shows its message.
                    Process.Start("EXCEL.EXE", """" & Directory & "\" & newfilename & """")
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            End If


        Catch ex As Exception
            ' Any failure while building or writing is reported, and the cursor and status text
            ' are reset after the Try either way.
            MessageBox.Show(Resources.GetString("id128").ToString & " : " & ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        Cursor.Current = Cursors.Default
        accueil.statusText.Text = ""
    End Sub

    Public Sub EnregistreUDsAvecValeursAuFormatCsv()
        ' Nothing happens when the UD form is not open.
        If Not NewFrmUd Is Nothing Then
            If NewFrmUd.dgvUds.Rows.Count = 0 Then
                MessageBox.Show(Resources.GetString("id211").ToString, NomApp, MessageBoxButtons.OK)
                Exit Sub
            End If
            accueil.statusText.Text = Resources.GetString("id126").ToString

            ' The target folder comes from the ini file, defaulting to a Dossiers folder beside
            ' the application.
            Dim Directory As String = IniFile.GetCle(FichiniPelteVo, "configuration", "chemin enregistrement dossiers", My.Application.Info.DirectoryPath & "\Dossiers", "")

            Cursor.Current = Cursors.WaitCursor

            Try

                Dim sb As New Text.StringBuilder()
                Dim Colname As String
                For col As Integer = 0 To NewFrmUd.dgvUds.ColumnCount - 1
                    Colname = NewFrmUd.dgvUds.Columns(col).Name.ToString           ' Nom des colonnes
                    ' The same column names are excluded for the header and the data, so each data
                    ' field stays under its header.
                    If Not Colname = "sel" And
                        Not Colname = "ImageLocal" And
                        Not Colname = "ImageElt" And
                        Not Colname = "ImageSub" And
                        Not Colname = "ImageRvt" And
                        Not Colname = "acquireFenx" And
                        Not Colname = "Mes1" And
                        Not Colname = "Mes2" And
                        Not Colname = "Mes3" Then

                        ' Only the header is renamed, and only for French; the values under it are
                        ' unchanged.
                        If Colname = "teneur" And CurrentLang = langue.fr Then
                            Colname = "Pb"
                        End If

                        sb.Append(Colname + ";")                                                              ' Synthetise en une ligne
                    End If
                Next
                sb.Replace(";", vbNewLine, sb.Length - 1, 1)                            ' Remplace séparateur ; par retour ligne
                For row As Integer = 0 To NewFrmUd.dgvUds.RowCount - 1                                                           ' Pour chaque ligne 
                    For col As Integer = 0 To NewFrmUd.dgvUds.ColumnCount - 1
                        Colname = NewFrmUd.dgvUds.Columns(col).Name.ToString
                        Try
                            If Not Colname = "sel" And
                            Not Colname = "ImageLocal" And
                            Not Colname = "ImageElt" And
                            Not Colname = "ImageSub" And
                            Not Colname = "acquireFenx" And
                            Not Colname = "ImageRvt" And
                            Not Colname = "Mes1" And
                            Not Colname = "Mes2" And
                            Not Colname = "Mes3" Then
                                ' A Nothing value converts to Nothing and concatenation gives just
                                ' ";". A value that cannot be converted raises an exception caught
                                ' below, and no text is added for that cell.
                                sb.Append(CType(NewFrmUd.dgvUds.Rows(row).Cells(col).Value, String) + ";")        ' Synthetise une ligne en ajoutant les cellules
                            End If

                        Catch ex As Exception

                        End Try

                    Next
                    sb.Replace(";", vbNewLine, sb.Length - 1, 1)                        ' Remplace les séparateurs par un vbnewline
                Next

                ' The name combines the XML file name shown on the form and today's date with
                ' slashes replaced, and overwrites an existing file of that name.
                Dim newfilename As String = "UD_Mesures_" & NewFrmUd.nomFichierXML.Text & "-" & Now.Date.ToString("d", CurrentCultureInfo).Replace("/", "-") & ".csv"
                My.Computer.FileSystem.WriteAllText(Directory & "\" & newfilename, sb.ToString, False)        ' Ecrire fichier
                ' Unlike the dust export, only the saved path is shown, with no offer to open the
                ' file.
                MessageBox.Show(Resources.GetString("id127").ToString & " " & Directory & "\" & newfilename, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show(Resources.GetString("id128").ToString & " : " & ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
            Cursor.Current = Cursors.Default
            accueil.statusText.Text = ""
        End If
    End Sub


End Module
