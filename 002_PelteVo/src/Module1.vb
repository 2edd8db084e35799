Imports Microsoft.Win32
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.IO.Ports
Imports System.Threading
Imports System.Data
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports System.Management   'ajout manuel des reférences nécessaires
Imports MesuresFEnX

Partial Module Module1
    ''' <summary>
    ''' The Excel application and worksheet references below are module-level, so any code that
    ''' opens the workbook shares one instance through these fields.
    ''' </summary>
    Public ExObj As Excel.Application  'création de l'object excel
    Public OmWorksheet As Excel.Worksheet 'Feuilles à copier
    Public ShInfo As Excel.Worksheet
    Public ShPlomb As Excel.Worksheet
    Public ShDest As Excel.Worksheet
    Public SelectedRange As Excel.Range
    Public Resources As System.Resources.ResourceManager
    ''' <summary>
    ''' MyCultureInfoEn and MyCultureInfoFrJaJP are built when the module is first used.
    ''' MyCultureInfoFr and CurrentCultureInfo start as Nothing until some other code assigns them.
    ''' </summary>
    Public MyCultureInfoEn As CultureInfo = New CultureInfo("en-US")
    Public MyCultureInfoFr As CultureInfo
    Public MyCultureInfoFrJaJP As CultureInfo = New CultureInfo("ja-JP")

    Public MyDateTime As Date
    Public ChemDisto As String
    Public ChemAppliDt As String
    Public NomFichierExcel As String
    Public ChemFichierExcel As String
    Public MesuresAvecDisto As Boolean
    Public LancerMaj As Boolean
    Public FileNameSetupPelteVo As String
    '______________________________________________________________ objets types en lecture et écriture des fichiers INI
    'INI type communs
    Public ClsOutils As renmeNix.Outils
    Public IniFile As renmeNix.ComINI
    Public logTxt As renmeNix.LogErreur
    Public TrouveMesuresPB As Boolean

    '______________________________________________________________ biblio 
    Public Declare Function GetLocaleInfo Lib "kernel32" Alias "GetLocaleInfoA" (ByVal Locale As Integer, ByVal LCTYPE As Integer, ByVal lpLCData As String, ByVal cchData As Integer) As Integer
    ''' <summary>
    ''' These are declared against the ANSI entry points of kernel32, so the locale strings are
    ''' passed as single-byte text. DecimalSeparator below is the only code here that calls them.
    ''' </summary>
    Public Declare Function SetLocaleInfo Lib "kernel32" Alias "SetLocaleInfoA" (ByVal Locale As Integer, ByVal LCTYPE As Integer, ByVal lpLCData As String) As Integer
    Public Declare Function GetUserDefaultLCID Lib "kernel32" () As Integer
    ''' <summary>
    ''' This is the Win32 LCTYPE value that asks for the decimal separator of a locale.
    ''' </summary>
    Public Const LOCALE_SDECIMAL = 14
    Public LesepWindows As String

    Public oneDrive As New oneDriveConvert.OneDrivePathConverter

    Public ChemDossiers As String
    Public ChemDust As String
    Public ChemSD As String
    Public NewFrmMesures As frmMesures
    Public NewFrmUd As RoomElementsForm
    Public NewFrmSpectre As frmGraphSpectre

    Public InstanceExcelExist As Boolean
    Public LancementAvecDisto As Boolean

    Public ImportSpectre As Boolean

    Public LeMotDePasseOk As Boolean
    Public XmlDirect As Boolean

    Public FrmDestListeChoix As Form

    Public _destField As String
    Public ColOrderUd As DataGridViewColumn
    Public ColOrderPieceEtMesure As DataGridViewColumn
    Public ColOrderMes As DataGridViewColumn

    Public FilesToImport As ArrayList
    ''' <summary>
    ''' The application name and folder are read once, when the module initializes. ChemAppli is the
    ''' base folder that lanceAssistance uses to find its executable.
    ''' </summary>
    Public NomApp As String = My.Application.Info.AssemblyName
    Public ChemAppli As String = My.Application.Info.DirectoryPath
    Public FichiniListes As String = "listes.ini"
    Public FichiniPelteVo As String = "peltevo.ini"
    Public FichiniDt As String = "distotablet.ini"
    Public chemTemp As String = My.Computer.FileSystem.SpecialDirectories.Temp
    Public TriOrdreSaisiePiece As Boolean = True
    Public verificationTypeFenx As Boolean = False
    Public ModeDebug As Boolean = False
    Public VerifVersionAuLancement As Boolean = True
    Public ColImgLocal As Integer
    Public colImgElt As Integer
    Public colImgSub As Integer
    Public colImgRvt As Integer
    Public nomDuLocalOuTout As String
    Public SplitterDistance As Integer = 335
    Public AccesDistant As Boolean = True
    Public tempAccesLocal As Boolean = False
    Public proposerValeurAleatoire As Boolean
    Public snAnalyzer As String
    Public modeleDeFenx As String
    Public chemDustLocal As String

    'import des résultats de mesures
    Public tableMesuresDt As DataTable
    Public dvMesuresDT As DataView

    'usd pour conserver les 1000 dernières mesures
    Private TabEltCopie(1000, 28) As String
    ''' <summary>
    ''' VB array bounds are inclusive, so TabEltCopie holds 1001 rows of 29 string columns.
    ''' CopiedElementCount starts at zero.
    ''' </summary>
    Private CopiedElementCount As Integer = 0
    Public NumUd As Integer = 0
    Public valSeuilPositif As Double = 1

    Public draEnClair As Boolean = False
    Public logicielSource As String = ""
    Public StyleMes3 As New DataGridViewCellStyle

    Public LoadedList As typeListeXML
    Public ConnectedLan As String = ""
    Public CurrentCultureInfo As CultureInfo
    Public afficherMsgMajFenx As Boolean = True

    Public valDeltaCorrectif As Double = -1
    Public CurrentLang As langue
    Public disableAutoFenxDetection As Boolean = False
    Public CurrentAnalyseur As typeAnalyseur

    Public connectedAnalyseur As modeleFenx
    Public currentConnection As typeConnection
    Public majAnalyseur003ToDo As Boolean
    Public dossierFenx As MesuresFEnX.fonctions
    Public FileXmlDataBaseUnit As String
    Public RepDataBase As String
    Public RepLocaux As String
    Public repElements As String
    Public repSubstrats As String
    Public repRevetements As String

    Public client As NativeWifi.WlanClient

    ' Handle to the cancellation token source.
    Public serviceWlanActif As Boolean
    Public _cts As CancellationTokenSource

    ''' <summary>
    ''' Main does by hand the startup work of the VB application framework. The order matters:
    ''' visual styles and text rendering must be set before any form is created, or the call fails
    ''' or has no effect.
    ''' </summary>
    Public Sub Main()
        ' Ce que faisait le cadre d'application VB : styles visuels, utilisateur Windows, puis
        ' l'instance par défaut d'accueil (les modules écrivent dans accueil.statusText).
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        My.User.InitializeWithWindowsUser()
        ' Main runs the default instance of accueil, which is the same object that the rest of
        ' this module reads and writes as accueil. Closing it ends Application.Run and returns
        ' from Main.
        Application.Run(My.Forms.accueil)
    End Sub
    ''' <summary>
    ''' Compares two dotted versions part by part, numerically, on at most three levels. For
    ''' example, "2.10.1" against "2.9.5" gives 2 = 2 on the first part, then 10 &gt; 9 on the
    ''' second, so the result is superieur. A text comparison would have put "10" before "9".
    ''' </summary>
    Public Function versionCompareEgal(versionToCheck As String, versionRef As String) As versionResult
        Try

            If versionToCheck = versionRef Then Return versionResult.egal

            Dim i As Integer
            Dim j As Integer
            Dim sousVersion As String
            Dim sousVersionRef As String
            ' When there is no dot, the whole string is the part. Then Mid(..., i + 1) leaves an
            ' empty remainder, which Val reads as 0, so "3" compares like "3.0.0".
            i = InStr(1, versionToCheck, ".")
            If i = 0 Then i = Len(versionToCheck) + 1
            sousVersion = Mid(versionToCheck, 1, i - 1)
            j = InStr(1, versionRef, ".")
            If j = 0 Then j = Len(versionRef) + 1
            sousVersionRef = Mid(versionRef, 1, j - 1)

            ' Val reads the leading digits and ignores trailing text, so "4b" counts as 4. A part
            ' with no digits at all counts as 0.
            If Val(sousVersionRef) > Val(sousVersion) Then
                Return versionResult.inferieur

            ElseIf Val(sousVersion) > Val(sousVersionRef) Then
                Return versionResult.superieur
            End If

            ' The first part and its dot are cut off, so the same search on the next dot now finds
            ' the second part.
            versionToCheck = Mid(versionToCheck, i + 1)
            versionRef = Mid(versionRef, j + 1)

            i = InStr(1, versionToCheck, ".")
            If i = 0 Then i = Len(versionToCheck) + 1
            sousVersion = Mid(versionToCheck, 1, i - 1)
            j = InStr(1, versionRef, ".")
            If j = 0 Then j = Len(versionRef) + 1
            sousVersionRef = Mid(versionRef, 1, j - 1)

            If Val(sousVersionRef) > Val(sousVersion) Then
                Return versionResult.inferieur
            ElseIf Val(sousVersion) > Val(sousVersionRef) Then
                Return versionResult.superieur
            End If

            sousVersion = Mid(versionToCheck, i + 1)
            sousVersionRef = Mid(versionRef, j + 1)
            If Val(sousVersionRef) > Val(sousVersion) Then
                Return versionResult.inferieur
            ElseIf Val(sousVersion) > Val(sousVersionRef) Then
                Return versionResult.superieur
            End If
            ' This is reached when all three levels tie numerically but the strings differ, as
            ' with "1.02.3" against "1.2.3".
            Return versionResult.inferieur

        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' The connection state is judged only from the text of the accueil label. If the label
    ''' contains the id184 resource text, the answer is False, and the id185 message is shown when
    ''' afficheMsg is set.
    ''' </summary>
    Public Function verifConnexionFenxByInfoLabel(Optional afficheMsg As Boolean = True) As Boolean
        If accueil.nomFenxConnecte.Text.Contains(Resources.GetString("id184").ToString) Then
            If afficheMsg Then MessageBox.Show(Resources.GetString("id185").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Only English has translations here. For ja and fr the match leaves valeurRetour empty, and
    ''' the last check hands back the input unchanged. Only the spellings listed in each Case match.
    ''' </summary>
    Public Function Traduit(texte As String) As String
        Dim valeurRetour As String = ""
        Select Case texte
            Case "Etat d'Usage", "Etat d'usage"
                If CurrentLang = langue.en Then valeurRetour = "Normal use"
            Case "Non Visible", "Non visible"
                If CurrentLang = langue.en Then valeurRetour = "Not visible"
            Case "Dégradé"
                If CurrentLang = langue.en Then valeurRetour = "Deteriorated"
            Case "Non Dégradé"
                If CurrentLang = langue.en Then valeurRetour = "Not deteriorated"

            Case "Centre"
                If CurrentLang = langue.en Then valeurRetour = "Center"

            Case "Haut"
                If CurrentLang = langue.en Then valeurRetour = "Up"

            Case "Bas"
                If CurrentLang = langue.en Then valeurRetour = "Down"

            Case "Gauche"
                If CurrentLang = langue.en Then valeurRetour = "Left"

            Case "Droite"
                If CurrentLang = langue.en Then valeurRetour = "Right"

            Case "Mur"
                If CurrentLang = langue.en Then valeurRetour = "Wall"

            Case "Plafond"
                If CurrentLang = langue.en Then valeurRetour = "Ceiling"

            Case "Porte", "porte"
                If CurrentLang = langue.en Then valeurRetour = "Door"

            Case "Bati porte"
                If CurrentLang = langue.en Then valeurRetour = "Door casing"

            ' "Bati porte" and "Dormant porte" both map to "Door casing", so two French labels
            ' give the same English text. The window cases below do the same.
            Case "Dormant porte"
                If CurrentLang = langue.en Then valeurRetour = "Door casing"

            Case "Ouvrant porte"
                If CurrentLang = langue.en Then valeurRetour = "Door sash"

            Case "Fenêtre", "fenêtre"
                If CurrentLang = langue.en Then valeurRetour = "Window"

            Case "Bati fenêtre"
                If CurrentLang = langue.en Then valeurRetour = "Window casing"

            Case "Dormant fenêtre"
                If CurrentLang = langue.en Then valeurRetour = "Window casing"

            Case "Ouvrant fenêtre"
                If CurrentLang = langue.en Then valeurRetour = "Window sash"

            Case "Volet"
                If CurrentLang = langue.en Then valeurRetour = "Shutter"

            Case "Plinthe"
                If CurrentLang = langue.en Then valeurRetour = "Baseboard"

            Case "Brut", "brut"
                If CurrentLang = langue.en Then valeurRetour = "Raw"

            Case Else
                valeurRetour = texte
        End Select
        ' This fallback also covers a matched case when CurrentLang is not English.
        If valeurRetour = "" Then valeurRetour = texte 'identique pour les langues ja et fr
        Return valeurRetour
    End Function
    ''' <summary>
    ''' Reads and writes the decimal separator of the Windows user's default locale, not the .NET
    ''' culture of the thread.
    ''' </summary>
    Public Property DecimalSeparator() As String
        Get
            Dim r As String
            Dim i As Integer
            Dim Lcid As Integer
            Lcid = GetUserDefaultLCID()
            ' Called with a null buffer and a size of 0, GetLocaleInfo returns the size it needs,
            ' counting the terminating null. For "," it returns 2, so i = 1.
            i = GetLocaleInfo(Lcid, LOCALE_SDECIMAL, vbNullString, 0) - 1
            r = Space$(i)
            ' The second call fills the i spaces of r, and i + 1 leaves room for the terminator.
            GetLocaleInfo(Lcid, LOCALE_SDECIMAL, r, i + 1)
            DecimalSeparator = r
        End Get
        Set(ByVal Value As String)
            ' An empty value is ignored, and so is anything other than "." or ",". Only those two
            ' characters are written to the user locale.
            If Value = "" Then
            ElseIf Value = "." Or Value = "," Then
                SetLocaleInfo(GetUserDefaultLCID(), LOCALE_SDECIMAL, Value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Starts the support executable that sits in the application folder. If it is missing or fails
    ''' to start, the id076 message is shown with the path, and the function returns False.
    ''' </summary>
    Public Function lanceAssistance() As Boolean
        Try
            Dim SInfo As System.Diagnostics.ProcessStartInfo = New System.Diagnostics.ProcessStartInfo(ChemAppli & "\AnyDesk.exe")
            System.Diagnostics.Process.Start(SInfo)
            Return True
        Catch ex As Exception
            MessageBox.Show(Resources.GetString("id076").ToString & " :  " & ex.Message, ChemAppli & "\AnyDesk.exe", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Nothing happens at all when no network is available, and the afficheMsg message is not shown
    ''' in that case either. The English UI downloads the installer whose name carries "_EN_".
    ''' </summary>
    Public Sub verifVersionEnLigne(afficheMsg As Boolean)
        If My.Computer.Network.IsAvailable Then
            Dim versionActuelle As String = ClsOutils.versionApp.ToString
            Dim versionDispo As String = ClsOutils.versionEnLigne(renmeNix.Outils.nomLogiciel.pelteVo)
            Dim l As String
            Dim nomTrad As String = "SetupPelteVo_"
            If CurrentLang = langue.en Then
                nomTrad = "SetupPelteVo_EN_"
            End If
            l = "https://downloads.example/peltevo/" & nomTrad & versionDispo & ".exe"
            Dim clientWeb As New WebClient

            ' The download is offered only when versionCompare returns True and the user answers
            ' Yes. The default button is No.
            If ClsOutils.versionCompare(versionActuelle, versionDispo) Then
                If MessageBox.Show(String.Format(Resources.GetString("id092").ToString, versionDispo), NomApp, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    Try
                        ' The installer is saved in the user's Documents folder under the same
                        ' name as the file on the server.
                        FileNameSetupPelteVo = My.Computer.FileSystem.SpecialDirectories.MyDocuments.ToString & "\" & nomTrad & versionDispo & ".exe"
                        Dim result As Boolean
                        Dim urlValide As String = l 'chaine pour valider l'url dans un messagebox
                        Dim chVal As String = Nothing 'chaine pour valider l'url dans la fonction
                        ' A malformed URL skips the download without any message.
                        result = Uri.IsWellFormedUriString(l, UriKind.Absolute)

                        If result Then
                            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                            ' With no proxy, the request goes straight to the server, and
                            ' UseDefaultCredentials sends the Windows credentials of the current
                            ' user.
                            clientWeb.Proxy = Nothing
                            Try
                                ' This callback is set for the whole process, so it applies to
                                ' every later HTTPS request in the application. It accepts a
                                ' certificate only when there are no SSL policy errors.
                                ServicePointManager.ServerCertificateValidationCallback = AddressOf AcceptAllCertifications
                                chVal = urlValide
                                ' The handlers are attached before DownloadFileAsync starts, so
                                ' progress and completion reach the status bar.
                                AddHandler clientWeb.DownloadFileCompleted, AddressOf DownloadFileCompleted
                                AddHandler clientWeb.DownloadProgressChanged, AddressOf ProgressChanged
                                clientWeb.UseDefaultCredentials = True
                                ' Any installer left by an earlier download is deleted before the
                                ' new one is written.
                                If My.Computer.FileSystem.FileExists(FileNameSetupPelteVo) Then
                                    My.Computer.FileSystem.DeleteFile(FileNameSetupPelteVo)
                                End If
                                accueil.statusText.Text = Resources.GetString("id093").ToString & " " & nomTrad & versionDispo & ".exe"
                                accueil.ToolStripProgressBar1.Visible = True
                                ' DownloadFileAsync returns at once. The rest of the work happens
                                ' in ProgressChanged and DownloadFileCompleted, on the UI thread
                                ' that started it.
                                clientWeb.DownloadFileAsync(New Uri(chVal), FileNameSetupPelteVo)
                            Catch ex As Exception
                                MessageBox.Show(ex.Message, NomApp)
                            End Try

                            clientWeb.Dispose()
                            clientWeb = Nothing
                            System.Windows.Forms.Cursor.Current = Cursors.Default
                        End If

                    Catch ex As Exception
                        MessageBox.Show(ex.InnerException.ToString)
                    Finally
                        clientWeb = Nothing
                    End Try
                End If
            Else
                If afficheMsg Then MessageBox.Show(Resources.GetString("id094").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when sslPolicyErrors is None, which gives the same acceptance rule as the
    ''' default check.
    ''' </summary>
    Public Function AcceptAllCertifications(ByVal sender As Object, ByVal certification As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function
    ''' <summary>
    ''' ProgressPercentage runs from 0 to 100, which fits the default 0 to 100 range of the progress
    ''' bar.
    ''' </summary>
    Private Sub ProgressChanged(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Dim percentage As Integer = e.ProgressPercentage
        accueil.ToolStripProgressBar1.Value = percentage
    End Sub
    ''' <summary>
    ''' The status bar is reset first, whatever the outcome. On cancel or error the handler stops
    ''' there, showing the error message if there is one.
    ''' </summary>
    Private Sub DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
        accueil.ToolStripProgressBar1.Visible = False
        accueil.statusText.Text = ""
        If e.Cancelled OrElse e.Error IsNot Nothing Then
            If e.Error IsNot Nothing Then MessageBox.Show(e.Error.Message, NomApp)
            Return
        End If
        ' If the user accepts, LancerMaj is set before accueil closes. That order lets code that
        ' runs after Application.Run returns in Main see the choice.
        If MessageBox.Show(Resources.GetString("id095").ToString(), NomApp, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            LancerMaj = True
            accueil.Close()
        End If
    End Sub
End Module
