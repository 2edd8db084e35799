' Sets up and tears down the room-elements window. The constructor applies CurrentCultureInfo to
' the thread before the controls are built. The Load handler restores saved localisations, fills
' the pick lists and grids, and then takes one of two paths depending on LancementAvecDisto: a
' worksheet-bound measuring mode or a database XML mode. Checkbox states round-trip through
' My.Settings: Load reads them and FormClosing writes them back. Closing also saves a draft in
' measuring mode, clears the shared NewFrmUd reference and restarts monitoring on accueil.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Security.Permissions
Imports System.Threading

Partial Public Class RoomElementsForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        ' Both cultures are set before InitializeComponent, so the controls it creates format
        ' values and look up resources with CurrentCultureInfo.
        Threading.Thread.CurrentThread.CurrentCulture = CurrentCultureInfo
        Threading.Thread.CurrentThread.CurrentUICulture = CurrentCultureInfo
        ' Cet appel est requis par le concepteur.
        InitializeComponent()
    End Sub

    Private Sub frmUd_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim ErrUD = String.Empty
        'si on réouvre une sauvegarde, les ud sont présentes dans shUds
        repriseLocalisations()
        'les listes à chocix sont toujours vides
        listeNiveaux.Items.Clear()
        listeNiveaux.Items.Add("")
        SplitContainer1.SplitterDistance = SplitterDistance
        valDeltaCorrectif = -1
        If LancementAvecDisto Then
            If ModeDebug Then
                Button18.Visible = True
            End If
            accueil.ToolStripMenuDisto.Visible = True
            CheckBoxAjouteEltEnFin.Checked = True
            CheckBoxAjouteEnFin.Checked = True
            CheckBoxAjouteEnFin.Visible = False
            CheckBoxAjouteEltEnFin.Visible = False
            ' The file name box takes the value of the worksheet range named "no_dossier".
            nomFichierXML.Text = OmWorksheet.Range("no_dossier").Value
            chkConserveLesInformations.Checked = False
            CheckBox4.Checked = True
            ComboBox1.Text = "2"

            ' Insertion paste stays enabled only while clearing the sheet before sending is
            ' unchecked.
            If cbxEffacerAvantEnvoi.Checked = True Then
                cbxCollerEnInsertion.Enabled = False
            Else
                cbxCollerEnInsertion.Enabled = True
            End If

            ' Ini values must equal "OUI" exactly, and a missing key falls back to "NON", so the
            ' button stays hidden by default.
            If IniFile.GetCle(FichiniPelteVo, "configuration", "valeur positif alea", "NON", "") = "OUI" Then
                Button19.Visible = True
            End If
        Else
            accueil.ToolStripMenuDisto.Visible = False
            'Database Access
            repriseDatabaseXml()
            CheckBox4.Visible = False
        End If
        If IniFile.GetCle(FichiniPelteVo, "configuration", "Ouvertures avec les murs", "NON", "") = "OUI" Then
            traiterOuvertureAvecLesMurs.Checked = True
        Else
            traiterOuvertureAvecLesMurs.Checked = False
        End If
        creeDgvUds()
        creeDgvMesuresDt()
        If IniFile.GetCle(FichiniPelteVo, "configuration", "saisie teneur dans Ud", "FALSE", "") Then
            accueil.EnregistrerAuFormatCSVAvecLesValeursToolStripMenuItem.Visible = True
        End If

        ' These five states mirror the ones saved in FormClosing, so choices persist between
        ' sessions.
        cbxValAleatoires.Checked = My.Settings.valNegAuto
        cbxCollerEnInsertion.Checked = My.Settings.collageInsertion
        cbxEffacerAvantEnvoi.Checked = My.Settings.effacerFeuille
        cbxEffaceApresEnvoi.Checked = My.Settings.effacerUds
        chkPlombTrx.Checked = My.Settings.plombAvantTravaux

        murDepart.Items.Clear()
        murDepart.Items.Add(String.Empty)
        ' An empty entry comes first, then the letters A to O: Chr(64 + 1) is "A" and Chr(64 + 15)
        ' is "O".
        For I = 1 To 15
            murDepart.Items.Add(Chr(64 + I))
        Next
        ListBoxLocauxUDs.Items.Clear()
        If LancementAvecDisto Then
            TabControl2.SelectedTab = TabControl2.TabPages(1)
            ' The measures table is built only when none exists yet, and its default view becomes
            ' the data source of the grid on NewFrmUd.
            If IsNothing(tableMesuresDt) Then
                tableMesuresDt = nouvelleTableMesuresDt()
            End If
            dvMesuresDT = tableMesuresDt.DefaultView
            NewFrmUd.dgvMesuresDT.DataSource = dvMesuresDT
        End If
        ' The ini text goes through CBool, so the "False" default gives False when the key is
        ' absent.
        proposerValeurAleatoire = CBool(IniFile.GetCle(FichiniPelteVo, "configuration", "valeur aléatoire sur sélection", "False", ""))
        ' Label13 and cpVille are shown only for the FEnX2 analyser.
        If CurrentAnalyseur = typeAnalyseur.FEnX2 Then
            Label13.Visible = True
            cpVille.Visible = True
        Else
            Label13.Visible = False
            cpVille.Visible = False
        End If
        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    Private Sub frmUd_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Settings are written first, and any exception during saving is caught so that
            ' closing carries on.
            My.Settings.collageInsertion = cbxCollerEnInsertion.Checked
            My.Settings.effacerFeuille = cbxEffacerAvantEnvoi.Checked
            My.Settings.effacerUds = cbxEffaceApresEnvoi.Checked
            My.Settings.valNegAuto = cbxValAleatoires.Checked
            My.Settings.plombAvantTravaux = chkPlombTrx.Checked
            My.Settings.Save()
        Catch ex As Exception

        End Try
        If LancementAvecDisto Then
            ' In measuring mode a draft is saved on close, followed by a 200 ms pause before the
            ' shared references are reset.
            EnregistreEnBrouillon(FALSE)
            Thread.Sleep(200)
        End If
        accueil.ToolStripMenuDisto.Visible = False
        ' Clearing NewFrmUd and restarting monitoring on accueil hands control back to the home
        ' form.
        NewFrmUd = Nothing
        accueil.StartSurveillance()
        ' La vue partagée dvMesuresDT survit à la fenêtre : la grille s'en détache avant d'être libérée.
        dgvMesuresDT.DataSource = Nothing
        Me.Dispose()
    End Sub

End Class
