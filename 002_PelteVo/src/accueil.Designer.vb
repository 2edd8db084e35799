<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class accueil
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(accueil))
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FichierToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImporterLesFichiersDeMesuresDepuisLeFenXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImporterDepuisLanalyseurToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImporterDepuisLaCarteSDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListeDesFichiersDeMesuresExistantsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DepuisLanalyseurToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DepuisLaCarteSDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.InformationsDuneMesureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IMmporterLesMesuresDePoussièresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImprimerLeRapportDeMesuresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.RéinitialisationDuStockageSurLeFEnXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DécrypteFichierFEXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CrypteEnFichierFEXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnitésDeDiagnosticsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PréparerUnDossierToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExporterVersLeFenXSmartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.EnregistrerAuFormatCSVAvecLesValeursToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnregistrerLeBrouillonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChargerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReprendreUnBrouillonMesuresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.OuvreLeRépertoireDesDossiersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnregistrerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnregistrerAuFormatExcelxlsxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnregistrerAuFormatXmlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnregistrerAuFormatCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnregistrerAuFormatPelteVoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnregistreLesMesuresPoussièresAuFormatCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PréférencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ParamètresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModificationDesListesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModèleDeLanalyseurToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MiseÀJourFENXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AppliquerLaMiseÀJourFENX1V10ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AppliquerLaMiseÀJourFENX1002ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AppliquerLaMiseÀJourFENX1003ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AppliqureLaMiseÀJourFEnX2001032024ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MiseÀNiveauDateEtHeureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuDisto = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnregistreLaSaisieEnCoursToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MesuresDétalonnageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SupprimeLesMesuresInutilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransfertDesMesuresDansDistotabletToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScreenshotToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AProposToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NouvelleVersionDisponibleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.statusText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.PictureBoxLogoFENX = New System.Windows.Forms.PictureBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.PictureBoxLogoConnexion = New System.Windows.Forms.PictureBox()
        Me.nomFenxConnecte = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.PictureBoxModeDetect = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.PictureBoxLogoFENX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxLogoConnexion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureBoxModeDetect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FichierToolStripMenuItem, Me.UnitésDeDiagnosticsToolStripMenuItem, Me.EnregistrerToolStripMenuItem, Me.PréférencesToolStripMenuItem, Me.ToolStripMenuDisto, Me.ScreenshotToolStripMenuItem, Me.ToolStripMenuItem1})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'FichierToolStripMenuItem
        '
        Me.FichierToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImporterLesFichiersDeMesuresDepuisLeFenXToolStripMenuItem, Me.ListeDesFichiersDeMesuresExistantsToolStripMenuItem, Me.ToolStripSeparator3, Me.ToolStripMenuItem3, Me.IMmporterLesMesuresDePoussièresToolStripMenuItem, Me.ToolStripSeparator4, Me.ImprimerLeRapportDeMesuresToolStripMenuItem, Me.ToolStripSeparator5, Me.RéinitialisationDuStockageSurLeFEnXToolStripMenuItem, Me.DécrypteFichierFEXToolStripMenuItem, Me.CrypteEnFichierFEXToolStripMenuItem})
        Me.FichierToolStripMenuItem.Image = My.Resources.v2_48_fenx
        resources.ApplyResources(Me.FichierToolStripMenuItem, "FichierToolStripMenuItem")
        Me.FichierToolStripMenuItem.Name = "FichierToolStripMenuItem"
        '
        'ImporterLesFichiersDeMesuresDepuisLeFenXToolStripMenuItem
        '
        Me.ImporterLesFichiersDeMesuresDepuisLeFenXToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImporterDepuisLanalyseurToolStripMenuItem, Me.ImporterDepuisLaCarteSDToolStripMenuItem})
        Me.ImporterLesFichiersDeMesuresDepuisLeFenXToolStripMenuItem.Name = "ImporterLesFichiersDeMesuresDepuisLeFenXToolStripMenuItem"
        resources.ApplyResources(Me.ImporterLesFichiersDeMesuresDepuisLeFenXToolStripMenuItem, "ImporterLesFichiersDeMesuresDepuisLeFenXToolStripMenuItem")
        '
        'ImporterDepuisLanalyseurToolStripMenuItem
        '
        Me.ImporterDepuisLanalyseurToolStripMenuItem.Name = "ImporterDepuisLanalyseurToolStripMenuItem"
        resources.ApplyResources(Me.ImporterDepuisLanalyseurToolStripMenuItem, "ImporterDepuisLanalyseurToolStripMenuItem")
        '
        'ImporterDepuisLaCarteSDToolStripMenuItem
        '
        Me.ImporterDepuisLaCarteSDToolStripMenuItem.Name = "ImporterDepuisLaCarteSDToolStripMenuItem"
        resources.ApplyResources(Me.ImporterDepuisLaCarteSDToolStripMenuItem, "ImporterDepuisLaCarteSDToolStripMenuItem")
        '
        'ListeDesFichiersDeMesuresExistantsToolStripMenuItem
        '
        Me.ListeDesFichiersDeMesuresExistantsToolStripMenuItem.Name = "ListeDesFichiersDeMesuresExistantsToolStripMenuItem"
        resources.ApplyResources(Me.ListeDesFichiersDeMesuresExistantsToolStripMenuItem, "ListeDesFichiersDeMesuresExistantsToolStripMenuItem")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DepuisLanalyseurToolStripMenuItem, Me.DepuisLaCarteSDToolStripMenuItem, Me.ToolStripSeparator6, Me.InformationsDuneMesureToolStripMenuItem})
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'DepuisLanalyseurToolStripMenuItem
        '
        Me.DepuisLanalyseurToolStripMenuItem.Name = "DepuisLanalyseurToolStripMenuItem"
        resources.ApplyResources(Me.DepuisLanalyseurToolStripMenuItem, "DepuisLanalyseurToolStripMenuItem")
        '
        'DepuisLaCarteSDToolStripMenuItem
        '
        Me.DepuisLaCarteSDToolStripMenuItem.Name = "DepuisLaCarteSDToolStripMenuItem"
        resources.ApplyResources(Me.DepuisLaCarteSDToolStripMenuItem, "DepuisLaCarteSDToolStripMenuItem")
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'InformationsDuneMesureToolStripMenuItem
        '
        Me.InformationsDuneMesureToolStripMenuItem.Name = "InformationsDuneMesureToolStripMenuItem"
        resources.ApplyResources(Me.InformationsDuneMesureToolStripMenuItem, "InformationsDuneMesureToolStripMenuItem")
        '
        'IMmporterLesMesuresDePoussièresToolStripMenuItem
        '
        Me.IMmporterLesMesuresDePoussièresToolStripMenuItem.Name = "IMmporterLesMesuresDePoussièresToolStripMenuItem"
        resources.ApplyResources(Me.IMmporterLesMesuresDePoussièresToolStripMenuItem, "IMmporterLesMesuresDePoussièresToolStripMenuItem")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'ImprimerLeRapportDeMesuresToolStripMenuItem
        '
        Me.ImprimerLeRapportDeMesuresToolStripMenuItem.Name = "ImprimerLeRapportDeMesuresToolStripMenuItem"
        resources.ApplyResources(Me.ImprimerLeRapportDeMesuresToolStripMenuItem, "ImprimerLeRapportDeMesuresToolStripMenuItem")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'RéinitialisationDuStockageSurLeFEnXToolStripMenuItem
        '
        Me.RéinitialisationDuStockageSurLeFEnXToolStripMenuItem.Name = "RéinitialisationDuStockageSurLeFEnXToolStripMenuItem"
        resources.ApplyResources(Me.RéinitialisationDuStockageSurLeFEnXToolStripMenuItem, "RéinitialisationDuStockageSurLeFEnXToolStripMenuItem")
        '
        'DécrypteFichierFEXToolStripMenuItem
        '
        Me.DécrypteFichierFEXToolStripMenuItem.Name = "DécrypteFichierFEXToolStripMenuItem"
        resources.ApplyResources(Me.DécrypteFichierFEXToolStripMenuItem, "DécrypteFichierFEXToolStripMenuItem")
        '
        'CrypteEnFichierFEXToolStripMenuItem
        '
        Me.CrypteEnFichierFEXToolStripMenuItem.Name = "CrypteEnFichierFEXToolStripMenuItem"
        resources.ApplyResources(Me.CrypteEnFichierFEXToolStripMenuItem, "CrypteEnFichierFEXToolStripMenuItem")
        '
        'UnitésDeDiagnosticsToolStripMenuItem
        '
        Me.UnitésDeDiagnosticsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PréparerUnDossierToolStripMenuItem, Me.ExporterVersLeFenXSmartToolStripMenuItem, Me.ToolStripSeparator1, Me.EnregistrerAuFormatCSVAvecLesValeursToolStripMenuItem, Me.EnregistrerLeBrouillonToolStripMenuItem, Me.ChargerToolStripMenuItem, Me.ReprendreUnBrouillonMesuresToolStripMenuItem, Me.ToolStripSeparator7, Me.OuvreLeRépertoireDesDossiersToolStripMenuItem})
        Me.UnitésDeDiagnosticsToolStripMenuItem.Image = My.Resources.v2_48_dossier
        resources.ApplyResources(Me.UnitésDeDiagnosticsToolStripMenuItem, "UnitésDeDiagnosticsToolStripMenuItem")
        Me.UnitésDeDiagnosticsToolStripMenuItem.Name = "UnitésDeDiagnosticsToolStripMenuItem"
        '
        'PréparerUnDossierToolStripMenuItem
        '
        Me.PréparerUnDossierToolStripMenuItem.Name = "PréparerUnDossierToolStripMenuItem"
        resources.ApplyResources(Me.PréparerUnDossierToolStripMenuItem, "PréparerUnDossierToolStripMenuItem")
        '
        'ExporterVersLeFenXSmartToolStripMenuItem
        '
        Me.ExporterVersLeFenXSmartToolStripMenuItem.Name = "ExporterVersLeFenXSmartToolStripMenuItem"
        resources.ApplyResources(Me.ExporterVersLeFenXSmartToolStripMenuItem, "ExporterVersLeFenXSmartToolStripMenuItem")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'EnregistrerAuFormatCSVAvecLesValeursToolStripMenuItem
        '
        Me.EnregistrerAuFormatCSVAvecLesValeursToolStripMenuItem.Name = "EnregistrerAuFormatCSVAvecLesValeursToolStripMenuItem"
        resources.ApplyResources(Me.EnregistrerAuFormatCSVAvecLesValeursToolStripMenuItem, "EnregistrerAuFormatCSVAvecLesValeursToolStripMenuItem")
        '
        'EnregistrerLeBrouillonToolStripMenuItem
        '
        Me.EnregistrerLeBrouillonToolStripMenuItem.Name = "EnregistrerLeBrouillonToolStripMenuItem"
        resources.ApplyResources(Me.EnregistrerLeBrouillonToolStripMenuItem, "EnregistrerLeBrouillonToolStripMenuItem")
        '
        'ChargerToolStripMenuItem
        '
        Me.ChargerToolStripMenuItem.Name = "ChargerToolStripMenuItem"
        resources.ApplyResources(Me.ChargerToolStripMenuItem, "ChargerToolStripMenuItem")
        '
        'ReprendreUnBrouillonMesuresToolStripMenuItem
        '
        Me.ReprendreUnBrouillonMesuresToolStripMenuItem.Name = "ReprendreUnBrouillonMesuresToolStripMenuItem"
        resources.ApplyResources(Me.ReprendreUnBrouillonMesuresToolStripMenuItem, "ReprendreUnBrouillonMesuresToolStripMenuItem")
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'OuvreLeRépertoireDesDossiersToolStripMenuItem
        '
        Me.OuvreLeRépertoireDesDossiersToolStripMenuItem.Name = "OuvreLeRépertoireDesDossiersToolStripMenuItem"
        resources.ApplyResources(Me.OuvreLeRépertoireDesDossiersToolStripMenuItem, "OuvreLeRépertoireDesDossiersToolStripMenuItem")
        '
        'EnregistrerToolStripMenuItem
        '
        Me.EnregistrerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnregistrerAuFormatExcelxlsxToolStripMenuItem, Me.EnregistrerAuFormatXmlToolStripMenuItem, Me.EnregistrerAuFormatCSVToolStripMenuItem, Me.EnregistrerAuFormatPelteVoToolStripMenuItem, Me.EnregistreLesMesuresPoussièresAuFormatCSVToolStripMenuItem})
        resources.ApplyResources(Me.EnregistrerToolStripMenuItem, "EnregistrerToolStripMenuItem")
        Me.EnregistrerToolStripMenuItem.Name = "EnregistrerToolStripMenuItem"
        '
        'EnregistrerAuFormatExcelxlsxToolStripMenuItem
        '
        Me.EnregistrerAuFormatExcelxlsxToolStripMenuItem.Name = "EnregistrerAuFormatExcelxlsxToolStripMenuItem"
        resources.ApplyResources(Me.EnregistrerAuFormatExcelxlsxToolStripMenuItem, "EnregistrerAuFormatExcelxlsxToolStripMenuItem")
        '
        'EnregistrerAuFormatXmlToolStripMenuItem
        '
        Me.EnregistrerAuFormatXmlToolStripMenuItem.Name = "EnregistrerAuFormatXmlToolStripMenuItem"
        resources.ApplyResources(Me.EnregistrerAuFormatXmlToolStripMenuItem, "EnregistrerAuFormatXmlToolStripMenuItem")
        '
        'EnregistrerAuFormatCSVToolStripMenuItem
        '
        Me.EnregistrerAuFormatCSVToolStripMenuItem.Name = "EnregistrerAuFormatCSVToolStripMenuItem"
        resources.ApplyResources(Me.EnregistrerAuFormatCSVToolStripMenuItem, "EnregistrerAuFormatCSVToolStripMenuItem")
        '
        'EnregistrerAuFormatPelteVoToolStripMenuItem
        '
        Me.EnregistrerAuFormatPelteVoToolStripMenuItem.Name = "EnregistrerAuFormatPelteVoToolStripMenuItem"
        resources.ApplyResources(Me.EnregistrerAuFormatPelteVoToolStripMenuItem, "EnregistrerAuFormatPelteVoToolStripMenuItem")
        '
        'EnregistreLesMesuresPoussièresAuFormatCSVToolStripMenuItem
        '
        Me.EnregistreLesMesuresPoussièresAuFormatCSVToolStripMenuItem.Name = "EnregistreLesMesuresPoussièresAuFormatCSVToolStripMenuItem"
        resources.ApplyResources(Me.EnregistreLesMesuresPoussièresAuFormatCSVToolStripMenuItem, "EnregistreLesMesuresPoussièresAuFormatCSVToolStripMenuItem")
        '
        'PréférencesToolStripMenuItem
        '
        Me.PréférencesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ParamètresToolStripMenuItem, Me.ModificationDesListesToolStripMenuItem, Me.ModèleDeLanalyseurToolStripMenuItem1, Me.MiseÀJourFENXToolStripMenuItem})
        Me.PréférencesToolStripMenuItem.Image = My.Resources.v2_48_preferences
        resources.ApplyResources(Me.PréférencesToolStripMenuItem, "PréférencesToolStripMenuItem")
        Me.PréférencesToolStripMenuItem.Name = "PréférencesToolStripMenuItem"
        '
        'ParamètresToolStripMenuItem
        '
        Me.ParamètresToolStripMenuItem.Name = "ParamètresToolStripMenuItem"
        resources.ApplyResources(Me.ParamètresToolStripMenuItem, "ParamètresToolStripMenuItem")
        '
        'ModificationDesListesToolStripMenuItem
        '
        Me.ModificationDesListesToolStripMenuItem.Name = "ModificationDesListesToolStripMenuItem"
        resources.ApplyResources(Me.ModificationDesListesToolStripMenuItem, "ModificationDesListesToolStripMenuItem")
        '
        'ModèleDeLanalyseurToolStripMenuItem1
        '
        Me.ModèleDeLanalyseurToolStripMenuItem1.Name = "ModèleDeLanalyseurToolStripMenuItem1"
        resources.ApplyResources(Me.ModèleDeLanalyseurToolStripMenuItem1, "ModèleDeLanalyseurToolStripMenuItem1")
        '
        'MiseÀJourFENXToolStripMenuItem
        '
        Me.MiseÀJourFENXToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AppliquerLaMiseÀJourFENX1V10ToolStripMenuItem, Me.AppliquerLaMiseÀJourFENX1002ToolStripMenuItem, Me.AppliquerLaMiseÀJourFENX1003ToolStripMenuItem, Me.AppliqureLaMiseÀJourFEnX2001032024ToolStripMenuItem, Me.AutresToolStripMenuItem})
        Me.MiseÀJourFENXToolStripMenuItem.Name = "MiseÀJourFENXToolStripMenuItem"
        resources.ApplyResources(Me.MiseÀJourFENXToolStripMenuItem, "MiseÀJourFENXToolStripMenuItem")
        '
        'AppliquerLaMiseÀJourFENX1V10ToolStripMenuItem
        '
        resources.ApplyResources(Me.AppliquerLaMiseÀJourFENX1V10ToolStripMenuItem, "AppliquerLaMiseÀJourFENX1V10ToolStripMenuItem")
        Me.AppliquerLaMiseÀJourFENX1V10ToolStripMenuItem.Name = "AppliquerLaMiseÀJourFENX1V10ToolStripMenuItem"
        '
        'AppliquerLaMiseÀJourFENX1002ToolStripMenuItem
        '
        resources.ApplyResources(Me.AppliquerLaMiseÀJourFENX1002ToolStripMenuItem, "AppliquerLaMiseÀJourFENX1002ToolStripMenuItem")
        Me.AppliquerLaMiseÀJourFENX1002ToolStripMenuItem.Name = "AppliquerLaMiseÀJourFENX1002ToolStripMenuItem"
        '
        'AppliquerLaMiseÀJourFENX1003ToolStripMenuItem
        '
        Me.AppliquerLaMiseÀJourFENX1003ToolStripMenuItem.Name = "AppliquerLaMiseÀJourFENX1003ToolStripMenuItem"
        resources.ApplyResources(Me.AppliquerLaMiseÀJourFENX1003ToolStripMenuItem, "AppliquerLaMiseÀJourFENX1003ToolStripMenuItem")
        '
        'AppliqureLaMiseÀJourFEnX2001032024ToolStripMenuItem
        '
        Me.AppliqureLaMiseÀJourFEnX2001032024ToolStripMenuItem.Name = "AppliqureLaMiseÀJourFEnX2001032024ToolStripMenuItem"
        resources.ApplyResources(Me.AppliqureLaMiseÀJourFEnX2001032024ToolStripMenuItem, "AppliqureLaMiseÀJourFEnX2001032024ToolStripMenuItem")
        '
        'AutresToolStripMenuItem
        '
        Me.AutresToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MiseÀNiveauDateEtHeureToolStripMenuItem})
        Me.AutresToolStripMenuItem.Name = "AutresToolStripMenuItem"
        resources.ApplyResources(Me.AutresToolStripMenuItem, "AutresToolStripMenuItem")
        '
        'MiseÀNiveauDateEtHeureToolStripMenuItem
        '
        Me.MiseÀNiveauDateEtHeureToolStripMenuItem.Name = "MiseÀNiveauDateEtHeureToolStripMenuItem"
        resources.ApplyResources(Me.MiseÀNiveauDateEtHeureToolStripMenuItem, "MiseÀNiveauDateEtHeureToolStripMenuItem")
        '
        'ToolStripMenuDisto
        '
        Me.ToolStripMenuDisto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnregistreLaSaisieEnCoursToolStripMenuItem, Me.MesuresDétalonnageToolStripMenuItem, Me.SupprimeLesMesuresInutilesToolStripMenuItem, Me.TransfertDesMesuresDansDistotabletToolStripMenuItem})
        Me.ToolStripMenuDisto.Image = My.Resources.logo_distotablet48
        resources.ApplyResources(Me.ToolStripMenuDisto, "ToolStripMenuDisto")
        Me.ToolStripMenuDisto.Name = "ToolStripMenuDisto"
        '
        'EnregistreLaSaisieEnCoursToolStripMenuItem
        '
        Me.EnregistreLaSaisieEnCoursToolStripMenuItem.Name = "EnregistreLaSaisieEnCoursToolStripMenuItem"
        resources.ApplyResources(Me.EnregistreLaSaisieEnCoursToolStripMenuItem, "EnregistreLaSaisieEnCoursToolStripMenuItem")
        '
        'MesuresDétalonnageToolStripMenuItem
        '
        Me.MesuresDétalonnageToolStripMenuItem.Name = "MesuresDétalonnageToolStripMenuItem"
        resources.ApplyResources(Me.MesuresDétalonnageToolStripMenuItem, "MesuresDétalonnageToolStripMenuItem")
        '
        'SupprimeLesMesuresInutilesToolStripMenuItem
        '
        Me.SupprimeLesMesuresInutilesToolStripMenuItem.Name = "SupprimeLesMesuresInutilesToolStripMenuItem"
        resources.ApplyResources(Me.SupprimeLesMesuresInutilesToolStripMenuItem, "SupprimeLesMesuresInutilesToolStripMenuItem")
        '
        'TransfertDesMesuresDansDistotabletToolStripMenuItem
        '
        Me.TransfertDesMesuresDansDistotabletToolStripMenuItem.Name = "TransfertDesMesuresDansDistotabletToolStripMenuItem"
        resources.ApplyResources(Me.TransfertDesMesuresDansDistotabletToolStripMenuItem, "TransfertDesMesuresDansDistotabletToolStripMenuItem")
        '
        'ScreenshotToolStripMenuItem
        '
        resources.ApplyResources(Me.ScreenshotToolStripMenuItem, "ScreenshotToolStripMenuItem")
        Me.ScreenshotToolStripMenuItem.Name = "ScreenshotToolStripMenuItem"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripSeparator2, Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.AProposToolStripMenuItem, Me.NouvelleVersionDisponibleToolStripMenuItem})
        Me.ToolStripMenuItem1.Image = My.Resources.v2_48_aide
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        resources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        '
        'AProposToolStripMenuItem
        '
        Me.AProposToolStripMenuItem.Name = "AProposToolStripMenuItem"
        resources.ApplyResources(Me.AProposToolStripMenuItem, "AProposToolStripMenuItem")
        '
        'NouvelleVersionDisponibleToolStripMenuItem
        '
        Me.NouvelleVersionDisponibleToolStripMenuItem.Name = "NouvelleVersionDisponibleToolStripMenuItem"
        resources.ApplyResources(Me.NouvelleVersionDisponibleToolStripMenuItem, "NouvelleVersionDisponibleToolStripMenuItem")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statusText, Me.ToolStripProgressBar1})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'statusText
        '
        Me.statusText.Name = "statusText"
        resources.ApplyResources(Me.statusText, "statusText")
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        resources.ApplyResources(Me.ToolStripProgressBar1, "ToolStripProgressBar1")
        '
        'PictureBoxLogoFENX
        '
        resources.ApplyResources(Me.PictureBoxLogoFENX, "PictureBoxLogoFENX")
        Me.PictureBoxLogoFENX.Name = "PictureBoxLogoFENX"
        Me.PictureBoxLogoFENX.TabStop = False
        '
        'PictureBoxLogoConnexion
        '
        resources.ApplyResources(Me.PictureBoxLogoConnexion, "PictureBoxLogoConnexion")
        Me.PictureBoxLogoConnexion.Name = "PictureBoxLogoConnexion"
        Me.PictureBoxLogoConnexion.TabStop = False
        '
        'nomFenxConnecte
        '
        resources.ApplyResources(Me.nomFenxConnecte, "nomFenxConnecte")
        Me.nomFenxConnecte.Name = "nomFenxConnecte"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBoxModeDetect, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBoxLogoFENX, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.nomFenxConnecte, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBoxLogoConnexion, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'PictureBoxModeDetect
        '
        resources.ApplyResources(Me.PictureBoxModeDetect, "PictureBoxModeDetect")
        Me.PictureBoxModeDetect.Image = My.Resources._48_off
        Me.PictureBoxModeDetect.Name = "PictureBoxModeDetect"
        Me.PictureBoxModeDetect.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBoxModeDetect, resources.GetString("PictureBoxModeDetect.ToolTip"))
        '
        'accueil
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "accueil"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.PictureBoxLogoFENX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxLogoConnexion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.PictureBoxModeDetect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FichierToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UnitésDeDiagnosticsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PréparerUnDossierToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExporterVersLeFenXSmartToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents EnregistrerLeBrouillonToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ChargerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents PréférencesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents AProposToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents ImporterLesFichiersDeMesuresDepuisLeFenXToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ListeDesFichiersDeMesuresExistantsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents statusText As ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents RéinitialisationDuStockageSurLeFEnXToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NouvelleVersionDisponibleToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripProgressBar1 As ToolStripProgressBar
    Friend WithEvents ReprendreUnBrouillonMesuresToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DécrypteFichierFEXToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CrypteEnFichierFEXToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ParamètresToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ModificationDesListesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ModèleDeLanalyseurToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents PictureBoxLogoFENX As PictureBox
    Friend WithEvents ImporterDepuisLanalyseurToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ImporterDepuisLaCarteSDToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents PictureBoxLogoConnexion As PictureBox
    Friend WithEvents nomFenxConnecte As Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents ImprimerLeRapportDeMesuresToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EnregistrerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EnregistrerAuFormatExcelxlsxToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EnregistrerAuFormatXmlToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EnregistrerAuFormatCSVToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EnregistrerAuFormatPelteVoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuDisto As ToolStripMenuItem
    Friend WithEvents MesuresDétalonnageToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SupprimeLesMesuresInutilesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TransfertDesMesuresDansDistotabletToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MiseÀJourFENXToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AppliquerLaMiseÀJourFENX1V10ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AppliquerLaMiseÀJourFENX1002ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AppliquerLaMiseÀJourFENX1003ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AutresToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MiseÀNiveauDateEtHeureToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents IMmporterLesMesuresDePoussièresToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EnregistreLesMesuresPoussièresAuFormatCSVToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents OuvreLeRépertoireDesDossiersToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AppliqureLaMiseÀJourFEnX2001032024ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EnregistreLaSaisieEnCoursToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EnregistrerAuFormatCSVAvecLesValeursToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ScreenshotToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DepuisLanalyseurToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DepuisLaCarteSDToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents PictureBoxModeDetect As PictureBox
    Friend WithEvents InformationsDuneMesureToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
End Class
