Partial Class RoomElementsForm
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RoomElementsForm))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.traiterOuvertureAvecLesMurs = New System.Windows.Forms.CheckBox()
        Me.cbVolets = New System.Windows.Forms.CheckBox()
        Me.raisVolets = New System.Windows.Forms.ComboBox()
        Me.rvtVolets = New System.Windows.Forms.ComboBox()
        Me.subVolets = New System.Windows.Forms.ComboBox()
        Me.cbVoletsNM = New System.Windows.Forms.CheckBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.posFenMurs = New System.Windows.Forms.TextBox()
        Me.posPorteMurs = New System.Windows.Forms.TextBox()
        Me.cbPorteIntExt = New System.Windows.Forms.CheckBox()
        Me.cbFenetreIntExt = New System.Windows.Forms.CheckBox()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.CheckBoxAjouteEnFin = New System.Windows.Forms.CheckBox()
        Me.cbDormFenetre = New System.Windows.Forms.CheckBox()
        Me.cbBatiPorte = New System.Windows.Forms.CheckBox()
        Me.murDepart = New System.Windows.Forms.ComboBox()
        Me.raisPlafonds = New System.Windows.Forms.ComboBox()
        Me.cbPlafondNM = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbPlafond = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.subPlafond = New System.Windows.Forms.ComboBox()
        Me.SubMurs = New System.Windows.Forms.ComboBox()
        Me.rvtPlafond = New System.Windows.Forms.ComboBox()
        Me.subPlinthes = New System.Windows.Forms.ComboBox()
        Me.raisPlinthes = New System.Windows.Forms.ComboBox()
        Me.rvtPlinthes = New System.Windows.Forms.ComboBox()
        Me.raisDormFenetres = New System.Windows.Forms.ComboBox()
        Me.rvtDormFenetres = New System.Windows.Forms.ComboBox()
        Me.raisFenetres = New System.Windows.Forms.ComboBox()
        Me.rvtFenetres = New System.Windows.Forms.ComboBox()
        Me.raisBatiPorte = New System.Windows.Forms.ComboBox()
        Me.raisPortes = New System.Windows.Forms.ComboBox()
        Me.cbMurs = New System.Windows.Forms.CheckBox()
        Me.subDormFenetres = New System.Windows.Forms.ComboBox()
        Me.raisMurs = New System.Windows.Forms.ComboBox()
        Me.subFenetres = New System.Windows.Forms.ComboBox()
        Me.rvtBatiPorte = New System.Windows.Forms.ComboBox()
        Me.cbPorte = New System.Windows.Forms.CheckBox()
        Me.rvtPortes = New System.Windows.Forms.ComboBox()
        Me.nbMurs = New System.Windows.Forms.NumericUpDown()
        Me.subBatiporte = New System.Windows.Forms.ComboBox()
        Me.nbPortes = New System.Windows.Forms.NumericUpDown()
        Me.subPortes = New System.Windows.Forms.ComboBox()
        Me.cbPlintheNM = New System.Windows.Forms.CheckBox()
        Me.cbFenetre = New System.Windows.Forms.CheckBox()
        Me.nbFnetres = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cbPlinthe = New System.Windows.Forms.CheckBox()
        Me.cbDormFenetreNM = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbFenetreNM = New System.Windows.Forms.CheckBox()
        Me.cbMursNM = New System.Windows.Forms.CheckBox()
        Me.rvtMurs = New System.Windows.Forms.ComboBox()
        Me.cbBatiPorteNM = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbPorteNM = New System.Windows.Forms.CheckBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.ButtonAjoutePieceListe = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btnSaveRevet = New System.Windows.Forms.Button()
        Me.btnSaveSub = New System.Windows.Forms.Button()
        Me.btnSaveElement = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CheckBoxAjouteEltEnFin = New System.Windows.Forms.CheckBox()
        Me.revtTxt = New System.Windows.Forms.TextBox()
        Me.substratTxt = New System.Windows.Forms.TextBox()
        Me.zoneTxt = New System.Windows.Forms.TextBox()
        Me.ElementTxt = New System.Windows.Forms.TextBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.listeZone = New System.Windows.Forms.ListBox()
        Me.ListeRevet = New System.Windows.Forms.ListBox()
        Me.ListeSubstrat = New System.Windows.Forms.ListBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ListeElement = New System.Windows.Forms.ListBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.raisAutres = New System.Windows.Forms.ComboBox()
        Me.cbAutresNM = New System.Windows.Forms.CheckBox()
        Me.ButtonAjouteElementListe = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.btnListesStd = New System.Windows.Forms.Button()
        Me.btnListesPerso = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.AppliSource = New System.Windows.Forms.Label()
        Me.btnSaveLoc = New System.Windows.Forms.Button()
        Me.nbUds = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbxValAleatoires = New System.Windows.Forms.CheckBox()
        Me.listeNiveaux = New System.Windows.Forms.ComboBox()
        Me.cbxEffaceApresEnvoi = New System.Windows.Forms.CheckBox()
        Me.listeLocalisations = New System.Windows.Forms.ComboBox()
        Me.cbxCollerEnInsertion = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cpVille = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.nomFichierXML = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.adresse = New System.Windows.Forms.TextBox()
        Me.cbxEffacerAvantEnvoi = New System.Windows.Forms.CheckBox()
        Me.chkConserveLesInformations = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvUds = New System.Windows.Forms.DataGridView()
        Me.menuclicdroitUd = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ItemModifier = New System.Windows.Forms.ToolStripMenuItem()
        Me.DupliquerToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ItemCopier = New System.Windows.Forms.ToolStripMenuItem()
        Me.CouperLesLignesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.collerInsert = New System.Windows.Forms.ToolStripMenuItem()
        Me.Itemcoller = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.supprimeLigne = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListBoxLocauxUDs = New System.Windows.Forms.ListBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvMesuresDT = New System.Windows.Forms.DataGridView()
        Me.menuClicDroitMesuresDt = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DupliquerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopierLesLignesDeLaSélectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CouperLesLignesDeLaSélectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.CollerLesLignesEnInsertionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollerLesLignesÀLaFinToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.troisiemeMesureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ListBoxLocauxMesuresDisto = New System.Windows.Forms.ListBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.chkPlombTrx = New System.Windows.Forms.CheckBox()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.BtnMesAleatoiresNeg = New System.Windows.Forms.Button()
        Me.menuClicDroitLocaux = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.btnPieceRenovee = New System.Windows.Forms.Button()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.nbMurs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nbPortes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nbFnetres, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.dgvUds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.menuclicdroitUd.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.dgvMesuresDT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.menuClicDroitMesuresDt.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.menuClicDroitLocaux.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        resources.ApplyResources(Me.SplitContainer1.Panel1, "SplitContainer1.Panel1")
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Panel1.Controls.Add(Me.TableLayoutPanel1)
        '
        'SplitContainer1.Panel2
        '
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl2)
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.TabControl1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 2, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.btnPieceRenovee)
        Me.TabPage1.Controls.Add(Me.traiterOuvertureAvecLesMurs)
        Me.TabPage1.Controls.Add(Me.cbVolets)
        Me.TabPage1.Controls.Add(Me.raisVolets)
        Me.TabPage1.Controls.Add(Me.rvtVolets)
        Me.TabPage1.Controls.Add(Me.subVolets)
        Me.TabPage1.Controls.Add(Me.cbVoletsNM)
        Me.TabPage1.Controls.Add(Me.Button16)
        Me.TabPage1.Controls.Add(Me.Button15)
        Me.TabPage1.Controls.Add(Me.posFenMurs)
        Me.TabPage1.Controls.Add(Me.posPorteMurs)
        Me.TabPage1.Controls.Add(Me.cbPorteIntExt)
        Me.TabPage1.Controls.Add(Me.cbFenetreIntExt)
        Me.TabPage1.Controls.Add(Me.Button10)
        Me.TabPage1.Controls.Add(Me.CheckBox5)
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.Button9)
        Me.TabPage1.Controls.Add(Me.Button8)
        Me.TabPage1.Controls.Add(Me.Button7)
        Me.TabPage1.Controls.Add(Me.Button6)
        Me.TabPage1.Controls.Add(Me.CheckBoxAjouteEnFin)
        Me.TabPage1.Controls.Add(Me.cbDormFenetre)
        Me.TabPage1.Controls.Add(Me.cbBatiPorte)
        Me.TabPage1.Controls.Add(Me.murDepart)
        Me.TabPage1.Controls.Add(Me.raisPlafonds)
        Me.TabPage1.Controls.Add(Me.cbPlafondNM)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.cbPlafond)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.subPlafond)
        Me.TabPage1.Controls.Add(Me.SubMurs)
        Me.TabPage1.Controls.Add(Me.rvtPlafond)
        Me.TabPage1.Controls.Add(Me.subPlinthes)
        Me.TabPage1.Controls.Add(Me.raisPlinthes)
        Me.TabPage1.Controls.Add(Me.rvtPlinthes)
        Me.TabPage1.Controls.Add(Me.raisDormFenetres)
        Me.TabPage1.Controls.Add(Me.rvtDormFenetres)
        Me.TabPage1.Controls.Add(Me.raisFenetres)
        Me.TabPage1.Controls.Add(Me.rvtFenetres)
        Me.TabPage1.Controls.Add(Me.raisBatiPorte)
        Me.TabPage1.Controls.Add(Me.raisPortes)
        Me.TabPage1.Controls.Add(Me.cbMurs)
        Me.TabPage1.Controls.Add(Me.subDormFenetres)
        Me.TabPage1.Controls.Add(Me.raisMurs)
        Me.TabPage1.Controls.Add(Me.subFenetres)
        Me.TabPage1.Controls.Add(Me.rvtBatiPorte)
        Me.TabPage1.Controls.Add(Me.cbPorte)
        Me.TabPage1.Controls.Add(Me.rvtPortes)
        Me.TabPage1.Controls.Add(Me.nbMurs)
        Me.TabPage1.Controls.Add(Me.subBatiporte)
        Me.TabPage1.Controls.Add(Me.nbPortes)
        Me.TabPage1.Controls.Add(Me.subPortes)
        Me.TabPage1.Controls.Add(Me.cbPlintheNM)
        Me.TabPage1.Controls.Add(Me.cbFenetre)
        Me.TabPage1.Controls.Add(Me.nbFnetres)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.cbPlinthe)
        Me.TabPage1.Controls.Add(Me.cbDormFenetreNM)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.cbFenetreNM)
        Me.TabPage1.Controls.Add(Me.cbMursNM)
        Me.TabPage1.Controls.Add(Me.rvtMurs)
        Me.TabPage1.Controls.Add(Me.cbBatiPorteNM)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.cbPorteNM)
        Me.TabPage1.Controls.Add(Me.Button3)
        Me.TabPage1.Controls.Add(Me.ButtonAjoutePieceListe)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Tag = "C"
        '
        'traiterOuvertureAvecLesMurs
        '
        resources.ApplyResources(Me.traiterOuvertureAvecLesMurs, "traiterOuvertureAvecLesMurs")
        Me.traiterOuvertureAvecLesMurs.Name = "traiterOuvertureAvecLesMurs"
        Me.ToolTip1.SetToolTip(Me.traiterOuvertureAvecLesMurs, resources.GetString("traiterOuvertureAvecLesMurs.ToolTip"))
        Me.traiterOuvertureAvecLesMurs.UseVisualStyleBackColor = True
        '
        'cbVolets
        '
        resources.ApplyResources(Me.cbVolets, "cbVolets")
        Me.cbVolets.Checked = True
        Me.cbVolets.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbVolets.Name = "cbVolets"
        Me.cbVolets.TabStop = False
        Me.cbVolets.UseVisualStyleBackColor = True
        '
        'raisVolets
        '
        Me.raisVolets.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.raisVolets.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.raisVolets, "raisVolets")
        Me.raisVolets.FormattingEnabled = True
        Me.raisVolets.Name = "raisVolets"
        Me.raisVolets.TabStop = False
        Me.raisVolets.Tag = "C"
        '
        'rvtVolets
        '
        Me.rvtVolets.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.rvtVolets.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.rvtVolets, "rvtVolets")
        Me.rvtVolets.FormattingEnabled = True
        Me.rvtVolets.Name = "rvtVolets"
        Me.rvtVolets.Tag = "C"
        '
        'subVolets
        '
        Me.subVolets.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.subVolets.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.subVolets, "subVolets")
        Me.subVolets.FormattingEnabled = True
        Me.subVolets.Name = "subVolets"
        Me.subVolets.Tag = "C"
        '
        'cbVoletsNM
        '
        resources.ApplyResources(Me.cbVoletsNM, "cbVoletsNM")
        Me.cbVoletsNM.Name = "cbVoletsNM"
        Me.cbVoletsNM.TabStop = False
        Me.cbVoletsNM.Tag = ""
        Me.cbVoletsNM.UseVisualStyleBackColor = True
        '
        'Button16
        '
        resources.ApplyResources(Me.Button16, "Button16")
        Me.Button16.Image = My.Resources.Resources.v2_20_abc
        Me.Button16.Name = "Button16"
        Me.Button16.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button16, resources.GetString("Button16.ToolTip"))
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button15
        '
        resources.ApplyResources(Me.Button15, "Button15")
        Me.Button15.Image = My.Resources.Resources.v2_20_abc
        Me.Button15.Name = "Button15"
        Me.Button15.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button15, resources.GetString("Button15.ToolTip"))
        Me.Button15.UseVisualStyleBackColor = True
        '
        'posFenMurs
        '
        resources.ApplyResources(Me.posFenMurs, "posFenMurs")
        Me.posFenMurs.Name = "posFenMurs"
        Me.ToolTip1.SetToolTip(Me.posFenMurs, resources.GetString("posFenMurs.ToolTip"))
        '
        'posPorteMurs
        '
        resources.ApplyResources(Me.posPorteMurs, "posPorteMurs")
        Me.posPorteMurs.Name = "posPorteMurs"
        Me.ToolTip1.SetToolTip(Me.posPorteMurs, resources.GetString("posPorteMurs.ToolTip"))
        '
        'cbPorteIntExt
        '
        resources.ApplyResources(Me.cbPorteIntExt, "cbPorteIntExt")
        Me.cbPorteIntExt.Checked = True
        Me.cbPorteIntExt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbPorteIntExt.Name = "cbPorteIntExt"
        Me.ToolTip1.SetToolTip(Me.cbPorteIntExt, resources.GetString("cbPorteIntExt.ToolTip"))
        Me.cbPorteIntExt.UseVisualStyleBackColor = True
        '
        'cbFenetreIntExt
        '
        resources.ApplyResources(Me.cbFenetreIntExt, "cbFenetreIntExt")
        Me.cbFenetreIntExt.Checked = True
        Me.cbFenetreIntExt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbFenetreIntExt.Name = "cbFenetreIntExt"
        Me.ToolTip1.SetToolTip(Me.cbFenetreIntExt, resources.GetString("cbFenetreIntExt.ToolTip"))
        Me.cbFenetreIntExt.UseVisualStyleBackColor = True
        '
        'Button10
        '
        resources.ApplyResources(Me.Button10, "Button10")
        Me.Button10.Image = My.Resources.Resources.v2_20_config
        Me.Button10.Name = "Button10"
        Me.Button10.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button10, resources.GetString("Button10.ToolTip"))
        Me.Button10.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        resources.ApplyResources(Me.CheckBox5, "CheckBox5")
        Me.CheckBox5.Name = "CheckBox5"
        Me.ToolTip1.SetToolTip(Me.CheckBox5, resources.GetString("CheckBox5.ToolTip"))
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button2, resources.GetString("Button2.ToolTip"))
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button1, resources.GetString("Button1.ToolTip"))
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.LightGray
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Button9
        '
        resources.ApplyResources(Me.Button9, "Button9")
        Me.Button9.Name = "Button9"
        Me.Button9.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button9, resources.GetString("Button9.ToolTip"))
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button8
        '
        resources.ApplyResources(Me.Button8, "Button8")
        Me.Button8.Name = "Button8"
        Me.Button8.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button8, resources.GetString("Button8.ToolTip"))
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button7
        '
        resources.ApplyResources(Me.Button7, "Button7")
        Me.Button7.Name = "Button7"
        Me.Button7.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button7, resources.GetString("Button7.ToolTip"))
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button6
        '
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.Name = "Button6"
        Me.Button6.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button6, resources.GetString("Button6.ToolTip"))
        Me.Button6.UseVisualStyleBackColor = True
        '
        'CheckBoxAjouteEnFin
        '
        resources.ApplyResources(Me.CheckBoxAjouteEnFin, "CheckBoxAjouteEnFin")
        Me.CheckBoxAjouteEnFin.Checked = True
        Me.CheckBoxAjouteEnFin.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxAjouteEnFin.Name = "CheckBoxAjouteEnFin"
        Me.ToolTip1.SetToolTip(Me.CheckBoxAjouteEnFin, resources.GetString("CheckBoxAjouteEnFin.ToolTip"))
        Me.CheckBoxAjouteEnFin.UseVisualStyleBackColor = True
        '
        'cbDormFenetre
        '
        resources.ApplyResources(Me.cbDormFenetre, "cbDormFenetre")
        Me.cbDormFenetre.Name = "cbDormFenetre"
        Me.cbDormFenetre.TabStop = False
        Me.cbDormFenetre.UseVisualStyleBackColor = True
        '
        'cbBatiPorte
        '
        resources.ApplyResources(Me.cbBatiPorte, "cbBatiPorte")
        Me.cbBatiPorte.Name = "cbBatiPorte"
        Me.cbBatiPorte.TabStop = False
        Me.cbBatiPorte.UseVisualStyleBackColor = True
        '
        'murDepart
        '
        resources.ApplyResources(Me.murDepart, "murDepart")
        Me.murDepart.FormattingEnabled = True
        Me.murDepart.Name = "murDepart"
        Me.murDepart.TabStop = False
        Me.murDepart.Tag = ""
        '
        'raisPlafonds
        '
        Me.raisPlafonds.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.raisPlafonds.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.raisPlafonds, "raisPlafonds")
        Me.raisPlafonds.FormattingEnabled = True
        Me.raisPlafonds.Name = "raisPlafonds"
        Me.raisPlafonds.TabStop = False
        Me.raisPlafonds.Tag = "C"
        '
        'cbPlafondNM
        '
        resources.ApplyResources(Me.cbPlafondNM, "cbPlafondNM")
        Me.cbPlafondNM.Name = "cbPlafondNM"
        Me.cbPlafondNM.TabStop = False
        Me.cbPlafondNM.Tag = ""
        Me.cbPlafondNM.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.LightGray
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'cbPlafond
        '
        resources.ApplyResources(Me.cbPlafond, "cbPlafond")
        Me.cbPlafond.Checked = True
        Me.cbPlafond.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbPlafond.Name = "cbPlafond"
        Me.cbPlafond.TabStop = False
        Me.cbPlafond.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.LightGray
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'subPlafond
        '
        Me.subPlafond.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.subPlafond.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.subPlafond, "subPlafond")
        Me.subPlafond.FormattingEnabled = True
        Me.subPlafond.Name = "subPlafond"
        Me.subPlafond.Tag = "C"
        '
        'SubMurs
        '
        Me.SubMurs.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SubMurs.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.SubMurs, "SubMurs")
        Me.SubMurs.FormattingEnabled = True
        Me.SubMurs.Name = "SubMurs"
        Me.SubMurs.Tag = "C"
        '
        'rvtPlafond
        '
        Me.rvtPlafond.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.rvtPlafond.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.rvtPlafond, "rvtPlafond")
        Me.rvtPlafond.FormattingEnabled = True
        Me.rvtPlafond.Name = "rvtPlafond"
        Me.rvtPlafond.Tag = "C"
        '
        'subPlinthes
        '
        Me.subPlinthes.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.subPlinthes.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.subPlinthes, "subPlinthes")
        Me.subPlinthes.FormattingEnabled = True
        Me.subPlinthes.Name = "subPlinthes"
        Me.subPlinthes.Tag = "C"
        '
        'raisPlinthes
        '
        Me.raisPlinthes.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.raisPlinthes.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.raisPlinthes, "raisPlinthes")
        Me.raisPlinthes.FormattingEnabled = True
        Me.raisPlinthes.Name = "raisPlinthes"
        Me.raisPlinthes.TabStop = False
        Me.raisPlinthes.Tag = "C"
        '
        'rvtPlinthes
        '
        Me.rvtPlinthes.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.rvtPlinthes.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.rvtPlinthes, "rvtPlinthes")
        Me.rvtPlinthes.FormattingEnabled = True
        Me.rvtPlinthes.Name = "rvtPlinthes"
        Me.rvtPlinthes.Tag = "C"
        '
        'raisDormFenetres
        '
        Me.raisDormFenetres.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.raisDormFenetres.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.raisDormFenetres, "raisDormFenetres")
        Me.raisDormFenetres.FormattingEnabled = True
        Me.raisDormFenetres.Name = "raisDormFenetres"
        Me.raisDormFenetres.TabStop = False
        Me.raisDormFenetres.Tag = "C"
        '
        'rvtDormFenetres
        '
        Me.rvtDormFenetres.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.rvtDormFenetres.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.rvtDormFenetres, "rvtDormFenetres")
        Me.rvtDormFenetres.FormattingEnabled = True
        Me.rvtDormFenetres.Name = "rvtDormFenetres"
        Me.rvtDormFenetres.Tag = "C"
        '
        'raisFenetres
        '
        Me.raisFenetres.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.raisFenetres.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.raisFenetres, "raisFenetres")
        Me.raisFenetres.FormattingEnabled = True
        Me.raisFenetres.Name = "raisFenetres"
        Me.raisFenetres.TabStop = False
        Me.raisFenetres.Tag = "C"
        '
        'rvtFenetres
        '
        Me.rvtFenetres.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.rvtFenetres.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.rvtFenetres, "rvtFenetres")
        Me.rvtFenetres.FormattingEnabled = True
        Me.rvtFenetres.Name = "rvtFenetres"
        Me.rvtFenetres.Tag = "C"
        '
        'raisBatiPorte
        '
        Me.raisBatiPorte.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.raisBatiPorte.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.raisBatiPorte, "raisBatiPorte")
        Me.raisBatiPorte.FormattingEnabled = True
        Me.raisBatiPorte.Name = "raisBatiPorte"
        Me.raisBatiPorte.TabStop = False
        Me.raisBatiPorte.Tag = "C"
        '
        'raisPortes
        '
        Me.raisPortes.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.raisPortes.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.raisPortes, "raisPortes")
        Me.raisPortes.FormattingEnabled = True
        Me.raisPortes.Name = "raisPortes"
        Me.raisPortes.TabStop = False
        Me.raisPortes.Tag = "C"
        '
        'cbMurs
        '
        resources.ApplyResources(Me.cbMurs, "cbMurs")
        Me.cbMurs.Checked = True
        Me.cbMurs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbMurs.Name = "cbMurs"
        Me.cbMurs.TabStop = False
        Me.cbMurs.UseVisualStyleBackColor = True
        '
        'subDormFenetres
        '
        Me.subDormFenetres.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.subDormFenetres.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.subDormFenetres, "subDormFenetres")
        Me.subDormFenetres.FormattingEnabled = True
        Me.subDormFenetres.Name = "subDormFenetres"
        Me.subDormFenetres.Tag = "C"
        '
        'raisMurs
        '
        Me.raisMurs.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.raisMurs.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.raisMurs, "raisMurs")
        Me.raisMurs.FormattingEnabled = True
        Me.raisMurs.Name = "raisMurs"
        Me.raisMurs.TabStop = False
        Me.raisMurs.Tag = "C"
        '
        'subFenetres
        '
        Me.subFenetres.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.subFenetres.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.subFenetres, "subFenetres")
        Me.subFenetres.FormattingEnabled = True
        Me.subFenetres.Name = "subFenetres"
        Me.subFenetres.Tag = "C"
        '
        'rvtBatiPorte
        '
        Me.rvtBatiPorte.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.rvtBatiPorte.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.rvtBatiPorte, "rvtBatiPorte")
        Me.rvtBatiPorte.FormattingEnabled = True
        Me.rvtBatiPorte.Name = "rvtBatiPorte"
        Me.rvtBatiPorte.Tag = "C"
        '
        'cbPorte
        '
        resources.ApplyResources(Me.cbPorte, "cbPorte")
        Me.cbPorte.Checked = True
        Me.cbPorte.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbPorte.Name = "cbPorte"
        Me.cbPorte.TabStop = False
        Me.cbPorte.UseVisualStyleBackColor = True
        '
        'rvtPortes
        '
        Me.rvtPortes.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.rvtPortes.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.rvtPortes, "rvtPortes")
        Me.rvtPortes.FormattingEnabled = True
        Me.rvtPortes.Name = "rvtPortes"
        Me.rvtPortes.Tag = "C"
        '
        'nbMurs
        '
        resources.ApplyResources(Me.nbMurs, "nbMurs")
        Me.nbMurs.Name = "nbMurs"
        Me.nbMurs.TabStop = False
        Me.nbMurs.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'subBatiporte
        '
        Me.subBatiporte.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.subBatiporte.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.subBatiporte, "subBatiporte")
        Me.subBatiporte.FormattingEnabled = True
        Me.subBatiporte.Name = "subBatiporte"
        Me.subBatiporte.Tag = "C"
        '
        'nbPortes
        '
        resources.ApplyResources(Me.nbPortes, "nbPortes")
        Me.nbPortes.Name = "nbPortes"
        Me.nbPortes.TabStop = False
        Me.nbPortes.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'subPortes
        '
        Me.subPortes.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.subPortes.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.subPortes, "subPortes")
        Me.subPortes.FormattingEnabled = True
        Me.subPortes.Name = "subPortes"
        Me.subPortes.Tag = "C"
        '
        'cbPlintheNM
        '
        resources.ApplyResources(Me.cbPlintheNM, "cbPlintheNM")
        Me.cbPlintheNM.Name = "cbPlintheNM"
        Me.cbPlintheNM.TabStop = False
        Me.cbPlintheNM.Tag = ""
        Me.cbPlintheNM.UseVisualStyleBackColor = True
        '
        'cbFenetre
        '
        resources.ApplyResources(Me.cbFenetre, "cbFenetre")
        Me.cbFenetre.Checked = True
        Me.cbFenetre.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbFenetre.Name = "cbFenetre"
        Me.cbFenetre.TabStop = False
        Me.cbFenetre.UseVisualStyleBackColor = True
        '
        'nbFnetres
        '
        resources.ApplyResources(Me.nbFnetres, "nbFnetres")
        Me.nbFnetres.Name = "nbFnetres"
        Me.nbFnetres.TabStop = False
        Me.nbFnetres.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.LightGray
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cbPlinthe
        '
        resources.ApplyResources(Me.cbPlinthe, "cbPlinthe")
        Me.cbPlinthe.Checked = True
        Me.cbPlinthe.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbPlinthe.Name = "cbPlinthe"
        Me.cbPlinthe.TabStop = False
        Me.cbPlinthe.UseVisualStyleBackColor = True
        '
        'cbDormFenetreNM
        '
        resources.ApplyResources(Me.cbDormFenetreNM, "cbDormFenetreNM")
        Me.cbDormFenetreNM.Name = "cbDormFenetreNM"
        Me.cbDormFenetreNM.TabStop = False
        Me.cbDormFenetreNM.Tag = ""
        Me.cbDormFenetreNM.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.LightGray
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cbFenetreNM
        '
        resources.ApplyResources(Me.cbFenetreNM, "cbFenetreNM")
        Me.cbFenetreNM.Name = "cbFenetreNM"
        Me.cbFenetreNM.TabStop = False
        Me.cbFenetreNM.Tag = ""
        Me.cbFenetreNM.UseVisualStyleBackColor = True
        '
        'cbMursNM
        '
        resources.ApplyResources(Me.cbMursNM, "cbMursNM")
        Me.cbMursNM.Name = "cbMursNM"
        Me.cbMursNM.TabStop = False
        Me.cbMursNM.Tag = ""
        Me.cbMursNM.UseVisualStyleBackColor = True
        '
        'rvtMurs
        '
        Me.rvtMurs.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.rvtMurs.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.rvtMurs, "rvtMurs")
        Me.rvtMurs.FormattingEnabled = True
        Me.rvtMurs.Name = "rvtMurs"
        Me.rvtMurs.Tag = "C"
        '
        'cbBatiPorteNM
        '
        resources.ApplyResources(Me.cbBatiPorteNM, "cbBatiPorteNM")
        Me.cbBatiPorteNM.Name = "cbBatiPorteNM"
        Me.cbBatiPorteNM.TabStop = False
        Me.cbBatiPorteNM.Tag = ""
        Me.cbBatiPorteNM.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.LightGray
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cbPorteNM
        '
        resources.ApplyResources(Me.cbPorteNM, "cbPorteNM")
        Me.cbPorteNM.Name = "cbPorteNM"
        Me.cbPorteNM.TabStop = False
        Me.cbPorteNM.Tag = ""
        Me.cbPorteNM.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.Control
        Me.Button3.Image = My.Resources.Resources.v2_20_supp
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button3, resources.GetString("Button3.ToolTip"))
        Me.Button3.UseVisualStyleBackColor = False
        '
        'ButtonAjoutePieceListe
        '
        resources.ApplyResources(Me.ButtonAjoutePieceListe, "ButtonAjoutePieceListe")
        Me.ButtonAjoutePieceListe.Image = My.Resources.Resources.v2_20_valider
        Me.ButtonAjoutePieceListe.Name = "ButtonAjoutePieceListe"
        Me.ToolTip1.SetToolTip(Me.ButtonAjoutePieceListe, resources.GetString("ButtonAjoutePieceListe.ToolTip"))
        Me.ButtonAjoutePieceListe.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.btnSaveRevet)
        Me.TabPage2.Controls.Add(Me.btnSaveSub)
        Me.TabPage2.Controls.Add(Me.btnSaveElement)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.CheckBoxAjouteEltEnFin)
        Me.TabPage2.Controls.Add(Me.revtTxt)
        Me.TabPage2.Controls.Add(Me.substratTxt)
        Me.TabPage2.Controls.Add(Me.zoneTxt)
        Me.TabPage2.Controls.Add(Me.ElementTxt)
        Me.TabPage2.Controls.Add(Me.Button5)
        Me.TabPage2.Controls.Add(Me.listeZone)
        Me.TabPage2.Controls.Add(Me.ListeRevet)
        Me.TabPage2.Controls.Add(Me.ListeSubstrat)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.ListeElement)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.raisAutres)
        Me.TabPage2.Controls.Add(Me.cbAutresNM)
        Me.TabPage2.Controls.Add(Me.ButtonAjouteElementListe)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        '
        'btnSaveRevet
        '
        resources.ApplyResources(Me.btnSaveRevet, "btnSaveRevet")
        Me.btnSaveRevet.Image = My.Resources.Resources.v2_20_save
        Me.btnSaveRevet.Name = "btnSaveRevet"
        Me.ToolTip1.SetToolTip(Me.btnSaveRevet, resources.GetString("btnSaveRevet.ToolTip"))
        Me.btnSaveRevet.UseVisualStyleBackColor = True
        '
        'btnSaveSub
        '
        resources.ApplyResources(Me.btnSaveSub, "btnSaveSub")
        Me.btnSaveSub.Image = My.Resources.Resources.v2_20_save
        Me.btnSaveSub.Name = "btnSaveSub"
        Me.ToolTip1.SetToolTip(Me.btnSaveSub, resources.GetString("btnSaveSub.ToolTip"))
        Me.btnSaveSub.UseVisualStyleBackColor = True
        '
        'btnSaveElement
        '
        resources.ApplyResources(Me.btnSaveElement, "btnSaveElement")
        Me.btnSaveElement.Image = My.Resources.Resources.v2_20_save
        Me.btnSaveElement.Name = "btnSaveElement"
        Me.ToolTip1.SetToolTip(Me.btnSaveElement, resources.GetString("btnSaveElement.ToolTip"))
        Me.btnSaveElement.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.LightGray
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.LightGray
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.LightGray
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'CheckBoxAjouteEltEnFin
        '
        resources.ApplyResources(Me.CheckBoxAjouteEltEnFin, "CheckBoxAjouteEltEnFin")
        Me.CheckBoxAjouteEltEnFin.Checked = True
        Me.CheckBoxAjouteEltEnFin.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxAjouteEltEnFin.Name = "CheckBoxAjouteEltEnFin"
        Me.CheckBoxAjouteEltEnFin.TabStop = False
        Me.CheckBoxAjouteEltEnFin.UseVisualStyleBackColor = True
        '
        'revtTxt
        '
        Me.revtTxt.ForeColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.revtTxt, "revtTxt")
        Me.revtTxt.Name = "revtTxt"
        Me.revtTxt.TabStop = False
        Me.ToolTip1.SetToolTip(Me.revtTxt, resources.GetString("revtTxt.ToolTip"))
        '
        'substratTxt
        '
        Me.substratTxt.ForeColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.substratTxt, "substratTxt")
        Me.substratTxt.Name = "substratTxt"
        Me.substratTxt.TabStop = False
        Me.ToolTip1.SetToolTip(Me.substratTxt, resources.GetString("substratTxt.ToolTip"))
        '
        'zoneTxt
        '
        Me.zoneTxt.ForeColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.zoneTxt, "zoneTxt")
        Me.zoneTxt.Name = "zoneTxt"
        Me.zoneTxt.TabStop = False
        Me.ToolTip1.SetToolTip(Me.zoneTxt, resources.GetString("zoneTxt.ToolTip"))
        '
        'ElementTxt
        '
        Me.ElementTxt.ForeColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.ElementTxt, "ElementTxt")
        Me.ElementTxt.Name = "ElementTxt"
        Me.ElementTxt.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ElementTxt, resources.GetString("ElementTxt.ToolTip"))
        '
        'Button5
        '
        Me.Button5.Image = My.Resources.Resources.v2_20_supp
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.Name = "Button5"
        Me.Button5.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button5, resources.GetString("Button5.ToolTip"))
        Me.Button5.UseVisualStyleBackColor = True
        '
        'listeZone
        '
        Me.listeZone.FormattingEnabled = True
        resources.ApplyResources(Me.listeZone, "listeZone")
        Me.listeZone.Items.AddRange(New Object() {resources.GetString("listeZone.Items"), resources.GetString("listeZone.Items1"), resources.GetString("listeZone.Items2"), resources.GetString("listeZone.Items3"), resources.GetString("listeZone.Items4"), resources.GetString("listeZone.Items5"), resources.GetString("listeZone.Items6"), resources.GetString("listeZone.Items7"), resources.GetString("listeZone.Items8"), resources.GetString("listeZone.Items9"), resources.GetString("listeZone.Items10"), resources.GetString("listeZone.Items11"), resources.GetString("listeZone.Items12"), resources.GetString("listeZone.Items13"), resources.GetString("listeZone.Items14"), resources.GetString("listeZone.Items15"), resources.GetString("listeZone.Items16"), resources.GetString("listeZone.Items17"), resources.GetString("listeZone.Items18"), resources.GetString("listeZone.Items19"), resources.GetString("listeZone.Items20"), resources.GetString("listeZone.Items21"), resources.GetString("listeZone.Items22"), resources.GetString("listeZone.Items23"), resources.GetString("listeZone.Items24"), resources.GetString("listeZone.Items25"), resources.GetString("listeZone.Items26")})
        Me.listeZone.Name = "listeZone"
        Me.listeZone.TabStop = False
        '
        'ListeRevet
        '
        Me.ListeRevet.FormattingEnabled = True
        resources.ApplyResources(Me.ListeRevet, "ListeRevet")
        Me.ListeRevet.Name = "ListeRevet"
        Me.ListeRevet.TabStop = False
        '
        'ListeSubstrat
        '
        Me.ListeSubstrat.FormattingEnabled = True
        resources.ApplyResources(Me.ListeSubstrat, "ListeSubstrat")
        Me.ListeSubstrat.Name = "ListeSubstrat"
        Me.ListeSubstrat.TabStop = False
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.LightGray
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'ListeElement
        '
        Me.ListeElement.FormattingEnabled = True
        resources.ApplyResources(Me.ListeElement, "ListeElement")
        Me.ListeElement.Name = "ListeElement"
        Me.ListeElement.TabStop = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'raisAutres
        '
        Me.raisAutres.FormattingEnabled = True
        resources.ApplyResources(Me.raisAutres, "raisAutres")
        Me.raisAutres.Name = "raisAutres"
        Me.raisAutres.TabStop = False
        Me.raisAutres.Tag = "C"
        Me.ToolTip1.SetToolTip(Me.raisAutres, resources.GetString("raisAutres.ToolTip"))
        '
        'cbAutresNM
        '
        resources.ApplyResources(Me.cbAutresNM, "cbAutresNM")
        Me.cbAutresNM.Name = "cbAutresNM"
        Me.cbAutresNM.TabStop = False
        Me.cbAutresNM.UseVisualStyleBackColor = True
        '
        'ButtonAjouteElementListe
        '
        resources.ApplyResources(Me.ButtonAjouteElementListe, "ButtonAjouteElementListe")
        Me.ButtonAjouteElementListe.Image = My.Resources.Resources.v2_20_valider
        Me.ButtonAjouteElementListe.Name = "ButtonAjouteElementListe"
        Me.ButtonAjouteElementListe.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ButtonAjouteElementListe, resources.GetString("ButtonAjouteElementListe.ToolTip"))
        Me.ButtonAjouteElementListe.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.btnListesStd)
        Me.Panel2.Controls.Add(Me.btnListesPerso)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'Button4
        '
        Me.Button4.Image = My.Resources.Resources.moins20
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.ToolTip1.SetToolTip(Me.Button4, resources.GetString("Button4.ToolTip"))
        Me.Button4.UseVisualStyleBackColor = True
        '
        'btnListesStd
        '
        resources.ApplyResources(Me.btnListesStd, "btnListesStd")
        Me.btnListesStd.Image = My.Resources.Resources.v2_20_base_bleu
        Me.btnListesStd.Name = "btnListesStd"
        Me.ToolTip1.SetToolTip(Me.btnListesStd, resources.GetString("btnListesStd.ToolTip"))
        Me.btnListesStd.UseVisualStyleBackColor = True
        '
        'btnListesPerso
        '
        resources.ApplyResources(Me.btnListesPerso, "btnListesPerso")
        Me.btnListesPerso.Name = "btnListesPerso"
        Me.ToolTip1.SetToolTip(Me.btnListesPerso, resources.GetString("btnListesPerso.ToolTip"))
        Me.btnListesPerso.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.AppliSource)
        Me.Panel1.Controls.Add(Me.btnSaveLoc)
        Me.Panel1.Controls.Add(Me.nbUds)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.cbxValAleatoires)
        Me.Panel1.Controls.Add(Me.listeNiveaux)
        Me.Panel1.Controls.Add(Me.cbxEffaceApresEnvoi)
        Me.Panel1.Controls.Add(Me.listeLocalisations)
        Me.Panel1.Controls.Add(Me.cbxCollerEnInsertion)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.cbxEffacerAvantEnvoi)
        Me.Panel1.Controls.Add(Me.chkConserveLesInformations)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.ComboBox1)
        Me.Panel1.Controls.Add(Me.CheckBox4)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'AppliSource
        '
        resources.ApplyResources(Me.AppliSource, "AppliSource")
        Me.AppliSource.Name = "AppliSource"
        '
        'btnSaveLoc
        '
        resources.ApplyResources(Me.btnSaveLoc, "btnSaveLoc")
        Me.btnSaveLoc.Image = My.Resources.Resources.v2_20_save
        Me.btnSaveLoc.Name = "btnSaveLoc"
        Me.ToolTip1.SetToolTip(Me.btnSaveLoc, resources.GetString("btnSaveLoc.ToolTip"))
        Me.btnSaveLoc.UseVisualStyleBackColor = True
        '
        'nbUds
        '
        Me.nbUds.BackColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.nbUds, "nbUds")
        Me.nbUds.Name = "nbUds"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cbxValAleatoires
        '
        resources.ApplyResources(Me.cbxValAleatoires, "cbxValAleatoires")
        Me.cbxValAleatoires.Name = "cbxValAleatoires"
        Me.cbxValAleatoires.UseVisualStyleBackColor = True
        '
        'listeNiveaux
        '
        Me.listeNiveaux.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.listeNiveaux.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.listeNiveaux, "listeNiveaux")
        Me.listeNiveaux.FormattingEnabled = True
        Me.listeNiveaux.Name = "listeNiveaux"
        '
        'cbxEffaceApresEnvoi
        '
        resources.ApplyResources(Me.cbxEffaceApresEnvoi, "cbxEffaceApresEnvoi")
        Me.cbxEffaceApresEnvoi.Name = "cbxEffaceApresEnvoi"
        Me.cbxEffaceApresEnvoi.UseVisualStyleBackColor = True
        '
        'listeLocalisations
        '
        Me.listeLocalisations.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.listeLocalisations.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.listeLocalisations, "listeLocalisations")
        Me.listeLocalisations.FormattingEnabled = True
        Me.listeLocalisations.Name = "listeLocalisations"
        '
        'cbxCollerEnInsertion
        '
        resources.ApplyResources(Me.cbxCollerEnInsertion, "cbxCollerEnInsertion")
        Me.cbxCollerEnInsertion.Name = "cbxCollerEnInsertion"
        Me.cbxCollerEnInsertion.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.cpVille)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.nomFichierXML)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.adresse)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'cpVille
        '
        resources.ApplyResources(Me.cpVille, "cpVille")
        Me.cpVille.Name = "cpVille"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'nomFichierXML
        '
        resources.ApplyResources(Me.nomFichierXML, "nomFichierXML")
        Me.nomFichierXML.Name = "nomFichierXML"
        Me.nomFichierXML.TabStop = False
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'adresse
        '
        resources.ApplyResources(Me.adresse, "adresse")
        Me.adresse.Name = "adresse"
        '
        'cbxEffacerAvantEnvoi
        '
        resources.ApplyResources(Me.cbxEffacerAvantEnvoi, "cbxEffacerAvantEnvoi")
        Me.cbxEffacerAvantEnvoi.Checked = True
        Me.cbxEffacerAvantEnvoi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxEffacerAvantEnvoi.Name = "cbxEffacerAvantEnvoi"
        Me.cbxEffacerAvantEnvoi.UseVisualStyleBackColor = True
        '
        'chkConserveLesInformations
        '
        resources.ApplyResources(Me.chkConserveLesInformations, "chkConserveLesInformations")
        Me.chkConserveLesInformations.Checked = True
        Me.chkConserveLesInformations.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkConserveLesInformations.Name = "chkConserveLesInformations"
        Me.chkConserveLesInformations.TabStop = False
        Me.ToolTip1.SetToolTip(Me.chkConserveLesInformations, resources.GetString("chkConserveLesInformations.ToolTip"))
        Me.chkConserveLesInformations.UseVisualStyleBackColor = True
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {resources.GetString("ComboBox1.Items"), resources.GetString("ComboBox1.Items1"), resources.GetString("ComboBox1.Items2")})
        Me.ComboBox1.Name = "ComboBox1"
        '
        'CheckBox4
        '
        resources.ApplyResources(Me.CheckBox4, "CheckBox4")
        Me.CheckBox4.Checked = True
        Me.CheckBox4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.TabStop = False
        Me.ToolTip1.SetToolTip(Me.CheckBox4, resources.GetString("CheckBox4.ToolTip"))
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        resources.ApplyResources(Me.TabControl2, "TabControl2")
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.TableLayoutPanel2)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.dgvUds, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.ListBoxLocauxUDs, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel4, 1, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'dgvUds
        '
        Me.dgvUds.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUds.ContextMenuStrip = Me.menuclicdroitUd
        resources.ApplyResources(Me.dgvUds, "dgvUds")
        Me.dgvUds.Name = "dgvUds"
        Me.dgvUds.RowHeadersVisible = False
        Me.TableLayoutPanel2.SetRowSpan(Me.dgvUds, 2)
        '
        'menuclicdroitUd
        '
        resources.ApplyResources(Me.menuclicdroitUd, "menuclicdroitUd")
        Me.menuclicdroitUd.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.menuclicdroitUd.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ItemModifier, Me.DupliquerToolStripMenuItem1, Me.ToolStripSeparator2, Me.ItemCopier, Me.CouperLesLignesToolStripMenuItem, Me.ToolStripSeparator4, Me.collerInsert, Me.Itemcoller, Me.ToolStripSeparator1, Me.supprimeLigne})
        Me.menuclicdroitUd.Name = "ContextMenuStrip1"
        '
        'ItemModifier
        '
        Me.ItemModifier.Name = "ItemModifier"
        resources.ApplyResources(Me.ItemModifier, "ItemModifier")
        '
        'DupliquerToolStripMenuItem1
        '
        Me.DupliquerToolStripMenuItem1.Name = "DupliquerToolStripMenuItem1"
        resources.ApplyResources(Me.DupliquerToolStripMenuItem1, "DupliquerToolStripMenuItem1")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'ItemCopier
        '
        Me.ItemCopier.Name = "ItemCopier"
        resources.ApplyResources(Me.ItemCopier, "ItemCopier")
        '
        'CouperLesLignesToolStripMenuItem
        '
        Me.CouperLesLignesToolStripMenuItem.Name = "CouperLesLignesToolStripMenuItem"
        resources.ApplyResources(Me.CouperLesLignesToolStripMenuItem, "CouperLesLignesToolStripMenuItem")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'collerInsert
        '
        Me.collerInsert.Name = "collerInsert"
        resources.ApplyResources(Me.collerInsert, "collerInsert")
        '
        'Itemcoller
        '
        Me.Itemcoller.Name = "Itemcoller"
        resources.ApplyResources(Me.Itemcoller, "Itemcoller")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'supprimeLigne
        '
        Me.supprimeLigne.Name = "supprimeLigne"
        resources.ApplyResources(Me.supprimeLigne, "supprimeLigne")
        '
        'ListBoxLocauxUDs
        '
        resources.ApplyResources(Me.ListBoxLocauxUDs, "ListBoxLocauxUDs")
        Me.ListBoxLocauxUDs.FormattingEnabled = True
        Me.ListBoxLocauxUDs.Name = "ListBoxLocauxUDs"
        Me.TableLayoutPanel2.SetRowSpan(Me.ListBoxLocauxUDs, 3)
        Me.ToolTip1.SetToolTip(Me.ListBoxLocauxUDs, resources.GetString("ListBoxLocauxUDs.ToolTip"))
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Button24)
        Me.Panel4.Controls.Add(Me.Button23)
        Me.Panel4.Controls.Add(Me.Button22)
        Me.Panel4.Controls.Add(Me.Button21)
        Me.Panel4.Controls.Add(Me.Button20)
        Me.Panel4.Controls.Add(Me.Button13)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'Button24
        '
        Me.Button24.Image = My.Resources.Resources.v2_20_edit
        resources.ApplyResources(Me.Button24, "Button24")
        Me.Button24.Name = "Button24"
        Me.Button24.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button24, resources.GetString("Button24.ToolTip"))
        Me.Button24.UseVisualStyleBackColor = True
        '
        'Button23
        '
        Me.Button23.Image = My.Resources.Resources.v2_20_supp
        resources.ApplyResources(Me.Button23, "Button23")
        Me.Button23.Name = "Button23"
        Me.Button23.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button23, resources.GetString("Button23.ToolTip"))
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button22
        '
        resources.ApplyResources(Me.Button22, "Button22")
        Me.Button22.Name = "Button22"
        Me.Button22.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button22, resources.GetString("Button22.ToolTip"))
        Me.Button22.UseVisualStyleBackColor = True
        '
        'Button21
        '
        Me.Button21.Image = My.Resources.Resources.v2_20_bas
        resources.ApplyResources(Me.Button21, "Button21")
        Me.Button21.Name = "Button21"
        Me.Button21.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button21, resources.GetString("Button21.ToolTip"))
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button20
        '
        Me.Button20.Image = My.Resources.Resources.v2_20_haut
        resources.ApplyResources(Me.Button20, "Button20")
        Me.Button20.Name = "Button20"
        Me.Button20.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button20, resources.GetString("Button20.ToolTip"))
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Image = My.Resources.Resources.v2_20_refresh
        resources.ApplyResources(Me.Button13, "Button13")
        Me.Button13.Name = "Button13"
        Me.Button13.TabStop = False
        Me.Button13.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.TableLayoutPanel3)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
        Me.TableLayoutPanel3.Controls.Add(Me.dgvMesuresDT, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.ListBoxLocauxMesuresDisto, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel3, 1, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        '
        'dgvMesuresDT
        '
        Me.dgvMesuresDT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMesuresDT.ContextMenuStrip = Me.menuClicDroitMesuresDt
        resources.ApplyResources(Me.dgvMesuresDT, "dgvMesuresDT")
        Me.dgvMesuresDT.Name = "dgvMesuresDT"
        '
        'menuClicDroitMesuresDt
        '
        resources.ApplyResources(Me.menuClicDroitMesuresDt, "menuClicDroitMesuresDt")
        Me.menuClicDroitMesuresDt.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.menuClicDroitMesuresDt.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.DupliquerToolStripMenuItem, Me.ToolStripSeparator8, Me.CopierLesLignesDeLaSélectionToolStripMenuItem, Me.CouperLesLignesDeLaSélectionToolStripMenuItem, Me.ToolStripSeparator7, Me.CollerLesLignesEnInsertionToolStripMenuItem, Me.CollerLesLignesÀLaFinToolStripMenuItem, Me.ToolStripSeparator5, Me.ToolStripMenuItem5, Me.troisiemeMesureToolStripMenuItem, Me.ToolStripSeparator6})
        Me.menuClicDroitMesuresDt.Name = "ContextMenuStrip1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'DupliquerToolStripMenuItem
        '
        Me.DupliquerToolStripMenuItem.Name = "DupliquerToolStripMenuItem"
        resources.ApplyResources(Me.DupliquerToolStripMenuItem, "DupliquerToolStripMenuItem")
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'CopierLesLignesDeLaSélectionToolStripMenuItem
        '
        Me.CopierLesLignesDeLaSélectionToolStripMenuItem.Name = "CopierLesLignesDeLaSélectionToolStripMenuItem"
        resources.ApplyResources(Me.CopierLesLignesDeLaSélectionToolStripMenuItem, "CopierLesLignesDeLaSélectionToolStripMenuItem")
        '
        'CouperLesLignesDeLaSélectionToolStripMenuItem
        '
        Me.CouperLesLignesDeLaSélectionToolStripMenuItem.Name = "CouperLesLignesDeLaSélectionToolStripMenuItem"
        resources.ApplyResources(Me.CouperLesLignesDeLaSélectionToolStripMenuItem, "CouperLesLignesDeLaSélectionToolStripMenuItem")
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'CollerLesLignesEnInsertionToolStripMenuItem
        '
        Me.CollerLesLignesEnInsertionToolStripMenuItem.Name = "CollerLesLignesEnInsertionToolStripMenuItem"
        resources.ApplyResources(Me.CollerLesLignesEnInsertionToolStripMenuItem, "CollerLesLignesEnInsertionToolStripMenuItem")
        '
        'CollerLesLignesÀLaFinToolStripMenuItem
        '
        Me.CollerLesLignesÀLaFinToolStripMenuItem.Name = "CollerLesLignesÀLaFinToolStripMenuItem"
        resources.ApplyResources(Me.CollerLesLignesÀLaFinToolStripMenuItem, "CollerLesLignesÀLaFinToolStripMenuItem")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        '
        'troisiemeMesureToolStripMenuItem
        '
        Me.troisiemeMesureToolStripMenuItem.Name = "troisiemeMesureToolStripMenuItem"
        resources.ApplyResources(Me.troisiemeMesureToolStripMenuItem, "troisiemeMesureToolStripMenuItem")
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'ListBoxLocauxMesuresDisto
        '
        resources.ApplyResources(Me.ListBoxLocauxMesuresDisto, "ListBoxLocauxMesuresDisto")
        Me.ListBoxLocauxMesuresDisto.FormattingEnabled = True
        Me.ListBoxLocauxMesuresDisto.Name = "ListBoxLocauxMesuresDisto"
        Me.TableLayoutPanel3.SetRowSpan(Me.ListBoxLocauxMesuresDisto, 2)
        Me.ToolTip1.SetToolTip(Me.ListBoxLocauxMesuresDisto, resources.GetString("ListBoxLocauxMesuresDisto.ToolTip"))
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Controls.Add(Me.Button17)
        Me.Panel3.Controls.Add(Me.chkPlombTrx)
        Me.Panel3.Controls.Add(Me.Button28)
        Me.Panel3.Controls.Add(Me.Button27)
        Me.Panel3.Controls.Add(Me.Button26)
        Me.Panel3.Controls.Add(Me.Button19)
        Me.Panel3.Controls.Add(Me.Button18)
        Me.Panel3.Controls.Add(Me.Button14)
        Me.Panel3.Controls.Add(Me.Button12)
        Me.Panel3.Controls.Add(Me.BtnMesAleatoiresNeg)
        Me.Panel3.Name = "Panel3"
        '
        'Button17
        '
        resources.ApplyResources(Me.Button17, "Button17")
        Me.Button17.Name = "Button17"
        Me.ToolTip1.SetToolTip(Me.Button17, resources.GetString("Button17.ToolTip"))
        Me.Button17.UseVisualStyleBackColor = True
        '
        'chkPlombTrx
        '
        resources.ApplyResources(Me.chkPlombTrx, "chkPlombTrx")
        Me.chkPlombTrx.Name = "chkPlombTrx"
        Me.chkPlombTrx.UseVisualStyleBackColor = True
        '
        'Button28
        '
        resources.ApplyResources(Me.Button28, "Button28")
        Me.Button28.Name = "Button28"
        Me.Button28.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button28, resources.GetString("Button28.ToolTip"))
        Me.Button28.UseVisualStyleBackColor = True
        '
        'Button27
        '
        Me.Button27.Image = My.Resources.Resources.v2_20_edit
        resources.ApplyResources(Me.Button27, "Button27")
        Me.Button27.Name = "Button27"
        Me.Button27.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button27, resources.GetString("Button27.ToolTip"))
        Me.Button27.UseVisualStyleBackColor = True
        '
        'Button26
        '
        Me.Button26.Image = My.Resources.Resources.v2_20_supp
        resources.ApplyResources(Me.Button26, "Button26")
        Me.Button26.Name = "Button26"
        Me.Button26.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button26, resources.GetString("Button26.ToolTip"))
        Me.Button26.UseVisualStyleBackColor = True
        '
        'Button19
        '
        resources.ApplyResources(Me.Button19, "Button19")
        Me.Button19.Name = "Button19"
        Me.ToolTip1.SetToolTip(Me.Button19, resources.GetString("Button19.ToolTip"))
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button18, "Button18")
        Me.Button18.Name = "Button18"
        Me.ToolTip1.SetToolTip(Me.Button18, resources.GetString("Button18.ToolTip"))
        Me.Button18.UseVisualStyleBackColor = False
        '
        'Button14
        '
        resources.ApplyResources(Me.Button14, "Button14")
        Me.Button14.Name = "Button14"
        Me.ToolTip1.SetToolTip(Me.Button14, resources.GetString("Button14.ToolTip"))
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Image = My.Resources.Resources.v2_20_refresh
        resources.ApplyResources(Me.Button12, "Button12")
        Me.Button12.Name = "Button12"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'BtnMesAleatoiresNeg
        '
        resources.ApplyResources(Me.BtnMesAleatoiresNeg, "BtnMesAleatoiresNeg")
        Me.BtnMesAleatoiresNeg.Name = "BtnMesAleatoiresNeg"
        Me.ToolTip1.SetToolTip(Me.BtnMesAleatoiresNeg, resources.GetString("BtnMesAleatoiresNeg.ToolTip"))
        Me.BtnMesAleatoiresNeg.UseVisualStyleBackColor = True
        '
        'menuClicDroitLocaux
        '
        resources.ApplyResources(Me.menuClicDroitLocaux, "menuClicDroitLocaux")
        Me.menuClicDroitLocaux.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.menuClicDroitLocaux.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2})
        Me.menuClicDroitLocaux.Name = "ContextMenuStrip1"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 50
        Me.ToolTip1.ReshowDelay = 100
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'btnPieceRenovee
        '
        resources.ApplyResources(Me.btnPieceRenovee, "btnPieceRenovee")
        Me.btnPieceRenovee.Image = My.Resources.Resources.v2_20_valider
        Me.btnPieceRenovee.Name = "btnPieceRenovee"
        Me.btnPieceRenovee.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnPieceRenovee, resources.GetString("btnPieceRenovee.ToolTip"))
        Me.btnPieceRenovee.UseVisualStyleBackColor = True
        '
        'RoomElementsForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Label8)
        Me.Name = "RoomElementsForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.nbMurs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nbPortes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nbFnetres, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.dgvUds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.menuclicdroitUd.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.dgvMesuresDT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.menuClicDroitMesuresDt.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.menuClicDroitLocaux.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
