' Runs the main window. The constructor picks the language, thread culture and string resources.
' The Load handler parses command-line switches, resolves folders and INI defaults, can attach to
' an open workbook and reload its draft, then starts analyser detection. Shown picks the analyser
' generation and its folder names, and FormClosing stops detection and releases resources. Most
' menu handlers hand off to routines defined elsewhere, wrapped in a status message. Connection
' state lives in shared fields such as connectedAnalyseur and disableAutoFenxDetection, refreshed
' on demand or by a background loop that polls every ten seconds and passes its display updates
' back to the UI thread.
Imports dossierUDs2023
Imports renmeNix
Imports System.Threading

Public Class accueil

    ''' <summary>
    ''' The INI reader must exist before the language lookup below reads from it.
    ''' InitializeComponent runs only after the culture and the resource manager are in place.
    ''' </summary>
    Public Sub New()
        IniFile = New renmeNix.ComINI
        logTxt = New LogErreur(True)
        logTxt.nomFichierLog = "Log_Peltevo.txt"
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'Langue 
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        If IniFile.GetCle(FichiniPelteVo, "configuration", "langue", "", "") = "English" Then
            CurrentLang = langue.en
            FichiniListes = "listes_EN.ini"
            CurrentCultureInfo = New System.Globalization.CultureInfo("en-US")
        Else
            CurrentLang = langue.fr
            FichiniListes = "listes.ini"
            CurrentCultureInfo = New System.Globalization.CultureInfo("fr-FR")
            ' In French, the number decimal separator is replaced by the one Outils reports, so
            ' decimals on this thread are parsed and formatted with that character rather than the
            ' fr-FR default.
            CurrentCultureInfo.NumberFormat.NumberDecimalSeparator = New Outils().DecimalSeparator
        End If
        System.Threading.Thread.CurrentThread.CurrentCulture = CurrentCultureInfo
        System.Threading.Thread.CurrentThread.CurrentUICulture = CurrentCultureInfo
        ' MyCultureInfoFr stays fr-FR whatever the language. The ResourceManager below is named
        ' from the UI culture set above, giving PelteVo.lang-fr-FR or PelteVo.lang-en-US, so it
        ' must come after the culture assignment.
        MyCultureInfoFr = New System.Globalization.CultureInfo("fr-FR")
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'Ressources 
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        Resources = New System.Resources.ResourceManager(String.Format("PelteVo.lang-{0}", System.Globalization.CultureInfo.CurrentUICulture.Name), System.Reflection.Assembly.GetExecutingAssembly())
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs before Shown, which reads LancementAvecDisto and InstanceExcelExist as set here, so the
    ''' switch parsing and workbook attachment below must stay in this handler.
    ''' </summary>
    Private Sub accueil_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'Greffe  - Lancement avec Distotablet
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        Dim ListParam() As String = Environment.GetCommandLineArgs
        ' GetCommandLineArgs puts the program path at index 0, so switches start at index 1 and
        ' UBound > 0 means at least one was passed. Each switch is matched case-insensitively
        ' through ToUpper and unknown ones are ignored. An exception during parsing is swallowed
        ' and leaves the flags set so far.
        If UBound(ListParam) > 0 Then
            Try
                Dim I As Integer
                For I = 1 To UBound(ListParam)
                    If ListParam(I).ToUpper = "/DT" Then
                        ' /DT only requests the workbook link; the flag is cleared again below if
                        ' no open workbook can be recovered.
                        LancementAvecDisto = True
                    ElseIf ListParam(I).ToUpper = "/X" Then
                        XmlDirect = True
                    ElseIf ListParam(I).ToUpper = "/DEBUG" Then
                        ModeDebug = True

                    ElseIf ListParam(I).ToUpper.StartsWith("/PATH:") Then
                        ' Substring(6) skips "/PATH:"; the folder keeps its case (Mono's file
                        ' names are case-sensitive), so "/path:c:\data" gives "c:\data".
                        ChemDisto = ListParam(I).Substring(6)

                    ElseIf ListParam(I).ToUpper.StartsWith("/XLNAME:") Then
                        ' Unlike /PATH:, the name is cut from the uppercased argument, so
                        ' "/xlname:Book.xlsx" yields "BOOK.XLSX". Substring(8) skips the eight
                        ' characters of "/XLNAME:".
                        NomFichierExcel = ListParam(I).ToUpper.Substring(8)

                    ElseIf ListParam(I).ToUpper = "/L" Then
                        AccesDistant = False
                    ElseIf ListParam(I).ToUpper = "/NOMAJ" Then
                        VerifVersionAuLancement = False
                    End If
                Next
            Catch ex As Exception
            End Try
        End If
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'Version App 
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        If My.Settings.UpgradeRequired = True Then
            My.Settings.UpgradeRequired = False
            My.Settings.Save() ' Save les paramétres
        End If
        ' The window title shows the application name and the version reported by Outils. In /DT
        ' mode the workbook name is appended further down.
        ClsOutils = New Outils
        Dim VersionStr As String = ClsOutils.versionApp().ToString
        Me.Text = NomApp & " - " & VersionStr
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'Attachement Distotablet 
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        If LancementAvecDisto = True Then
            ' recupExcel attaches to a running workbook through ExObj. On success the workbook
            ' name and its local folder are recorded, and ChemAppliDt is used as the path unless
            ' /PATH: supplied one. On failure /DT mode is switched off, so the rest of the session
            ' runs stand-alone.
            If recupExcel() = True Then
                InstanceExcelExist = True
                NomFichierExcel = ExObj.ActiveWorkbook.Name
                ChemFichierExcel = oneDrive.GetCheminLocal(ExObj.ActiveWorkbook.Path)
                If ChemDisto = "" Then ChemDisto = ChemAppliDt
                Me.Text = NomApp & " - " & VersionStr & " - " & NomFichierExcel
            Else
                LancementAvecDisto = False
            End If
        End If
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'Répertoire des dossiers 
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        ChemDossiers = IniFile.GetCle(FichiniPelteVo, "configuration", "chemin enregistrement dossiers", "", "")
        ' The folder is resolved in two passes. An empty INI value becomes the Dossiers folder
        ' under the application directory and is saved. A folder that does not exist is also reset
        ' to that default. Only the second pass creates the directory. On a fresh install both
        ' passes run: the first writes the key, the second creates the folder and writes the key
        ' again.
        If ChemDossiers = "" Then
            ChemDossiers = My.Application.Info.DirectoryPath & "\Dossiers"
            IniFile.SetCle(FichiniPelteVo, "configuration", "chemin enregistrement dossiers", ChemDossiers, "")
        End If
        If Not My.Computer.FileSystem.DirectoryExists(ChemDossiers) Then
            ChemDossiers = My.Application.Info.DirectoryPath & "\Dossiers"
            If Not My.Computer.FileSystem.DirectoryExists(ChemDossiers) Then
                My.Computer.FileSystem.CreateDirectory(ChemDossiers)
            End If
            IniFile.SetCle(FichiniPelteVo, "configuration", "chemin enregistrement dossiers", ChemDossiers, "")
        End If
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'Mode plein écran 
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        If IniFile.GetCle(FichiniPelteVo, "configuration", "mode plein écran", "OUI", "") = "OUI" Then
            Me.WindowState = FormWindowState.Maximized
        End If
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'Fast UD 
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        If IniFile.GetCle(FichiniPelteVo, "configuration", "Ouvertures avec les murs", "", "") = "" Then IniFile.SetCle(FichiniPelteVo, "configuration", "Ouvertures avec les murs", "OUI", "")
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'Poussières 
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        ChemDust = ChemDossiers & "\Poussières"
        ' The dust subfolder always sits inside the resolved ChemDossiers, so it moves with that
        ' setting, and it is created on any start where it is missing.
        If Not My.Computer.FileSystem.DirectoryExists(ChemDust) Then
            My.Computer.FileSystem.CreateDirectory(ChemDust)
        End If
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'Placement Colonne UD 
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        ColImgLocal = 1
        ' These column indices are fixed in code and reset on every start; they are not read from
        ' the INI.
        colImgElt = 3
        colImgSub = 6
        colImgRvt = 8
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'Verification de la version en ligne 
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        If VerifVersionAuLancement Then verifVersionEnLigne(False)
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'Lancement du brouillon dans l'exccel ouvert
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        nomDuLocalOuTout = Resources.GetString("id160").ToString
        ' With a workbook folder known, a draft matching the launch mode is reloaded from that
        ' folder: .xml drafts when /X was passed, .dra drafts otherwise.
        If ChemFichierExcel <> "" Then
            Dim nomBrouillon As String = ""
            Dim filterExtension As String
            If XmlDirect Then
                filterExtension = "brouillon_mesures*.xml"
            Else
                filterExtension = "brouillon_mesures*.dra"
            End If
            ' GetFiles searches only the top level, and the loop keeps overwriting nomBrouillon.
            ' When several drafts match, the one enumerated last is loaded. When none match, the
            ' UD form is opened empty instead.
            For Each foundFile As String In My.Computer.FileSystem.GetFiles(ChemFichierExcel, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, filterExtension)
                nomBrouillon = foundFile
            Next
            If nomBrouillon <> "" Then
                ChargeUnBrouillonDeMesuresDt(nomBrouillon)
                ' The grid order here comes from the INI as it stood before this start. The key is
                ' overwritten with True further down, so from the next start this reads True.
                ' CBool expects the stored text to be "True" or "False".
                TriOrdreSaisiePiece = CBool(IniFile.GetCle(FichiniPelteVo, "Distotablet", "classement selon ordre saisie pièce", "False", ""))
                If TriOrdreSaisiePiece Then
                    dvMesuresDT.Sort = "OrdrePieceEtMesure ASC"
                Else
                    dvMesuresDT.Sort = "numUD ASC"
                End If
                recenseLocaux()
            Else
                creeFormUds()
            End If
        End If
        '------------------------------------------
        ' Ajout des étalons si ils sont vides
        '------------------------------------------
        If IniFile.GetCle("peltevo.ini", "Etalons", "valeur1", "", "") = "" Then
            ' Only valeur1 is tested, so all three reference entries are seeded together when it
            ' is empty. They are left alone once valeur1 holds anything. Each entry is one
            ' semicolon-separated string of four fields.
            IniFile.SetCle("peltevo.ini", "Etalons", "valeur1", "0.31;0.02;SRM2575;BRINOLOR", "")
            IniFile.SetCle("peltevo.ini", "Etalons", "valeur2", "0.71;0.08;SRM2574;BRINOLOR", "")
            IniFile.SetCle("peltevo.ini", "Etalons", "valeur3", "1.04;0.06;SRM2573;BRINOLOR", "")
        End If
        '------------------------------------------
        ' On force l'ordre de saisie des pièces
        '-----------------------------------------
        TriOrdreSaisiePiece = True
        ' The order flag is forced to True and saved on every load. The draft reload above has
        ' already used the previous value.
        IniFile.SetCle(FichiniPelteVo, "Distotablet", "classement selon ordre saisie pièce", TriOrdreSaisiePiece.ToString, "")
        '------------------------------------------
        'Enregistrement de l'état de connecxion lors de l'ouverture du logiciel
        '------------------------------------------
        connectedAnalyseur = New modeleFenx
        ' The switch is stored in application settings and converted with CBool from its text, so
        ' the stored value must be a Boolean literal.
        disableAutoFenxDetection = CBool(My.MySettings.Default("disableAutoDetectFenx").ToString)
        ToolTip1.SetToolTip(PictureBoxLogoFENX, "Informations du FENX")

        ' With detection disabled, no WLAN client is created and serviceWlanActif is simply set
        ' True. With detection enabled, a failure to create the client is caught and recorded as
        ' serviceWlanActif = False, and the load carries on.
        If disableAutoFenxDetection Then
            serviceWlanActif = True
            ToolTip1.SetToolTip(PictureBoxModeDetect, "Désactivé : Détection automatique de l'analyseur")
        Else
            ToolTip1.SetToolTip(PictureBoxModeDetect, "Activé : Détection automatique de l'analyseur")
            Try
                client = New NativeWifi.WlanClient
                serviceWlanActif = True
            Catch ex As Exception
                serviceWlanActif = False
            End Try
        End If

        'connectivité à l'analyseur par le PC.
        ToolTip1.SetToolTip(PictureBoxLogoConnexion, "Cliquez pour vérifier la connexion avec le FENX")

        ' The toggle's image and tooltip are set again to match the switch. Enabled detection
        ' starts the background polling. Disabled detection shows the disconnected state until the
        ' user clicks the connection icon.
        If Not (disableAutoFenxDetection) Then
            ToolTip1.SetToolTip(PictureBoxModeDetect, "Activé : Détection automatique de l'analyseur")
            PictureBoxModeDetect.Image = My.Resources._48_on

            ' Lancer la surveillance automatique
            StartSurveillance()
        Else
            ToolTip1.SetToolTip(PictureBoxModeDetect, "Désactivé : Détection automatique de l'analyseur")
            PictureBoxModeDetect.Image = My.Resources._48_off
            nomFenxConnecte.Text = "Analyseur non connecté"
            PictureBoxLogoConnexion.Image = My.Resources._20_network_off
            PictureBoxLogoConnexion.Visible = True
            nomFenxConnecte.Visible = True

        End If

        ' Clears any status text set during load and restores the default cursor.
        statusText.Text = ""
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    Private Sub accueil_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' /DT mode is kept only when a workbook was actually attached during load.
        If (Not InstanceExcelExist And LancementAvecDisto) Then
            LancementAvecDisto = False
        End If

        If IniFile IsNot Nothing Then

            'Choix du type d'analyseur au démarrage de l'application - FEnX ou FEnX2 ===================================
            If IniFile.GetCle(FichiniPelteVo, "configuration", "type analyseur", "", "") = typeAnalyseur.FEnX.ToString Then
                CurrentAnalyseur = typeAnalyseur.FEnX
                RepDataBase = "database"
                RepLocaux = "locaux"
                repElements = "elements"
                repSubstrats = "substrats"
                repRevetements = "revetements"
                PictureBoxLogoFENX.Load(ChemAppli & "\fenx1.png")
            ElseIf IniFile.GetCle(FichiniPelteVo, "configuration", "type analyseur", "", "") = typeAnalyseur.FEnX2.ToString Then
                CurrentAnalyseur = typeAnalyseur.FEnX2
                RepDataBase = "database2"
                RepLocaux = "local"
                repElements = "element"
                repSubstrats = "substrat"
                repRevetements = "revetement"
                PictureBoxLogoFENX.Load(ChemAppli & "\fenx2.png")
            Else
                typeFenx.ShowDialog()
            End If

            ' The language is read again, this time with "Français" as the default. As in the
            ' constructor, any value other than "English" gives French.
            If IniFile.GetCle(FichiniPelteVo, "configuration", "langue", "Français", "") = "English" Then
                CurrentLang = langue.en
            Else
                CurrentLang = langue.fr
            End If
            LoadedList = typeListeXML.standard

            ' The unit database path is built from RepDataBase as it stands after the branch
            ' above.
            FileXmlDataBaseUnit = My.Application.Info.DirectoryPath & "\" & RepDataBase & "\database_unit.xml"
        End If
    End Sub

    ''' <summary>
    ''' Each external cleanup step is wrapped in its own Try, so a failure (for example, nothing
    ''' attached) does not stop the window from closing.
    ''' </summary>
    Private Sub accueil_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Calls a macro in the attached workbook through ExObj.Run with three text arguments;
            ' any failure is ignored.
            ExObj.Run("distotablet.xls!setini", "PLOMB WORD", "Tableau appareil seul", "OUI")
        Catch ex As Exception

        End Try
        Try
            NewFrmUd.Close()
        Catch ex As Exception

        End Try

        ' Cancelling only signals the token. The loop ends at its pending delay, so a connection
        ' check already in progress can still finish after this line.
        StopSurveillance()
        client = Nothing

        fermeObjets()
        fermeProcessWinscp()
        '--------------------------------------------------------
        ' Lancement de la maj si il y en a une
        '--------------------------------------------------------
        If LancerMaj Then
            LancerMaj = False
            Process.Start(FileNameSetupPelteVo)
        End If

    End Sub

    ' Une méthode pour arrêter la surveillance proprement
    Protected Friend Sub StopSurveillance()
        ' The null-conditional call makes this a no-op when polling never started. Cancelling ends
        ' the pending Task.Delay with an OperationCanceledException, which the loop catches.
        _cts?.Cancel()
    End Sub

    ''' <summary>
    ''' Acts on right-clicks only. The shared context menu is emptied first. Columns 1 to 9, 14 and
    ''' 15 open the choice list as a modal dialog. The menu is then shown at the mouse position for
    ''' every column, after any dialog closes.
    ''' </summary>
    Private Sub dgvMesures_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        'afficher le formulaire de selection si le clic dorit est effectué sur un local
        If e.Button = Windows.Forms.MouseButtons.Right Then
            'effacer les items du menu contextuel
            RoomElementsForm.menuclicdroitUd.Items.Clear()
            Select Case e.ColumnIndex
                Case 1 To 9, 14, 15
                    '--------------------------------------------------------------------------------------------------------------------------
                    ' On lance la liste de choix
                    '--------------------------------------------------------------------------------------------------------------------------
                    frmListechoix.ShowDialog()
                Case Else
                    Exit Select
            End Select
            'affichage du menu contextuel
            RoomElementsForm.menuclicdroitUd.Show(System.Windows.Forms.Control.MousePosition)
        End If
    End Sub

    Private Sub modifierMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        frmListechoix.ShowDialog()
    End Sub

    ''' <summary>
    ''' EndEdit commits any cell still being edited before the selection changes. Every row holding
    ''' a selected cell becomes selected, and a row hit by several cells is just selected again.
    ''' </summary>
    Private Sub SelectMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        NewFrmMesures.dgvMesures.EndEdit()
        For Each Cellule As DataGridViewCell In NewFrmMesures.dgvMesures.SelectedCells
            NewFrmMesures.dgvMesures.Rows(Cellule.RowIndex).Selected = True
        Next
    End Sub

    ''' <summary>
    ''' Counterpart of the handler above: it commits the edit, then deselects each row that holds a
    ''' selected cell.
    ''' </summary>
    Private Sub deSelectMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        NewFrmMesures.dgvMesures.EndEdit()
        For Each Cellule As DataGridViewCell In NewFrmMesures.dgvMesures.SelectedCells
            NewFrmMesures.dgvMesures.Rows(Cellule.RowIndex).Selected = False
        Next
    End Sub

    Private Sub dgvMesures_DataError(sender As Object, e As DataGridViewDataErrorEventArgs)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        'transfert des données dans le DT
        enregistreMesuresDansDisto()
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs)
        creeFormUds()
    End Sub

    Private Sub PréparerUnDossierToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PréparerUnDossierToolStripMenuItem.Click
        '----------------------------------------------------------------------------------------------------------------------
        'Lance le formulaire de chargement la liste des UD's
        '----------------------------------------------------------------------------------------------------------------------
        creeFormUds()
    End Sub

    ''' <summary>
    ''' The encrypt and decrypt entries appear only when Ctrl is held as the File menu is clicked.
    ''' Visibility is recomputed on every click, so they hide again on a plain click.
    ''' </summary>
    Private Sub FichierToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FichierToolStripMenuItem.Click
        DécrypteFichierFEXToolStripMenuItem.Visible = My.Computer.Keyboard.CtrlKeyDown
        CrypteEnFichierFEXToolStripMenuItem.Visible = My.Computer.Keyboard.CtrlKeyDown
    End Sub

    Private Sub AProposToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AProposToolStripMenuItem.Click
        AboutBox1.ShowDialog()
    End Sub

    ''' <summary>
    ''' The export and save handlers below share one pattern: set a localized status message, make
    ''' the call, then clear the status.
    ''' </summary>
    Private Sub ExporterVersLeFenXSmartToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExporterVersLeFenXSmartToolStripMenuItem.Click
        statusText.Text = Resources.GetString("id008").ToString
        creeLeDossierFenxEtExporte(False)
        statusText.Text = ""
    End Sub

    Private Sub EnregistrerLeBrouillonToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnregistrerLeBrouillonToolStripMenuItem.Click
        statusText.Text = Resources.GetString("id009").ToString
        EnregistreEnBrouillon(True)
        statusText.Text = ""
    End Sub

    ''' <summary>
    ''' Called here with an empty name. The load handler instead passes the path of the draft it
    ''' found in the workbook folder.
    ''' </summary>
    Private Sub ReprendreUnBrouillonMesuresToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReprendreUnBrouillonMesuresToolStripMenuItem.Click
        ChargeUnBrouillonDeMesuresDt("")
        statusText.Text = ""
    End Sub

    Private Sub ChargerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChargerToolStripMenuItem.Click
        chargeUnBrouillon()
        statusText.Text = ""
    End Sub

    Private Sub ListeDesFichiersDeMesuresExistantsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ListeDesFichiersDeMesuresExistantsToolStripMenuItem.Click
        statusText.Text = Resources.GetString("id010").ToString
        chargeFormulaireListeDossiers()
        statusText.Text = ""
    End Sub

    ''' <summary>
    ''' The help PDF is chosen by CurrentLang and opened through the shell's file association. If
    ''' starting fails, the Process object is closed and the error dropped.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        Dim p As New Process
        If CurrentLang = langue.fr Then
            p.StartInfo.FileName = ChemAppli & "\aide_PelteVo_FR.pdf"
        Else
            p.StartInfo.FileName = ChemAppli & "\aide_PelteVo_EN.pdf"
        End If
        Try
            p.Start()
        Catch ex As Exception
            p.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Menu items added with empty text are hidden, provided the form has child controls.
    ''' </summary>
    Private Sub MenuStrip1_ItemAdded(sender As Object, e As ToolStripItemEventArgs) Handles MenuStrip1.ItemAdded
        If HasChildren AndAlso (e.Item.Text = "") Then
            e.Item.Visible = False
        End If
    End Sub


    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        releaseNotes.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
        lanceAssistance()
    End Sub

    ''' <summary>
    ''' The storage reset runs only after verifConnexionFenxByInfoLabel(True) confirms a connection,
    ''' the same gate used by the other analyser actions here.
    ''' </summary>
    Private Sub RéinitialisationDuStockageSurLeFEnXToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RéinitialisationDuStockageSurLeFEnXToolStripMenuItem.Click
        If verifConnexionFenxByInfoLabel(True) Then
            initialiseEspaceStockageFenX()
        End If
    End Sub

    Private Sub NouvelleVersionDisponibleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NouvelleVersionDisponibleToolStripMenuItem.Click
        verifVersionEnLigne(True)
    End Sub

    Private Sub DécrypteFichierFEXToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DécrypteFichierFEXToolStripMenuItem.Click
        Try
            '-------------------------------------------------------------------------------------------------
            ' Recuperation du fichier à décrypter
            '-------------------------------------------------------------------------------------------------
            Dim DialogBox As New OpenFileDialog
            DialogBox.Title = Resources.GetString("id012").ToString
            DialogBox.Filter = Resources.GetString("id013").ToString
            DialogBox.FilterIndex = 1
            DialogBox.InitialDirectory = ChemDossiers
            DialogBox.ShowDialog()
            ' The dialog result is not checked. A cancel leaves FileName empty, which ends the
            ' handler.
            If DialogBox.FileName = "" Then Exit Sub
            Dim nomfichier As String = DialogBox.FileName
            '-------------------------------------------------------------------------------------------------
            ' Decryptage du fichier fex
            '-------------------------------------------------------------------------------------------------
            nomfichier = DecrypteFichier(nomfichier, ".xml")
            ' The name returned by DecrypteFichier is joined to ChemDossiers, so the decrypted
            ' file is opened in the text editor from that folder. UseShellExecute is set after
            ' StartInfo is assigned and still applies, because both refer to the same object.
            Dim startinfo As New ProcessStartInfo("notepad.exe", ChemDossiers & "\" & nomfichier)
            Dim traitement As New Process()
            traitement.StartInfo = startinfo
            startinfo.UseShellExecute = False
            Try
                traitement.Start()
            Catch ex As Exception
                traitement.Close()
            End Try
        Catch ex As Exception
        End Try

    End Sub

    Private Sub CrypteEnFichierFEXToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CrypteEnFichierFEXToolStripMenuItem.Click
        Try
            '-------------------------------------------------------------------------------------------------
            ' Recuperation du fichier à crypter
            '-------------------------------------------------------------------------------------------------
            Dim DialogBox As New OpenFileDialog
            DialogBox.Title = Resources.GetString("id014").ToString
            DialogBox.Filter = Resources.GetString("id015").ToString
            DialogBox.FilterIndex = 1
            DialogBox.InitialDirectory = ChemDossiers
            DialogBox.ShowDialog()
            ' As above, a cancel leaves FileName empty and exits. The chosen file goes to
            ' crypteFichier with the .fex extension, and any error in the handler is swallowed.
            If DialogBox.FileName = "" Then Exit Sub
            '-------------------------------------------------------------------------------------------------
            ' Cryptage du fichier fex
            '-------------------------------------------------------------------------------------------------
            crypteFichier(DialogBox.FileName, ".fex", True, False)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Val returns 0 for text that does not start with a number, so an empty or cancelled input
    ''' sends 0 to valTruncated, with 0.01 as its second argument.
    ''' </summary>
    Private Sub TestToolStripMenuItem_Click(sender As Object, e As EventArgs)
        MsgBox(valTruncated(Val(InputBox(Resources.GetString("id016").ToString)), 0.01))
    End Sub

    Private Sub ParamètresToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ParamètresToolStripMenuItem.Click
        frmPreferences.ShowDialog()
    End Sub

    Private Sub ModificationDesListesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ModificationDesListesToolStripMenuItem.Click
        modifTables.ShowDialog()
    End Sub

    Private Sub ModèleDeLanalyseurToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ModèleDeLanalyseurToolStripMenuItem1.Click
        ' Changing the analyser model is refused while a UD form exists. The message is shown and
        ' the type dialog is skipped.
        If NewFrmUd IsNot Nothing Then
            MessageBox.Show(Resources.GetString("id198").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        typeFenx.ShowDialog()
    End Sub

    Private Sub ImporterDepuisLanalyseurToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImporterDepuisLanalyseurToolStripMenuItem.Click
        If verifConnexionFenxByInfoLabel(True) Then
            statusText.Text = Resources.GetString("id011").ToString
            importeFichiersMesuresDuFenx("")
            statusText.Text = ""
        End If
    End Sub

    Private Sub ImporterDepuisLaCarteSDToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImporterDepuisLaCarteSDToolStripMenuItem.Click
        ' An NC analyser type blocks the import before any folder is asked for.
        If CurrentAnalyseur = typeAnalyseur.NC Then
            MessageBox.Show(Resources.GetString("id179").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Définir le titre du Folder Dialog
        FolderBrowserDialog1.Description = Resources.GetString("id177").ToString
        ' The last browsed folder is remembered in the INI. An empty value starts the dialog at
        ' ChemDossiers. A remembered folder that no longer exists sets ChemSD to ChemDossiers
        ' without presetting the dialog.
        ChemSD = IniFile.GetCle(FichiniPelteVo, "configuration", "chemin parcourir", "", "")
        If ChemSD = "" Then
            FolderBrowserDialog1.SelectedPath = ChemDossiers
        Else
            If Not My.Computer.FileSystem.DirectoryExists(ChemSD) Then
                ChemSD = ChemDossiers
            Else
                FolderBrowserDialog1.SelectedPath = ChemSD
            End If
        End If

        ' Empêcher l'utilisateur de créer un nouveau dossier
        FolderBrowserDialog1.ShowNewFolderButton = False

        Dim result As DialogResult = FolderBrowserDialog1.ShowDialog()
        If result = DialogResult.OK Then
            ChemSD = FolderBrowserDialog1.SelectedPath
        End If
        ' Only a confirmed dialog with a non-empty path is saved back to the INI and imported.
        ' tempAccesLocal is raised only while the import runs and lowered afterwards.
        If result = DialogResult.OK AndAlso ChemSD <> "" Then
            IniFile.SetCle(FichiniPelteVo, "configuration", "chemin parcourir", ChemSD, "")
            tempAccesLocal = True
            statusText.Text = Resources.GetString("id011").ToString
            importeFichiersMesuresDuFenx(ChemSD)
            statusText.Text = ""
            tempAccesLocal = False

        End If

    End Sub
    ''' <summary>
    ''' Builds a new adapter from MdpAcces on every call and returns its connexion code. Only 0
    ''' leads to reading the analyser details into connectedAnalyseur. Any exception is logged
    ''' (version, inner exception, message and stack) and turned into -2.
    ''' </summary>
    Private Function checkConnexionAndFenxmodel(runFromTask As Boolean) As Integer
        Dim Adapt_Fen As dossierUDs2023.fonctions = Nothing

        Try
            Adapt_Fen = New dossierUDs2023.fonctions(MdpAcces)

            checkConnexionAndFenxmodel = Adapt_Fen.connexion(disableAutoFenxDetection)
            If checkConnexionAndFenxmodel = 0 Then
                'serial,Mspserver,Controller,FPGA,Cantor 
                connectedAnalyseur = InfoModeleFenx(Adapt_Fen, chemTemp)
                ' From the polling task (runFromTask True), the model check is skipped here. It
                ' runs instead inside the BeginInvoke callback, on the UI thread. Manual calls run
                ' it directly.
                If Not runFromTask Then verificationFenx1ouFenx2()
            End If
            Adapt_Fen = Nothing

        Catch ex As Exception
            logTxt.ecrit_log(VersionApp() & vbTab & If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, "") & ":" & ex.Message & ":" & ex.StackTrace, False)
            checkConnexionAndFenxmodel = -2

        End Try
    End Function


    ''' <summary>
    ''' The report dialog opens only when a measurements form exists.
    ''' </summary>
    Private Sub ImprimerLeRapportDeMesuresToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImprimerLeRapportDeMesuresToolStripMenuItem.Click
        If NewFrmMesures IsNot Nothing Then
            impression.ShowDialog()
        End If
    End Sub

    Private Sub EnregistrerAuFormatExcelxlsxToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnregistrerAuFormatExcelxlsxToolStripMenuItem.Click
        If NewFrmMesures IsNot Nothing Then
            ' Stand-alone sessions save through enregistreMesuresDansExcel. Sessions linked in /DT
            ' mode use enregistreMesuresDansDisto instead.
            If Not LancementAvecDisto Then
                enregistreMesuresDansExcel()
            Else
                enregistreMesuresDansDisto()
            End If
        End If
    End Sub

    Private Sub EnregistrerAuFormatXmlToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnregistrerAuFormatXmlToolStripMenuItem.Click
        EnregistrerMesuresAuFormatXML_FEX(typesMesures.mesuresXML)
    End Sub

    Private Sub EnregistrerAuFormatCSVToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnregistrerAuFormatCSVToolStripMenuItem.Click
        enregistreMesuresAuFormatCsv()
    End Sub

    Private Sub EnregistrerAuFormatPelteVoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnregistrerAuFormatPelteVoToolStripMenuItem.Click
        If NewFrmMesures IsNot Nothing Then
            ' The FEX variant is chosen by comparing the label text with resource id023: equal
            ' means direct measurements, anything else means indexed ones. Both strings must come
            ' from the same localized resource set for the match to hold.
            If NewFrmMesures.mesuresDirectesLabel.Text = Resources.GetString("id023").ToString Then
                EnregistrerMesuresAuFormatXML_FEX(typesMesures.mesuresDirectesFormatFEX)
            Else
                EnregistrerMesuresAuFormatXML_FEX(typesMesures.mesuresIndexeesFormatFEX)
            End If
        End If
    End Sub

    Private Sub MesuresDétalonnageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MesuresDétalonnageToolStripMenuItem.Click
        mesuresEtalons.ShowDialog()
    End Sub

    Private Sub SupprimeLesMesuresInutilesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SupprimeLesMesuresInutilesToolStripMenuItem.Click
        ' Nothing is done when no UD form is open or the grid has no rows.
        If NewFrmUd Is Nothing OrElse NewFrmUd.dgvMesuresDT.Rows.Count = 0 Then Exit Sub
        'sauvegarde du brouillon courant - mesures non traitées
        Dim EnregiStatus As Boolean = False
        ' The current grid is first saved as a draft named from the date (yyyy-MM-dd), a hyphen
        ' and the current culture's long time pattern, so the unfiltered measurements can be
        ' reloaded. EnregiStatus is not read afterwards here. Deletion is skipped when chkPlombTrx
        ' is checked, but renumbering always runs.
        EnregistreMesuresDtEnBrouillon(EnregiStatus, Now.Date.ToString("yyyy-MM-dd") & "-" & Now.ToString("T"))
        'suppression des mesures de petites valeurs
        If Not NewFrmUd.chkPlombTrx.Checked Then supprimeMesuresInutiles()
        'remumerotation des mesures restantes
        numeroteMesuresDt()
    End Sub

    Private Sub TransfertDesMesuresDansDistotabletToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TransfertDesMesuresDansDistotabletToolStripMenuItem.Click
        TransfertLesMesuresDansDisto()
    End Sub

    Private Sub AppliquerLaMiseÀJourFENX1V10ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AppliquerLaMiseÀJourFENX1V10ToolStripMenuItem.Click
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Application de la MAJ du module de mesure ref 1V10 
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------
        appliquerMajFenxV1_n1()

    End Sub

    ''' <summary>
    ''' Clicking the logo sets a status message, then queries the analyser and shows its details in
    ''' a message box.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBoxLogoFENX.Click
        statusText.Text = Resources.GetString("id200").ToString
        recupInfoFenxConnecte(True)
    End Sub

    ''' <summary>
    ''' Builds its own adapter and reads the model details and measurement count straight away,
    ''' without calling connexion first as checkConnexionAndFenxmodel does.
    ''' </summary>
    Private Sub recupInfoFenxConnecte(Optional afficheMsg As Boolean = True)
        Dim Adapt_Fen As dossierUDs2023.fonctions = Nothing

        Adapt_Fen = Nothing
        Adapt_Fen = New dossierUDs2023.fonctions(MdpAcces)

        If Adapt_Fen IsNot Nothing Then
            'serial,Mspserver,Controller,FPGA,Cantor 
            connectedAnalyseur = InfoModeleFenx(Adapt_Fen, chemTemp)

            'Affiche le nombre de mesure
            Dim nbrMesure As Integer = Adapt_Fen.nbr_measures()

            ' The measurement count is compared with the NbMaxMesuresFenX setting. Reaching or
            ' passing it shows a warning, but the rest of the method still runs.
            If nbrMesure >= My.MySettings.Default.NbMaxMesuresFenX Then
                MessageBox.Show(Resources.GetString("id118").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            PictureBoxLogoConnexion.Visible = True
            nomFenxConnecte.Visible = True

            Dim reponse As Boolean
            ' A non-empty serial number is the only sign of a reachable analyser. With one, the
            ' icon reflects the adapter's wired or wireless link. A model name equal to "FENX2",
            ' ignoring case, activates the second generation; any other name activates the first.
            If connectedAnalyseur.numSerie <> "" Then
                reponse = True
                If Adapt_Fen.ConnexionType = fonctions.TypeConnection.filaire Then
                    PictureBoxLogoConnexion.Image = My.Resources._20_network
                Else
                    PictureBoxLogoConnexion.Image = My.Resources._20_wifi_ok
                End If
            Else
                reponse = False
            End If

            If reponse Then
                'détection du modèle fenx1 ou fenx2
                If connectedAnalyseur.modele.ToUpper = "FENX2" Then
                    definitFenx2Actif()
                Else
                    definitFenx1Actif()
                End If
                statusText.Text = ""

                System.Windows.Forms.Cursor.Current = Cursors.Default
                ' With afficheMsg, the details and the count read above are shown. The status text
                ' is cleared on every path at the end.
                If afficheMsg Then MessageBox.Show("Modèle : " & connectedAnalyseur.modele & vbCrLf &
                                                    "N° série : " & connectedAnalyseur.numSerie & vbCrLf &
                                                    "MSP Server : " & connectedAnalyseur.versionMspServer & vbCrLf &
                                                    "Controller : " & connectedAnalyseur.versionController & vbCrLf &
                                                    "Version Cantor : " & connectedAnalyseur.versionCantor & vbCrLf &
                                                    "MSP Firmware : " & connectedAnalyseur.versionMspFirmware & vbCrLf &
                                                    "Nombre de mesures : " & CStr(nbrMesure), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                PictureBoxLogoConnexion.Image = My.Resources._20_network_off
            End If

        Else
            PictureBoxLogoConnexion.Image = My.Resources._20_network_off
        End If
        statusText.Text = ""
        Adapt_Fen = Nothing
    End Sub

    Private Sub AppliquerLaMiseÀJourFENX1002ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AppliquerLaMiseÀJourFENX1002ToolStripMenuItem.Click
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Application de la MAJ du module de mesure ref 1V10 avec spectre
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------
        appliquerMajFenxV1_n2()
    End Sub

    Private Sub AppliquerLaMiseÀJourFENX1003ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AppliquerLaMiseÀJourFENX1003ToolStripMenuItem.Click
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Application de la MAJ du module de mesure ref 1V10 et auto test à 150KV
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------
        appliquerMajFenxV1_n3()
    End Sub

    Private Sub MiseÀNiveauDateEtHeureToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MiseÀNiveauDateEtHeureToolStripMenuItem.Click
        executeScriptDate()
    End Sub

    ''' <summary>
    ''' Uses the same NC gate as the SD import, then a connection check. The dust form opens as a
    ''' non-modal MDI child of this window.
    ''' </summary>
    Private Sub IMmporterLesMesuresDePoussièresToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IMmporterLesMesuresDePoussièresToolStripMenuItem.Click
        If CurrentAnalyseur = typeAnalyseur.NC Then
            MessageBox.Show(Resources.GetString("id210").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If verifConnexionFenxByInfoLabel(True) Then
            frmMesuresPoussieres.MdiParent = Me
            frmMesuresPoussieres.Show()
        End If
    End Sub

    Private Sub EnregistreLesMesuresPoussièresAuFormatCSVToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnregistreLesMesuresPoussièresAuFormatCSVToolStripMenuItem.Click
        enregistreMesuresPoussieresAuFormatCsv()
    End Sub

    ''' <summary>
    ''' An empty ChemDossiers is reloaded from the INI first. The path is wrapped in double quotes
    ''' so a folder with spaces reaches the file explorer as one argument.
    ''' </summary>
    Private Sub OuvreLeRépertoireDesDossiersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OuvreLeRépertoireDesDossiersToolStripMenuItem.Click
        Try
            If ChemDossiers.Length = 0 Then
                ChemDossiers = IniFile.GetCle(FichiniPelteVo, "configuration", "chemin enregistrement dossiers", "", "")
            End If
            Process.Start("explorer.exe", """" & ChemDossiers & """")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub EnregistrerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnregistrerToolStripMenuItem.Click

    End Sub

    Private Sub AppliqureLaMiseÀJourFEnX2001032024ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AppliqureLaMiseÀJourFEnX2001032024ToolStripMenuItem.Click
        appliquerMajFenxV2_n1()


    End Sub

    ''' <summary>
    ''' Saving the current entry as a draft acts only in /DT mode; otherwise the click does nothing.
    ''' </summary>
    Private Sub EnregistreLaSaisieEnCoursToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnregistreLaSaisieEnCoursToolStripMenuItem.Click
        If LancementAvecDisto Then
            EnregistreEnBrouillon(False)
        End If
    End Sub

    Private Sub EnregistrerAuFormatCSVAvecLesValeursToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnregistrerAuFormatCSVAvecLesValeursToolStripMenuItem.Click
        EnregistreUDsAvecValeursAuFormatCsv()
    End Sub

    Private Sub ScreenshotToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ScreenshotToolStripMenuItem.Click
        lanceScreenShotFenx()

    End Sub

    ''' <summary>
    ''' Direct import from the analyser needs a confirmed connection. The SD-card variant below
    ''' passes True and skips that check.
    ''' </summary>
    Private Sub DepuisLanalyseurToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DepuisLanalyseurToolStripMenuItem.Click
        If verifConnexionFenxByInfoLabel(True) Then
            importMesuresDirectes(False)
        End If
    End Sub


    Private Sub DepuisLaCarteSDToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DepuisLaCarteSDToolStripMenuItem.Click
        importMesuresDirectes(True)
    End Sub

    ''' <summary>
    ''' Acts only when automatic detection is off; with it on, the background loop owns the icon and
    ''' label, and this click only flips the cursor. A non-zero result shows the disconnected state.
    ''' A result of 0 shows the serial number and a wired or wireless icon taken from connexionType.
    ''' </summary>
    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBoxLogoConnexion.Click
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        If disableAutoFenxDetection Then
            If checkConnexionAndFenxmodel(False) <> 0 Then
                statusText.Text = ""
                nomFenxConnecte.Text = "Analyseur non connecté"
                PictureBoxLogoConnexion.Image = My.Resources._20_network_off
                PictureBoxLogoConnexion.Visible = True
                nomFenxConnecte.Visible = True

            Else
                nomFenxConnecte.Text = connectedAnalyseur.numSerie
                PictureBoxLogoConnexion.Visible = True
                nomFenxConnecte.Visible = True
                If connectedAnalyseur.connexionType = typeConnection.filaire Then
                    PictureBoxLogoConnexion.Image = My.Resources._20_network
                Else
                    PictureBoxLogoConnexion.Image = My.Resources._20_wifi_ok
                End If
                System.Console.WriteLine(connectedAnalyseur.modele)

            End If
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' The toggle reads the saved setting rather than the disableAutoFenxDetection field, then
    ''' writes the opposite back, saves it and updates the field. StartSurveillance must come after
    ''' the field change, because it exits early while the field is True.
    ''' </summary>
    Private Sub PictureBoxModeDetect_Click(sender As Object, e As EventArgs) Handles PictureBoxModeDetect.Click

        '---------------------------------------------------------------------
        ' Changement de l'état du mode de détection.
        '---------------------------------------------------------------------
        If CBool(My.MySettings.Default("disableAutoDetectFenx").ToString) Then
            PictureBoxModeDetect.Image = My.Resources._48_on

            ToolTip1.SetToolTip(PictureBoxModeDetect, "Activé : Détection automatique de l'analyseur")
            My.MySettings.Default("disableAutoDetectFenx") = False
            My.MySettings.Default.Save()  ' Ne pas oublier de sauvegarder les changements
            disableAutoFenxDetection = False
            StartSurveillance()
        Else
            PictureBoxModeDetect.Image = My.Resources._48_off
            ToolTip1.SetToolTip(PictureBoxModeDetect, "Désactivé : Détection automatique de l'analyseur")
            My.MySettings.Default("disableAutoDetectFenx") = True
            My.MySettings.Default.Save()
            disableAutoFenxDetection = True
            StopSurveillance()
            statusText.Text = ""
            StatusStrip1.Refresh()
        End If
    End Sub


    Private Sub InformationsDuneMesureToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InformationsDuneMesureToolStripMenuItem.Click
        If verifConnexionFenxByInfoLabel(True) Then
            ' IsNumeric also accepts decimals, which CInt later rounds to the nearest integer,
            ' with halves going to the even one. Non-numeric text is rejected with an error
            ' message; this includes the empty string a cancelled box returns.
            Dim NumeroMesure As String = InputBox("Numéro de la mesure ?", "Informations d'une mesure", "1")

            ' Vérifier si le numéro est un nombre valide
            If Not IsNumeric(NumeroMesure) Then
                MessageBox.Show("Le numéro de la mesure doit être un nombre.", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Établir la connexion avec l'analyseur
            Dim Adapt_Fen As New dossierUDs2023.fonctions(MdpAcces)
            Dim connectionResult As Integer
            Try
                ' A connection exception ends the handler with a message. A non-zero code ends it
                ' without one.
                connectionResult = Adapt_Fen.connexion(disableAutoFenxDetection)
            Catch ex As Exception
                MessageBox.Show("Erreur de connexion à l'analyseur : " & ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            If connectionResult = 0 Then
                ' Utiliser la fonction recherche() de dossierUDs2023 pour récupérer les informations
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Try
                    Dim mesureInfo As dossierUDs2023.fonctions.mesure = Adapt_Fen.recherche(CInt(NumeroMesure), False, False)
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    ' Vérifier si la mesure a bien été trouvée
                    If mesureInfo.concentration = 0 AndAlso mesureInfo.sigma = 0 AndAlso mesureInfo.livetime = 0 Then
                        MessageBox.Show(String.Format("Aucune mesure {0} trouvée", NumeroMesure), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        ' Afficher les informations de la mesure complète
                        MessageBox.Show("Id : " & mesureInfo.idNap &
                   vbCrLf & "Fichier : " & mesureInfo.nomFichier &
                   vbCrLf & "Date : " & mesureInfo.date &
                   vbCrLf & "Durée : " & mesureInfo.duréeMesure &
                   vbCrLf & "Concentration : " & mesureInfo.concentration.ToString("F2") & " (" & mesureInfo.concentration & ")" &
                   vbCrLf & "Sigma : " & mesureInfo.sigma.ToString("F2") & " (" & mesureInfo.sigma & ")" &
                   vbCrLf & "Résultat : " & mesureInfo.resultat, NomApp & " - Information mesure", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    End If
                Catch ex As Exception
                    ' Gestion des erreurs de lecture
                    MessageBox.Show(String.Format("Erreur de lecture de la mesure '{0}'. Erreur : {1}", NumeroMesure, ex.Message), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                System.Windows.Forms.Cursor.Current = Cursors.Default
            End If


        End If


    End Sub

    ''' <summary>
    ''' Polls the analyser every 10 seconds on a thread-pool task until cancelled, and does nothing
    ''' while detection is disabled. Any earlier loop is cancelled before the new token source
    ''' replaces _cts.
    ''' </summary>
    Protected Friend Sub StartSurveillance()
        If disableAutoFenxDetection Then Exit Sub ' Ne pas démarrer si l'auto-détection est désactivée
        ' Annuler l'opération en cours, si besoin
        _cts?.Cancel()

        ' Créer un nouveau CancellationTokenSource
        _cts = New CancellationTokenSource()

        ' Démarrer la surveillance asynchrone
        Task.Run(Async Function()
                     ' The token is taken from _cts when the task starts. A later restart replaces
                     ' _cts, but this loop keeps its own token, which the restart has already
                     ' cancelled.
                     Dim token As CancellationToken = _cts.Token
                     Try

                         While Not token.IsCancellationRequested
                             Dim result As Integer
                             System.Windows.Forms.Cursor.Current = Cursors.Default
                             ' The check runs on the background thread. Its result is captured by
                             ' the closure and applied on the UI thread, because controls may only
                             ' be changed from the thread that created them.
                             result = checkConnexionAndFenxmodel(True)
                             ' Mise à jour de l'interface sur le thread de l'interface
                             If Me.IsHandleCreated Then
                                 ' BeginInvoke needs a window handle, hence the IsHandleCreated
                                 ' test. It queues the update without waiting, so the next delay
                                 ' starts at once. Only -2 is shown as disconnected. Any other
                                 ' code shows the serial number from connectedAnalyseur and reruns
                                 ' the model check.
                                 Me.BeginInvoke(New MethodInvoker(Sub()

                                                                      If result = -2 Then
                                                                          statusText.Text = ""
                                                                          nomFenxConnecte.Text = "Analyseur non connecté"
                                                                          PictureBoxLogoConnexion.Image = My.Resources._20_network_off
                                                                          PictureBoxLogoConnexion.Visible = True
                                                                          nomFenxConnecte.Visible = True
                                                                      Else
                                                                          nomFenxConnecte.Text = connectedAnalyseur.numSerie
                                                                          If connectedAnalyseur.connexionType = typeConnection.filaire Then
                                                                              PictureBoxLogoConnexion.Image = My.Resources._20_network
                                                                          Else
                                                                              PictureBoxLogoConnexion.Image = My.Resources._20_wifi_ok
                                                                          End If
                                                                          PictureBoxLogoConnexion.Visible = True
                                                                          nomFenxConnecte.Visible = True
                                                                          verificationFenx1ouFenx2()

                                                                      End If
                                                                  End Sub))
                             End If

                             ' Attendre 10 secondes ou jusqu'à ce que l'opération soit annulée
                             Await Task.Delay(10000, token)
                         End While

                     Catch ex1 As OperationCanceledException
                         ' La tâche a été annulée
                     Catch ex As Exception
                         ' Gérer les exceptions non attendues
                     End Try
                 End Function)
    End Sub

End Class
