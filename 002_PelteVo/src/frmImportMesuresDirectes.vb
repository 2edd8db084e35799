' Builds a measurement table from results read either from a folder on a removable drive or from
' an analyser reached through dossierUDs2023.fonctions. The user picks a date range, and then the
' import fills NewFrmMesures. LanceAnalyseDates pre-fills both date pickers with the oldest and
' newest available dates and enables Button1 only when some were found. Button1_Click reads the
' measures between the two picker values, turns each one into a grid row and closes the form. Load
' stops the accueil surveillance and FormClosed restarts it, so the pair brackets the whole life
' of this dialog.
Imports renmeNix
Imports System.Threading
Imports oneDriveConvert
Imports MesuresFeNX

Public Class frmImportMesuresDirectes
    Sub New()

        ' Both cultures are set before InitializeComponent so that controls and the later date
        ' formatting use CurrentCultureInfo rather than the system default.
        Thread.CurrentThread.CurrentCulture = CurrentCultureInfo
        Thread.CurrentThread.CurrentUICulture = CurrentCultureInfo
        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub

    Private Sub frmImportMesuresDirectes_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Matched by StartSurveillance in FormClosed; any path that closes this form restarts it.
        accueil.StopSurveillance()
        DateTimePicker1.Format = DateTimePickerFormat.Custom
        DateTimePicker2.Format = DateTimePickerFormat.Custom
        ' French shows the day first and other languages show the month first; both pickers always
        ' share the same pattern.
        If CurrentLang = langue.fr Then
            DateTimePicker1.CustomFormat = "dd - MMMMM - yyyy - HH:mm"
            DateTimePicker2.CustomFormat = "dd - MMMMM - yyyy - HH:mm"
        Else
            DateTimePicker1.CustomFormat = "MMMMM - dd - yyyy - HH:mm"
            DateTimePicker2.CustomFormat = "MMMMM - dd - yyyy - HH:mm"
        End If
        ' The card path is pre-filled only if the checkbox is already checked when the form loads;
        ' otherwise the pickers keep their designer values until LanceAnalyseDates runs.
        If chkDepuisCarteSd.Checked Then
            ' Only the first folder found is used; when none is found the last path saved by the
            ' browse button in the ini file is used instead, and it may be empty.
            Dim emplacements = ChercherRepertoireSurLecteursAmovibles("cantor\Data\measure")
            If emplacements.Count > 0 Then
                For Each s In emplacements
                    cheminCarteSd.Text = s
                    Exit For
                Next
            Else
                cheminCarteSd.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "chemin parcourir", "", "")
            End If

            Dim verifDatesExtremes = GetFichiersExtremes(cheminCarteSd.Text)
            ' Item1 being Nothing means no file was found, so the pickers keep their values and
            ' Button1 stays as it was; Item1 and Item2 give the lower and upper bounds through
            ' their LastWriteTime.
            If verifDatesExtremes.Item1 IsNot Nothing Then
                DateTimePicker1.Value = verifDatesExtremes.Item1.LastWriteTime
                DateTimePicker2.Value = verifDatesExtremes.Item2.LastWriteTime
                Button1.Enabled = True
            End If

            ' The ini value must parse as a Boolean, because CBool throws on other text.
            btnParcourir.Visible = CBool(IniFile.GetCle(FichiniPelteVo, "configuration", "afficher bouton parcourir", "false", ""))
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Refresh()
        ' The object is created in both branches but only connected and queried in the analyser
        ' branch.
        Dim dossierTemp As New dossierUDs2023.fonctions(MdpAcces)
        Dim codeErreurRepUds As Integer
        Dim listeRecupMesures As List(Of dossierUDs2023.fonctions.mesure)

        If chkDepuisCarteSd.Checked Then
            ' The folder check runs only for the FEnX2 analyser type; for other types the text box
            ' path is read as it stands.
            If CurrentAnalyseur = typeAnalyseur.FEnX2 Then
                ' With the browse button enabled, the user's chosen folder must exist; otherwise
                ' the first removable-drive folder found overwrites the text box.
                If CBool(IniFile.GetCle(FichiniPelteVo, "configuration", "afficher bouton parcourir", "false", "")) Then

                    If Not My.Computer.FileSystem.DirectoryExists(cheminCarteSd.Text) Then
                        MessageBox.Show("Sélectionnez un répertoire valide.", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        dossierTemp = Nothing
                        Exit Sub
                    End If
                Else
                    Dim emplacements = ChercherRepertoireSurLecteursAmovibles("cantor\Data\measure")
                    If emplacements.Count = 0 Then
                        MessageBox.Show("Aucun emplacement trouvé contenant les mesures.", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        dossierTemp = Nothing
                        Exit Sub
                    Else
                        For Each s In emplacements
                            cheminCarteSd.Text = s
                            Exit For
                        Next
                    End If
                End If

            End If

            statusText.Text = Resources.GetString("id017").ToString 'lecture carte sd
            Cursor.Current = Cursors.Default
            ' Returns measures whose dates fall between the two picker values; the picker order is
            ' not checked here.
            listeRecupMesures = ListeMesuresCantorCarteSd(cheminCarteSd.Text, DateTimePicker1.Value, DateTimePicker2.Value)
        Else

            ' Without AccesDistant no connection is attempted and recherche is called on an
            ' unconnected object.
            If AccesDistant Then
                Cursor.Current = Cursors.WaitCursor
                statusText.Text = Resources.GetString("id005").ToString 'connexion en cours
                Me.Refresh()
                Try
                    codeErreurRepUds = dossierTemp.connexion(disableAutoFenxDetection) 'connexion à l'analyseur
                Catch ex As Exception
                    statusText.Text = "" 'raz
                    Me.Refresh()
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    dossierTemp = Nothing
                    Exit Sub
                End Try

                ' A non-zero return code means the connection failed; the code is shown through
                ' the id003 format string, for example code 3 fills its {0} with 3.
                If codeErreurRepUds <> 0 Then
                    Cursor.Current = Cursors.Default
                    statusText.Text = String.Format(Resources.GetString("id003").ToString, codeErreurRepUds) ' erreur lors de la connexion (coder)
                    Me.Refresh()
                    MessageBox.Show(String.Format(Resources.GetString("id003").ToString, codeErreurRepUds), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error) 'problème connexion
                    dossierTemp = Nothing
                    Exit Sub
                End If
                ' These shared values drive the delta correction in the row loop; the SD-card
                ' branch does not refresh them, so it reuses whatever they last held.
                connectedAnalyseur = InfoModeleFenx(dossierTemp, chemTemp)
                valDeltaCorrectif = connectedAnalyseur.valeurDeltaCorrectif
                statusText.Text = Resources.GetString("id004").ToString 'connexion ok

                Me.Refresh()

            End If
            statusText.Text = Resources.GetString("id006").ToString 'lecture bddonnées 
            Me.Refresh()
            Cursor.Current = Cursors.WaitCursor

            ' Spectrum import is requested only when the ini key is exactly "OUI"; any other
            ' value, including the default "NON", disables it.
            If IniFile.GetCle(FichiniPelteVo, "configuration", "importation spectres", "NON", "") = "OUI" Then ImportSpectre = True Else ImportSpectre = False
            ' The flag is reset before the dialog so that only the password dialog can set it back
            ' to True; if the dialog is not shown, spectra are never imported.
            LeMotDePasseOk = False
            Cursor.Current = Cursors.Default


            If ImportSpectre Then motdepasse.ShowDialog() 'mot de passe, mais seulement si on veut importer les spectres
            'la variable est donc levée dès qu'une seule mesure sera attribuée 
            If LeMotDePasseOk Then ImportSpectre = True Else ImportSpectre = False
            Cursor.Current = Cursors.WaitCursor


            ' The third argument carries the final spectrum choice; without a validated password
            ' the spectrum field of each measure is requested off.
            listeRecupMesures = dossierTemp.recherche(DateTimePicker1.Value, DateTimePicker2.Value, ImportSpectre, False)
            Cursor.Current = Cursors.Default
            statusText.Text = ""
            Me.Refresh()

            dossierTemp = Nothing
        End If


        ' With no measure in range the form stays open so the user can change the dates.
        If listeRecupMesures.Count = 0 Then
            MessageBox.Show(Resources.GetString("id007").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        'on affecte la liste des mesures créées dans module 1
        creeFormMesures(CheckBoxMesAvantTrx.Checked, True)
        Dim rapide As String = ""
        Cursor.Current = Cursors.WaitCursor
        ToolStripProgressBar1.Maximum = listeRecupMesures.Count
        ToolStripProgressBar1.Minimum = 0
        ToolStripProgressBar1.Value = 0
        ToolStripProgressBar1.Visible = True
        statusText.Text = Resources.GetString("id018").ToString 'création des mesures
        Me.Refresh()
        For x = 0 To listeRecupMesures.Count - 1
            Dim rapidretrait As Boolean = False
            ' A missing spectrum becomes an empty string so the grid cell never receives Nothing.
            rapide = listeRecupMesures(x).spectre
            If rapide Is Nothing Then rapide = ""

            Dim resultatNewMesure = listeRecupMesures(x).resultat
            Dim refControl As Bitmap


            ' Maps the analyser result text to an icon and tooltip. rapidretrait hides the numeric
            ' values as "---" for UNCALIBRATED, INSUFFICIENT_ACQTIME, COMPTON_ERROR and any
            ' unknown text, which is shown as BLANK. ACCURACY_ERROR still shows its numbers.
            Select Case resultatNewMesure
                Case "POSITIVE"
                    refControl = My.Resources.close20 'positif
                    resultatNewMesure = Resources.GetString("id019").ToString  'positif
                    rapidretrait = False
                Case "NEGATIVE"
                    refControl = My.Resources.check20 'negatif
                    resultatNewMesure = Resources.GetString("id020").ToString  'negatif
                    rapidretrait = False
                Case "UNDETERMINED"
                    refControl = My.Resources.indetermine20 'indetermine
                    resultatNewMesure = Resources.GetString("id021").ToString 'indetermine
                    rapidretrait = False
                Case "UNCALIBRATED"
                    refControl = My.Resources.accuErr
                    resultatNewMesure = "UNCALIBRATED"
                    rapidretrait = True
                Case "INSUFFICIENT_ACQTIME"
                    refControl = My.Resources.accuErr
                    resultatNewMesure = "INSUFFICIENT_ACQTIME"
                    rapidretrait = True
                Case "COMPTON_ERROR"
                    refControl = My.Resources.accuErr
                    resultatNewMesure = "COMPTON_ERROR"
                    rapidretrait = True
                Case "ACCURACY_ERROR"
                    refControl = My.Resources.accuErr
                    resultatNewMesure = "ACCURACY_ERROR"
                    rapidretrait = False
                Case "ACCURACY_OK"
                    refControl = My.Resources.AccuOK
                    resultatNewMesure = "ACCURACY_OK"
                    rapidretrait = False
                Case Else
                    refControl = My.Resources.blank20 'blank ou vide
                    resultatNewMesure = "BLANK"
                    rapidretrait = True
            End Select

            ' For measures taken before works the result icon is always blank, whatever the
            ' analyser reported.
            If CheckBoxMesAvantTrx.Checked Then refControl = My.Resources.blank20
            Dim trunk_x, trunk_s, trunk_xL, trunk_xK As Double

            'traitement des valeurs delta si mesure sur fe petit
            If connectedAnalyseur.modele = typeAnalyseur.FEnX.ToString Then
                'ici module petit, 
                If valDeltaCorrectif > 0 Then
                    trunk_x = valTruncated(listeRecupMesures(x).concentration, 0.01) + valDeltaCorrectif
                    trunk_s = valTruncated(listeRecupMesures(x).sigma, 0.01) + valDeltaCorrectif
                    trunk_xL = valTruncated(listeRecupMesures(x).valeurRaieL, 0.01) + valDeltaCorrectif
                    trunk_xK = valTruncated(listeRecupMesures(x).valeurRaieK, 0.01) + valDeltaCorrectif
                Else
                    ' Formatting with f2 and converting back to Double rounds to two decimals
                    ' under the current culture, for example 1.236 becomes 1.24.
                    trunk_x = listeRecupMesures(x).concentration.ToString("f2")
                    trunk_s = listeRecupMesures(x).sigma.ToString("f2")
                    trunk_xL = listeRecupMesures(x).valeurRaieL.ToString("f2")
                    trunk_xK = listeRecupMesures(x).valeurRaieK.ToString("f2")
                End If
            Else
                trunk_x = listeRecupMesures(x).concentration.ToString("f2")
                trunk_s = listeRecupMesures(x).sigma.ToString("f2")
                trunk_xL = listeRecupMesures(x).valeurRaieL.ToString("f2")
                trunk_xK = listeRecupMesures(x).valeurRaieK.ToString("f2")
            End If

            ' The raw live time is divided by one million for display, for example 2500000 becomes
            ' 2.5, formatted with the current culture.
            Dim live = (listeRecupMesures(x).livetime / 1000000).ToString

            Dim Newrow As New DataGridViewRow

            ' The argument order must match the column order of dgvMesures: delete icon, idNap,
            ' ten blank cells, result icon, concentration, sigma, three blanks, date, spectrum, eV
            ' per channel, offset, live time, then the L and K line values. Adding or moving a
            ' column requires changing this list.
            Newrow.CreateCells(
                NewFrmMesures.dgvMesures,
                My.Resources.v2_20_supp, listeRecupMesures(x).idNap, "", "", "", "", "", "", "", "", "", "", refControl,
    If(rapidretrait, "---", trunk_x.ToString("F2")), If(rapidretrait, "---", trunk_s.ToString("F2")), "", "", "",
    listeRecupMesures(x).date.ToString("d", CurrentCultureInfo), rapide,
                    listeRecupMesures(x).evchannel.ToString, listeRecupMesures(x).offset.ToString,
    live, If(rapidretrait, "---", trunk_xL.ToString("F2")), If(rapidretrait, "---", trunk_xK.ToString("F2")))

            NewFrmMesures.dgvMesures.Rows.Add(Newrow)
            If CheckBoxMesAvantTrx.Checked = False Then
                ' The tooltip is set after Rows.Add so the cell looked up by the "Résultat" column
                ' name belongs to the grid.
                Newrow.Cells("Résultat").ToolTipText = resultatNewMesure
            Else
                Newrow.Cells("Résultat").ToolTipText = ""
            End If


            ToolStripProgressBar1.Value += 1
        Next

        ToolStripProgressBar1.Visible = False


        ' Rows are appended in the order the source returned them and then sorted by the num
        ' column.
        NewFrmMesures.dgvMesures.Sort(NewFrmMesures.dgvMesures.Columns("num"), System.ComponentModel.ListSortDirection.Ascending)
        NewFrmMesures.nbMesures.Text = listeRecupMesures.Count & " " & Resources.GetString("id022").ToString 'mesures
        NewFrmMesures.mesuresDirectesLabel.Text = Resources.GetString("id023").ToString 'mesures directes
        NewFrmMesures.nomDossierLu.Text = ""
        NewFrmMesures.Datedossier.Text = Today.ToShortDateString
        NewFrmMesures.lvLocauxNV.Visible = False
        NewFrmMesures.risqueEffondrement.Visible = False
        NewFrmMesures.risqueHumidite.Visible = False
        NewFrmMesures.risqueRuissellement.Visible = False
        ' Users cannot edit cells directly; only code can change them.
        NewFrmMesures.dgvMesures.EditMode = DataGridViewEditMode.EditProgrammatically

        ' The form closes itself once the table is filled, and FormClosed then restarts the
        ' surveillance.
        listeRecupMesures = Nothing
        Cursor.Current = Cursors.Default
        statusText.Text = ""
        Me.Refresh()
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Cursor.Current = Cursors.Default
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        LanceAnalyseDates()
    End Sub

    Private Sub frmImportMesuresDirectes_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        accueil.Refresh()
        accueil.StartSurveillance()
        ' Disposing here means each opening of the import needs a new instance of the form.
        Me.Dispose()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles btnParcourir.Click

        FolderBrowserDialog1.Description = Resources.GetString("id177").ToString
        ' The saved path is preferred over ChemDossiers as the dialog's start folder.
        ChemSD = IniFile.GetCle(FichiniPelteVo, "configuration", "chemin parcourir", "", "")
        If ChemSD = "" Then
            FolderBrowserDialog1.SelectedPath = ChemDossiers
        Else
            FolderBrowserDialog1.SelectedPath = ChemSD
        End If
        FolderBrowserDialog1.ShowNewFolderButton = False

        ' On Cancel, ChemSD keeps the value read from the ini file, so a previously saved path is
        ' still applied and analysed.
        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            ChemSD = FolderBrowserDialog1.SelectedPath
        End If
        If ChemSD = "" Then
            cheminCarteSd.Text = ""
            Exit Sub
        End If

        ' The chosen folder is saved so the next Load can fall back to it when no removable drive
        ' holds the measure folder.
        IniFile.SetCle(FichiniPelteVo, "configuration", "chemin parcourir", ChemSD, "")
        cheminCarteSd.Text = ChemSD
        LanceAnalyseDates()
    End Sub

    ''' <summary>
    ''' Fills the date pickers with the range of available measures, either from file dates in the
    ''' card folder or from the analyser's oldest and newest measure dates.
    ''' </summary>
    Private Sub LanceAnalyseDates()
        Dim dossierTemp As New dossierUDs2023.fonctions(MdpAcces)
        Dim codeErreurRepUds As Integer
        Dim listedates As dossierUDs2023.fonctions.dates
        If chkDepuisCarteSd.Checked Then
            'ici, on vérifie si le répertoire choisi existe
            If CBool(IniFile.GetCle(FichiniPelteVo, "configuration", "afficher bouton parcourir", "false", "")) Then

                If Not My.Computer.FileSystem.DirectoryExists(cheminCarteSd.Text) Then
                    MessageBox.Show("Sélectionnez un répertoire valide.", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    dossierTemp = Nothing
                    Exit Sub
                End If
            Else
                Dim emplacements = ChercherRepertoireSurLecteursAmovibles("cantor\Data\measure")
                If emplacements.Count = 0 Then
                    MessageBox.Show("Aucun emplacement trouvé contenant les mesures.", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    dossierTemp = Nothing
                    Exit Sub
                Else
                    For Each s In emplacements
                        cheminCarteSd.Text = s
                        Exit For
                    Next
                End If

            End If

            ' Unlike Load, the folder is checked for existence before its files are scanned.
            If My.Computer.FileSystem.DirectoryExists(cheminCarteSd.Text) Then
                Dim verifDatesExtremes = GetFichiersExtremes(cheminCarteSd.Text)
                If verifDatesExtremes.Item1 IsNot Nothing Then
                    DateTimePicker1.Value = verifDatesExtremes.Item1.LastWriteTime
                    DateTimePicker2.Value = verifDatesExtremes.Item2.LastWriteTime
                    Button1.Enabled = True
                End If
            End If
            ' The card path stops here, so the analyser connection below never runs for it.
            Return
        End If


        If AccesDistant Then
            Cursor.Current = Cursors.WaitCursor 'curseur attente
            statusText.Text = Resources.GetString("id005").ToString 'connexion en cours
            Me.Refresh()

            Try
                ' On success the status shows "connected" before the return code is checked, so it
                ' is replaced right after if the code is not zero.
                codeErreurRepUds = dossierTemp.connexion(disableAutoFenxDetection) ' config.cantor possible empty
                statusText.Text = Resources.GetString("id004").ToString 'connexion ok
                Me.Refresh()
            Catch ex As Exception
                statusText.Text = ""
                Me.Refresh()
                Cursor.Current = Cursors.Default
                MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)

                dossierTemp = Nothing
                Exit Sub

            End Try

            If codeErreurRepUds <> 0 Then
                Cursor.Current = Cursors.Default
                statusText.Text = String.Format(Resources.GetString("id003").ToString, codeErreurRepUds)
                Me.Refresh()
                MessageBox.Show(String.Format(Resources.GetString("id003").ToString, codeErreurRepUds), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error) 'problème connexion
                dossierTemp = Nothing
                Exit Sub
            End If
        End If

        statusText.Text = Resources.GetString("id024").ToString 'lecture des dates
        Me.Refresh()
        Cursor.Current = Cursors.WaitCursor
        ' The overload with a single Boolean returns only the date bounds.
        listedates = dossierTemp.recherche(False) ' false, car pas d'import des spectres avec cette commande
        ' A most-recent year of 1970 or earlier is taken as "no measure found": Button1 is
        ' disabled so no import can start with an empty range.
        If Year(listedates.date_mesure_recente) > 1970 Then
            DateTimePicker1.Value = listedates.date_mesure_ancienne
            DateTimePicker2.Value = listedates.date_mesure_recente
            Button1.Enabled = True
        Else
            MessageBox.Show(Resources.GetString("id190").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Button1.Enabled = False
        End If
        Cursor.Current = Cursors.Default
        statusText.Text = ""

        Me.Refresh()

    End Sub
End Class
