' Helpers for a measurement application: comparing version strings, finding a folder on removable
' drives, reading XML files written by an analyzer (configuration, dust results, shock history),
' and loading a stored measurement folder into the NewFrmMesures grid. The XML readers report load
' or parse failures in a message box instead of throwing. After such a failure they return a
' partial or default result, or nothing. They depend on module-level state kept elsewhere in
' Module1 (NomApp, Resources, ModeDebug, ChemDossiers, the culture objects) and on the VB default
' instances of the forms they fill or open.
Imports System.IO
Imports System.Resources
Imports System.Xml
Imports MesuresFEnX
Imports dossierUDs2023
Imports renmeNix

Partial Module Module1

#Region "Fonctions"

    ''' <summary>
    ''' Returns True when v1 is lower than or equal to v2, and False only when v1 is greater. For
    ''' example, "2.1" against "2.0.5" gives False, because the minor part 1 is greater than 0.
    ''' Strings that Version cannot parse throw, and nothing here catches that.
    ''' </summary>
    Public Function versionCompare(v1 As String, v2 As String) As Boolean
        Dim version As New Version(v1)
        Dim version2 As New Version(v2)
        Dim i = version.CompareTo(version2)
        If i > 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns the raw Version.CompareTo result, so only its sign matters: positive when v1 &gt;
    ''' v2, zero when equal, negative when v1 &lt; v2.
    ''' </summary>
    Public Function versionCompare2(v1 As String, v2 As String) As Integer
        Dim version As New Version(v1)
        Dim version2 As New Version(v2)
        Dim i = version.CompareTo(version2)
        Return i
    End Function

    ''' <summary>
    ''' indique est ce que la version 2 est plus grande que la version 1
    ''' </summary>
    ''' <param name="v1"></param>
    ''' <param name="v2"></param>
    ''' <returns>
    ''' retourne 1 si v1 > v2
    ''' retourne 0 si v1 = v2
    ''' retourne -1 si v1 < v2
    ''' </returns>
    Public Function versionCompareEstV2SuperieurAV1(v1 As String, v2 As String) As Integer
        ' Both branches below return the same CompareTo value, so the result matches
        ' versionCompare2.
        Dim version As New Version(v1)
        Dim version2 As New Version(v2)
        Dim i = version.CompareTo(version2)
        If i > 0 Then
            Return i
        Else
            Return i
        End If
    End Function

    Public Sub importMesuresDirectes(depuisCarSd As Boolean)
        ' The checkbox is set before ShowDialog so the modal form already has the source choice
        ' when it opens.
        frmImportMesuresDirectes.chkDepuisCarteSd.Checked = depuisCarSd
        frmImportMesuresDirectes.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns one full path for each removable drive whose root contains the named folder. The
    ''' list is empty when no drive matches.
    ''' </summary>
    Public Function ChercherRepertoireSurLecteursAmovibles(
            nomRepertoireRecherche As String) As List(Of String)

        Dim repertoiresTrouves As New List(Of String)()
        Dim drives As DriveInfo() = DriveInfo.GetDrives()

        For Each drive As DriveInfo In drives
            ' Vérifie si le disque est un lecteur amovible et s'il est prêt
            If drive.DriveType = DriveType.Removable AndAlso drive.IsReady Then
                ' Construit le chemin complet du répertoire recherché
                Dim chemin As String = Path.Combine(drive.RootDirectory.FullName, nomRepertoireRecherche)

                ' Vérifie si le répertoire existe
                If Directory.Exists(chemin) Then
                    repertoiresTrouves.Add(chemin)
                End If
            End If
        Next

        Return repertoiresTrouves

    End Function

    ''' <summary>
    ''' Returns the serial number and model read from the SN_Analyzer node. If the file cannot be
    ''' loaded, an error is shown and the function's default value is returned. If the node is
    ''' missing or unreadable, the result is Nothing.
    ''' </summary>
    Public Function lectureFichierConfig(nomFichierComplet As String) As modeleFenx

        Dim unFenx As New modeleFenx

        Dim xdoc As New XmlDocument
        Try
            xdoc.Load(nomFichierComplet)
        Catch ex As Exception
            MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Function
        End Try

        Dim xNode As XmlNode

        Dim numSerieFenx As String = ""
        Dim modeleTypeFenx As String = ""

        Try

            ' recherche numéro de série afficheur
            xNode = xdoc.SelectSingleNode("//Data/Config_Unit/SN_Analyzer")

            ' Prefixes are tested from longest to shortest, so "fenx2-" is checked before "fenx2"
            ' and "fenx" comes last. The test uses lower case, but the substring is taken from the
            ' trimmed original text. For example, "FENX2-1234" matches the first test and keeps
            ' "2-1234" with model FENX, while "FENX21234" keeps "1234" with model FENX2.
            If xNode.InnerText.ToLower.Trim.StartsWith("fenx2-") Or xNode.InnerText.ToLower.Trim.StartsWith("fenx1-") Then
                numSerieFenx = xNode.InnerText.Trim.Substring(4)
                modeleTypeFenx = "FENX"
            ElseIf xNode.InnerText.ToLower.Trim.StartsWith("fenx2") Then
                numSerieFenx = xNode.InnerText.Trim.Substring(5)
                modeleTypeFenx = "FENX2"
            ElseIf xNode.InnerText.ToLower.Trim.StartsWith("fenx3") Then
                numSerieFenx = xNode.InnerText.Trim.Substring(5)
                modeleTypeFenx = "FENX2-DEV"
            ElseIf xNode.InnerText.ToLower.Trim.StartsWith("fenx") Then
                numSerieFenx = xNode.InnerText.Trim.Substring(4)
                modeleTypeFenx = "FENX"
            Else
                ' Any other text is stored untrimmed and the model is left empty.
                numSerieFenx = xNode.InnerText
                modeleTypeFenx = ""
            End If

            unFenx.numSerie = numSerieFenx
            unFenx.modele = modeleTypeFenx
        Catch ex As Exception
            unFenx = Nothing
        End Try

        Return unFenx

    End Function

    ''' <summary>
    ''' Reads the average concentration, sigma, result and date from a dust XML file. Failures after
    ''' loading are shown to the user, but the partially filled result is still returned.
    ''' </summary>
    Public Function lectureDustFile(nomFichierComplet As String) As dustResult

        Dim xdoc As New XmlDocument()
        Dim dustLu As New dustResult

        Dim contenuFichier As String
        Dim xNode As System.Xml.XmlNode

        Try
            Dim sr As New StreamReader(nomFichierComplet)
            contenuFichier = sr.ReadToEnd
            sr.Close()
            ' Element names written with a space, such as "Mesures x", would make the XML invalid.
            ' The replacement joins them with an underscore before LoadXml. It also applies to any
            ' matching text content.
            contenuFichier = contenuFichier.Replace("Mesures ", "Mesures_").Replace("Mesure ", "Mesure_")
            xdoc.LoadXml(contenuFichier)
        Catch ex As Exception
            ' The file path is added to the message so the user can tell which file failed. Exit
            ' Function then returns the function's default value.
            MessageBox.Show(ex.Message & vbCrLf & nomFichierComplet, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try

        Try

            xNode = xdoc.SelectSingleNode("//Dust/Moyenne")

            For Each retour As System.Xml.XmlNode In xNode.ChildNodes
                If retour.Name = "Concentration" Then
                    ' The invariant culture makes "12.5" parse as 12.5 even on a French-locale
                    ' machine.
                    dustLu.concentration = Double.Parse(retour.InnerText.Trim(), System.Globalization.CultureInfo.InvariantCulture)
                ElseIf retour.Name = "Sigma" Then
                    dustLu.sigma = Double.Parse(retour.InnerText.Trim(), System.Globalization.CultureInfo.InvariantCulture)
                ElseIf retour.Name = "Resultat" Then
                    dustLu.resultat = retour.InnerText
                End If
            Next

            xNode = xdoc.SelectSingleNode("//Dust/Date")
            ' CDate parses with the current culture, and "g" stores the short date plus short time
            ' as text.
            dustLu.dateMesures = CDate(xNode.InnerText).ToString("g")

        Catch ex As Exception
            MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK)
        End Try

        Return dustLu

    End Function

    ''' <summary>
    ''' méthode qui lit un fichier avec une liste des history_shock
    ''' affichage dans une message box le contenu des history_shock
    ''' </summary>
    ''' <param name="nomFichierComplet"></param>
    Public Sub lectureFichierShock(nomFichierComplet As String)

        Dim xdoc As New XmlDocument
        Try
            ' If loading fails, the sub exits before the deletion below, so the file stays on
            ' disk.
            xdoc.Load(nomFichierComplet)
        Catch ex As Exception
            MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
        End Try

        Dim listeNoeuds As XmlNodeList
        Dim resultat As String = ""

        Try
            listeNoeuds = xdoc.SelectNodes("//history_shocks/shock")
            For i As Integer = 0 To listeNoeuds.Count - 1
                ' Each shock's text goes on its own line, and the first line is empty because
                ' vbCrLf comes first.
                resultat = resultat & vbCrLf & listeNoeuds(i).InnerText
            Next

            ' affichage message l'utilisateur
            MessageBox.Show(Resources.GetString("id181").ToString & resultat & vbCrLf & Resources.GetString("id182").ToString, NomApp, MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
        Catch ex As Exception
            MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK)
        End Try

        ' effacement du fichier history_shock
        Try
            ' The file is deleted outside debug mode even when displaying the shocks failed.
            ' Deletion errors are ignored.
            If Not ModeDebug Then
                My.Computer.FileSystem.DeleteFile(nomFichierComplet) ' supprime le fichier
            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region

    Public Sub chargeFormulaireListeDossiers()

        Try
            ' Closing the default instance makes the next access create a new form, so the list
            ' reopens with fresh content. Errors from Close are ignored.
            frmListeDossiersMesures.Close()
        Catch ex As Exception

        End Try

        ' The form must be attached to the accueil MDI parent before Show so that it opens inside
        ' it.
        frmListeDossiersMesures.MdiParent = accueil
        frmListeDossiersMesures.Show()

    End Sub

#Region "Import Mesures Directes"

    ''' <summary>
    ''' Fills NewFrmMesures with the folder header and one grid row per measure from the folder's
    ''' .fex file. Any failure while reading stops the fill and is shown with MsgBox, so rows
    ''' already added stay in the grid.
    ''' </summary>
    Public Sub lectureDesMesuresDirectesDuFichier(nomDossier As String)

        ' DecrypteFichier receives the .fex path and ".xml". The name it returns is then loaded
        ' from the same ChemDossiers folder.
        Dim nomFichier As String = DecrypteFichier(ChemDossiers & "\" & nomDossier & ".fex", ".xml")
        Dim xdoc As New XmlDocument
        Try
            xdoc.Load(ChemDossiers & "\" & nomFichier)
        Catch ex As Exception
            MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
        End Try

        NewFrmMesures.lvLocauxNV.Items.Clear()

        Dim xNode As XmlNode
        Dim xnode2 As XmlNode
        Dim xnde As XmlNode

        Dim row As DataGridViewRow
        Dim Img As Bitmap = Nothing
        Dim resultat As String
        Dim cellResultatEnErreur As Boolean
        Dim concentration As String
        Dim precision As String
        Dim spectre As String
        Dim evChannel As String
        Dim offset As String

        Dim numMesure As String
        Dim dateMesure As String

        Dim date1 As Date

        Try
            ' The folder date is parsed with the French culture and shown in the current culture's
            ' short date format.
            xNode = xdoc.SelectSingleNode("//Fenx/Informations") ' récup date du dossier

            For Each xnode2 In xNode.ChildNodes
                If xnode2.Name = "Date" Then
                    ' recup la date du dossier
                    date1 = DateTime.Parse(xnode2.InnerText, MyCultureInfoFr)
                    NewFrmMesures.Datedossier.Text = date1.ToString("d", CurrentCultureInfo)
                ElseIf xnode2.Name = "Nom" Then
                    NewFrmMesures.nomDossierLu.Text = xnode2.InnerText
                ElseIf xnode2.Name = "Localisation" Then
                    NewFrmMesures.localisation.Text = xnode2.InnerText
                ElseIf xnode2.Name = "NumeroSerie" Then
                    NewFrmMesures.NumserieAnalyseur.Text = String.Format(Resources.GetString("id196").ToString, xnode2.InnerText)
                ElseIf xnode2.Name = "Appareil" Then
                    NewFrmMesures.typeFenx.Text = xnode2.InnerText
                End If
            Next

            xNode = xdoc.SelectSingleNode("//Fenx/Mesures") ' récup mesures

            For Each xnode2 In xNode.ChildNodes

                ' All per-measure values are reset at the top of each iteration so a field missing
                ' from one measure does not reuse the previous measure's value.
                Img = Nothing
                resultat = ""
                cellResultatEnErreur = False

                concentration = ""
                precision = ""
                dateMesure = ""
                spectre = ""
                evChannel = ""
                offset = ""

                numMesure = ""

                ' numMesure and imgResult are required attributes. If either is missing, the
                ' exception ends the loop and the remaining measures are not shown.
                numMesure = xnode2.Attributes("numMesure").Value
                resultat = xnode2.Attributes("imgResult").Value

                For Each xnde In xnode2.ChildNodes

                    ' The location and description elements are read but ignored here. Only the
                    ' analysis values and the date are shown for these measures.
                    If xnde.Name = "Local" Then
                    ElseIf xnde.Name = "Zone" Then
                    ElseIf xnde.Name = "Element" Then
                    ElseIf xnde.Name = "Substrat" Then
                    ElseIf xnde.Name = "Revetement" Then
                    ElseIf xnde.Name = "Etat" Then
                    ElseIf xnde.Name = "Degradation" Then
                    ElseIf xnde.Name = "Concentration" Then
                        concentration = xnde.InnerText
                    ElseIf xnde.Name = "Precision" Then
                        precision = xnde.InnerText
                    ElseIf xnde.Name = "Spectre" Then
                        spectre = xnde.InnerText
                    ElseIf xnde.Name = "EvChannel" Then
                        evChannel = xnde.InnerText
                    ElseIf xnde.Name = "Offset" Then
                        offset = xnde.InnerText
                    ElseIf xnde.Name = "Hauteur" Then
                    ElseIf xnde.Name = "Observations" Then
                    ElseIf xnde.Name = "Date" Then
                        ' recup la date de la mesure
                        date1 = DateTime.Parse(xnde.InnerText, MyCultureInfoFr)
                        dateMesure = date1.ToString("d", CurrentCultureInfo)
                    End If

                Next

                ' Maps the case-sensitive result code to an icon and tooltip text. The three
                ' standard results get translated text. Error codes keep their raw code and mark
                ' the cell as an error. An unknown or empty code becomes BLANK, which is also
                ' treated as an error.
                Select Case resultat
                    Case "POSITIVE"
                        Img = My.Resources.close20
                        resultat = Resources.GetString("id019").ToString
                    Case "NEGATIVE"
                        Img = My.Resources.check20
                        resultat = Resources.GetString("id020").ToString
                    Case "UNDETERMINED"
                        Img = My.Resources.indetermine20
                        resultat = Resources.GetString("id021").ToString
                    Case "INSUFFICIENT_ACQTIME"
                        Img = My.Resources.accuErr
                        resultat = "INSUFFICIENT_ACQTIME"
                        cellResultatEnErreur = True
                    Case "COMPTON_ERROR"
                        Img = My.Resources.accuErr
                        resultat = "COMPTON_ERROR"
                        cellResultatEnErreur = True
                    Case "ACCURACY_ERROR"
                        Img = My.Resources.accuErr
                        resultat = "ACCURACY_ERROR"
                        cellResultatEnErreur = True
                    Case "ACCURACY_OK"
                        ' ACCURACY_OK is not flagged as an error, so its concentration and
                        ' precision stay visible.
                        Img = My.Resources.AccuOK
                        resultat = "ACCURACY_OK"
                    Case Else
                        Img = My.Resources.blank20
                        resultat = "BLANK"
                        cellResultatEnErreur = True
                End Select

                row = New DataGridViewRow
                ' Values are positional and must follow the dgvMesures column order: the delete
                ' icon, the measure number, ten empty columns, the result image, concentration,
                ' precision, three empty columns, then date, spectrum, eV channel and offset. For
                ' error results, concentration and precision show "---".
                row.CreateCells(NewFrmMesures.dgvMesures, My.Resources.v2_20_supp, numMesure, "", "", "", "", "", "",
                                "", "", "", "", Img,
                                If(cellResultatEnErreur, "---", concentration),
                                If(cellResultatEnErreur, "---", precision),
                                "", "", "", dateMesure, spectre, evChannel,
                                offset)
                NewFrmMesures.dgvMesures.Rows.Add(row)
                ' The tooltip is set after the row is added, because the cell can only be looked
                ' up by column name once the row belongs to the grid.
                row.Cells("Résultat").ToolTipText = resultat

            Next

            NewFrmMesures.mesuresDirectesLabel.Text = Resources.GetString("id023").ToString
            ' The count is the grid's total row count, so any rows already in the grid are
            ' included.
            NewFrmMesures.nbMesures.Text = NewFrmMesures.dgvMesures.Rows.Count & " " & Resources.GetString("id022").ToString
            ' The room list and the three risk indicators are hidden in this direct-measure view.
            NewFrmMesures.lvLocauxNV.Visible = False
            NewFrmMesures.risqueEffondrement.Visible = False
            NewFrmMesures.risqueHumidite.Visible = False
            NewFrmMesures.risqueRuissellement.Visible = False

            ' rend le datagridview sur lecture seule, impossible d'edité via double click
            NewFrmMesures.dgvMesures.EditMode = DataGridViewEditMode.EditProgrammatically

            ' remettre curseur par defaut
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

#End Region

End Module
