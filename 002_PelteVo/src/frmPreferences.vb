' A preferences dialog that loads settings from the PelteVo ini file and from My.Settings into its
' controls, and writes them back when OK is clicked. Load pauses the main form's surveillance and
' FormClosed restarts it, so every way of closing the dialog resumes it. OK writes the ini keys
' first and then updates the shared globals (language, culture, threshold, random-value flag,
' folder path). It also pushes some choices straight into controls of the main form and of
' NewFrmUd when that form exists. Cancel closes without writing anything.
Imports System.Globalization
Imports System.Threading

Public Class frmPreferences
    ''' <summary>
    ''' True only while Load assigns the language text from the ini, so a change handler on that
    ''' control can tell the load apart from a user choice.
    ''' </summary>
    Private disableEvents As Boolean
    ''' <summary>
    ''' Language read from the ini at load; OK compares the chosen language with it to decide
    ''' whether to show the restart message.
    ''' </summary>
    Private langueDuIni As String
    Public Sub New()
        ' The culture is set before InitializeComponent so the designer's localized resources load
        ' in the current language.
        Thread.CurrentThread.CurrentCulture = CurrentCultureInfo
        Thread.CurrentThread.CurrentUICulture = CurrentCultureInfo
        InitializeComponent()
    End Sub
    Private Sub frmPreferences_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Paired with StartSurveillance in FormClosed, so surveillance stays paused for the whole
        ' time the dialog is open.
        accueil.StopSurveillance()
        ChemDestDossiers.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "chemin enregistrement dossiers", ChemAppli & "\Dossiers", "")
        valMaxNegatif.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "valeur maxi négatif", "0.25", "")
        valMaxPositif.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "valeur maxi positif", "8", "")
        ' CBool accepts "True"/"False" in any case, which is what OK writes through
        ' Checked.ToString.
        chkValAleatoire.Checked = CBool(IniFile.GetCle(FichiniPelteVo, "configuration", "valeur aléatoire sur sélection", "False", ""))
        ChkOrdreSaisiePiece.Checked = True

        valseuil.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "valeur seuil positif", "1.0", "")

        socLogoFile.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "fichier image logo", ChemAppli & "\logofondis.png", "")
        socNom.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "société nom", "", "")
        socAdresse.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "société adresse", "", "")
        socCpVille.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "société cp ville", "", "")

        ' The ini string is converted to Boolean implicitly; OK writes it back with
        ' Checked.ToString.
        chkValeursLetK.Checked = IniFile.GetCle(FichiniPelteVo, "configuration", "affichage L et K", "False", "")

        disableEvents = True
        langueUtilisee.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "langue", "Français", "")
        langueDuIni = langueUtilisee.Text
        disableEvents = False

        ' These controls are made visible only when the key is exactly "OUI"; otherwise they keep
        ' their designer visibility.
        If IniFile.GetCle(FichiniPelteVo, "configuration", "valeur positif alea", "NON", "") = "OUI" Then
            Label3.Visible = True
            valMaxPositif.Visible = True
        End If

        If Not LancementAvecDisto Then
            Label2.Visible = False
            valMaxNegatif.Visible = False
        End If

        CbxSaisieTeneurDansUd.Checked = CBool(IniFile.GetCle(FichiniPelteVo, "configuration", "saisie teneur dans Ud", "FALSE", ""))
        checkMajPeltevo.Checked = CBool(IniFile.GetCle(FichiniPelteVo, "configuration", "Vérification des mises à jour peltevo", "true", ""))
        chkParcourir.Checked = CBool(IniFile.GetCle(FichiniPelteVo, "configuration", "afficher bouton parcourir", "false", ""))

        ' Any value other than "OUI", such as "NON" or a typo, leaves the box unchecked; a missing
        ' key falls back to the default shown.
        If IniFile.GetCle(FichiniPelteVo, "configuration", "confirmation suppression mesures", "OUI", "") = "OUI" Then
            CheckBoxSuppMesures.Checked = True
        Else
            CheckBoxSuppMesures.Checked = False
        End If

        ' The default is "OUI", so a missing key gives a checked box.
        If IniFile.GetCle(FichiniPelteVo, "configuration", "mode plein écran", "OUI", "") = "OUI" Then
            CheckBoxPleinEcran.Checked = True
        Else
            CheckBoxPleinEcran.Checked = False
        End If

        If IniFile.GetCle(FichiniPelteVo, "configuration", "importation spectres", "NON", "") = "OUI" Then
            CheckBoxSpectres.Checked = True
        Else
            CheckBoxSpectres.Checked = False
        End If

        If IniFile.GetCle(FichiniPelteVo, "configuration", "Ouvertures avec les murs", "NON", "") = "OUI" Then
            CheckBoxTraiteOuvOrdreMurs.Checked = True
        Else
            CheckBoxTraiteOuvOrdreMurs.Checked = False
        End If

        ' For a value other than "date" or "nom", neither radio button is set here.
        Select Case IniFile.GetCle(FichiniPelteVo, "configuration", "tri", "date", "").ToString()
            Case "date"
                triParDate.Checked = True
            Case "nom"
                triParNom.Checked = True
        End Select

        CheckBoxRapportPaysage.Checked = IniFile.GetCle(FichiniPelteVo, "configuration", "mode paysage pour le rapport", "true", "")

        ' The stored setting is converted to text and then back to Boolean for Checked.
        chkDisableAutoDetectFenx.Checked = My.Settings.Item("disableAutoDetectFenx").ToString()

        ComboBox1.Items.Add("")
        ComboBox1.Items.Add(">1949")
        ComboBox1.Items.Add("Neuf")
        ComboBox1.Items.Add("Hauteur >3m")
        ComboBox1.Items.Add("Brut")
        ' The saved text can be any string; the default empty value matches the first, blank item.
        ComboBox1.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "valeur observation par défaut sur non mesuré", "", "")
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click

        ' English is refused with the FEnX analyser: the language reverts to Français and the
        ' dialog stays open, with nothing saved because the return comes before any write.
        If langueUtilisee.Text = "English" And CurrentAnalyseur = typeAnalyseur.FEnX Then
            MessageBox.Show(Resources.GetString("id068").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            langueUtilisee.Text = "Français"
            Return
        End If
        ' NewFrmUd is only updated when it exists, so the setting also applies to a form that is
        ' already open.
        If NewFrmUd IsNot Nothing Then NewFrmUd.traiterOuvertureAvecLesMurs.Checked = CheckBoxTraiteOuvOrdreMurs.Checked
        accueil.EnregistrerAuFormatCSVAvecLesValeursToolStripMenuItem.Visible = CbxSaisieTeneurDansUd.Checked


        IniFile.SetCle(FichiniPelteVo, "Distotablet", "classement selon ordre saisie pièce", ChkOrdreSaisiePiece.Checked.ToString, "")
        TriOrdreSaisiePiece = True

        IniFile.SetCle(FichiniPelteVo, "configuration", "chemin enregistrement dossiers", ChemDestDossiers.Text, "")
        ChemDossiers = ChemDestDossiers.Text

        If CheckBoxSuppMesures.Checked = True Then
            IniFile.SetCle(FichiniPelteVo, "configuration", "confirmation suppression mesures", "OUI", "")
        Else
            IniFile.SetCle(FichiniPelteVo, "configuration", "confirmation suppression mesures", "NON", "")
        End If

        If CheckBoxPleinEcran.Checked = True Then
            IniFile.SetCle(FichiniPelteVo, "configuration", "mode plein écran", "OUI", "")
        Else
            IniFile.SetCle(FichiniPelteVo, "configuration", "mode plein écran", "NON", "")
        End If

        If CheckBoxSpectres.Checked = True Then
            IniFile.SetCle(FichiniPelteVo, "configuration", "importation spectres", "OUI", "")
        Else
            IniFile.SetCle(FichiniPelteVo, "configuration", "importation spectres", "NON", "")
        End If

        IniFile.SetCle(FichiniPelteVo, "configuration", "affichage L et K", chkValeursLetK.Checked.ToString, "")

        IniFile.SetCle(FichiniPelteVo, "configuration", "saisie teneur dans Ud", CbxSaisieTeneurDansUd.Checked.ToString, "")
        ' The three named columns of the open grid are shown or hidden together to match the
        ' checkbox.
        If NewFrmUd IsNot Nothing Then
            NewFrmUd.dgvUds.Columns("teneur").Visible = CbxSaisieTeneurDansUd.Checked
            NewFrmUd.dgvUds.Columns("précision").Visible = CbxSaisieTeneurDansUd.Checked
            NewFrmUd.dgvUds.Columns("acquireFenx").Visible = CbxSaisieTeneurDansUd.Checked
        End If

        ' If neither radio button is checked, the stored sort key is left unchanged.
        If triParDate.Checked = True Then
            IniFile.SetCle(FichiniPelteVo, "configuration", "tri", "date", "")
        ElseIf triParNom.Checked = True Then
            IniFile.SetCle(FichiniPelteVo, "configuration", "tri", "nom", "")
        End If

        If CheckBoxTraiteOuvOrdreMurs.Checked = True Then
            IniFile.SetCle(FichiniPelteVo, "configuration", "Ouvertures avec les murs", "OUI", "")
        Else
            IniFile.SetCle(FichiniPelteVo, "configuration", "Ouvertures avec les murs", "NON", "")
        End If

        IniFile.SetCle(FichiniPelteVo, "configuration", "fichier image logo", socLogoFile.Text, "")
        IniFile.SetCle(FichiniPelteVo, "configuration", "société nom", socNom.Text, "")
        IniFile.SetCle(FichiniPelteVo, "configuration", "société adresse", socAdresse.Text, "")
        IniFile.SetCle(FichiniPelteVo, "configuration", "société cp ville", socCpVille.Text, "")

        IniFile.SetCle(FichiniPelteVo, "configuration", "valeur aléatoire sur sélection", chkValAleatoire.Checked.ToString, "")
        IniFile.SetCle(FichiniPelteVo, "configuration", "Vérification des mises à jour peltevo", checkMajPeltevo.Checked.ToString, "")
        IniFile.SetCle(FichiniPelteVo, "configuration", "afficher bouton parcourir", chkParcourir.Checked.ToString, "")
        proposerValeurAleatoire = chkValAleatoire.Checked

        IniFile.SetCle(FichiniPelteVo, "configuration", "valeur maxi négatif", valMaxNegatif.Text, "")
        IniFile.SetCle(FichiniPelteVo, "configuration", "valeur maxi positif", valMaxPositif.Text, "")
        ' The raw text is written to the ini even if it does not parse.
        IniFile.SetCle(FichiniPelteVo, "configuration", "valeur seuil positif", valseuil.Text, "")
        ' The threshold is parsed with the current culture first, then with the invariant culture.
        ' Text that parses with neither keeps the previous value.
        Dim seuil As Double
        ' For example, with "," as the current decimal separator, "1.5" fails the first parse
        ' because NumberStyles.Float does not accept "." there, and the invariant parse then gives
        ' 1.5.
        If Double.TryParse(valseuil.Text, NumberStyles.Float, CultureInfo.CurrentCulture, seuil) OrElse Double.TryParse(valseuil.Text, NumberStyles.Float, CultureInfo.InvariantCulture, seuil) Then
            valSeuilPositif = seuil
        End If
        IniFile.SetCle(FichiniPelteVo, "configuration", "langue", langueUtilisee.Text, "")
        ' The globals change at once, but the message appears only when the language differs from
        ' the one read at load.
        If langueUtilisee.Text = "English" Then
            CurrentLang = langue.en
            CurrentCultureInfo = New CultureInfo("en-US")
            FichiniListes = "listes_EN.ini"
            If langueUtilisee.Text <> langueDuIni Then
                MessageBox.Show("You need to restart the application to apply language setting", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            CurrentLang = langue.fr
            FichiniListes = "listes.ini"

            CurrentCultureInfo = New CultureInfo("fr-FR")
            ' The fr-FR decimal separator is replaced with the one given by renmeNix.Outils, so
            ' threshold parsing and other numeric parsing follow it.
            CurrentCultureInfo.NumberFormat.NumberDecimalSeparator = New renmeNix.Outils().DecimalSeparator
            If langueUtilisee.Text <> langueDuIni Then
                MessageBox.Show("Vous devez relancer l'application pour appliquer la langue", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If

        IniFile.SetCle(FichiniPelteVo, "configuration", "mode paysage pour le rapport", CheckBoxRapportPaysage.Checked.ToString, "")

        IniFile.SetCle(FichiniPelteVo, "configuration", "valeur observation par défaut sur non mesuré", ComboBox1.Text, "")

        ' The value is assigned here but only persisted by the Save call below, after the main
        ' form's detection icon is updated to match.
        My.Settings.Item("disableAutoDetectFenx") = chkDisableAutoDetectFenx.Checked
        disableAutoFenxDetection = chkDisableAutoDetectFenx.Checked
        If disableAutoFenxDetection Then
            accueil.PictureBoxModeDetect.Image = My.Resources._48_off
        Else
            accueil.PictureBoxModeDetect.Image = My.Resources._48_on
        End If
        My.Settings.Save()

        ' Closing raises FormClosed, which restarts surveillance and disposes the form.
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        ' Nothing is written to the ini or to the globals on this path.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub parcourirBouton_Click_1(sender As Object, e As EventArgs) Handles parcourirBouton.Click

        FolderBrowserDialog1.Description = Resources.GetString("id177").ToString
        ' The browser opens at the path currently typed, and the text changes only when the user
        ' confirms with OK.
        FolderBrowserDialog1.SelectedPath = ChemDestDossiers.Text
        FolderBrowserDialog1.ShowNewFolderButton = True
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            ChemDestDossiers.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' The path is wrapped in quotes so a folder with spaces reaches Explorer as one
            ' argument; any failure to start the process is ignored.
            System.Diagnostics.Process.Start("explorer.exe", """" & ChemDestDossiers.Text & """")
        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub frmPreferences_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        accueil.StartSurveillance()
        ' The form is disposed on close, so each opening of the preferences needs a new instance.
        Me.Dispose()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs)
        Dim dlgOuvrir As New OpenFileDialog
        dlgOuvrir.Title = Resources.GetString("id192").ToString
        dlgOuvrir.Filter = Resources.GetString("id193").ToString
        dlgOuvrir.FilterIndex = 1
        dlgOuvrir.InitialDirectory = ChemAppli
        dlgOuvrir.ShowDialog()

        ' Cancelling the dialog leaves FileName empty, so the logo path keeps its previous value.
        If dlgOuvrir.FileName = "" Then
            dlgOuvrir = Nothing
            Exit Sub
        End If

        socLogoFile.Text = dlgOuvrir.FileName
    End Sub

End Class
