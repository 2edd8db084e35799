<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMesures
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMesures))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.typeFenx = New System.Windows.Forms.Label()
        Me.NumserieAnalyseur = New System.Windows.Forms.Label()
        Me.CheckBoxavantTrx = New System.Windows.Forms.CheckBox()
        Me.localisation = New System.Windows.Forms.Label()
        Me.mesuresDirectesLabel = New System.Windows.Forms.Label()
        Me.Datedossier = New System.Windows.Forms.Label()
        Me.nbUds = New System.Windows.Forms.Label()
        Me.nomDossierLu = New System.Windows.Forms.Label()
        Me.nbMesures = New System.Windows.Forms.Label()
        Me.lvLocauxNV = New System.Windows.Forms.ListView()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.risqueHumidite = New System.Windows.Forms.CheckBox()
        Me.risqueRuissellement = New System.Windows.Forms.CheckBox()
        Me.risqueEffondrement = New System.Windows.Forms.CheckBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.dgvMesures = New System.Windows.Forms.DataGridView()
        Me.menuclicdroit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ItemModifier = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.supprimeLigne = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgvMesures, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.menuclicdroit.SuspendLayout()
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer1.Panel2
        '
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgvMesures)
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.typeFenx)
        Me.Panel1.Controls.Add(Me.NumserieAnalyseur)
        Me.Panel1.Controls.Add(Me.CheckBoxavantTrx)
        Me.Panel1.Controls.Add(Me.localisation)
        Me.Panel1.Controls.Add(Me.mesuresDirectesLabel)
        Me.Panel1.Controls.Add(Me.Datedossier)
        Me.Panel1.Controls.Add(Me.nbUds)
        Me.Panel1.Controls.Add(Me.nomDossierLu)
        Me.Panel1.Controls.Add(Me.nbMesures)
        Me.Panel1.Controls.Add(Me.lvLocauxNV)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.risqueHumidite)
        Me.Panel1.Controls.Add(Me.risqueRuissellement)
        Me.Panel1.Controls.Add(Me.risqueEffondrement)
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Name = "Panel1"
        '
        'typeFenx
        '
        Me.typeFenx.BackColor = System.Drawing.Color.LightGray
        resources.ApplyResources(Me.typeFenx, "typeFenx")
        Me.typeFenx.Name = "typeFenx"
        '
        'NumserieAnalyseur
        '
        Me.NumserieAnalyseur.BackColor = System.Drawing.Color.LightGray
        resources.ApplyResources(Me.NumserieAnalyseur, "NumserieAnalyseur")
        Me.NumserieAnalyseur.Name = "NumserieAnalyseur"
        '
        'CheckBoxavantTrx
        '
        resources.ApplyResources(Me.CheckBoxavantTrx, "CheckBoxavantTrx")
        Me.CheckBoxavantTrx.Name = "CheckBoxavantTrx"
        Me.CheckBoxavantTrx.UseVisualStyleBackColor = True
        '
        'localisation
        '
        Me.localisation.BackColor = System.Drawing.Color.LightGray
        resources.ApplyResources(Me.localisation, "localisation")
        Me.localisation.Name = "localisation"
        '
        'mesuresDirectesLabel
        '
        resources.ApplyResources(Me.mesuresDirectesLabel, "mesuresDirectesLabel")
        Me.mesuresDirectesLabel.BackColor = System.Drawing.Color.Transparent
        Me.mesuresDirectesLabel.Name = "mesuresDirectesLabel"
        '
        'Datedossier
        '
        Me.Datedossier.BackColor = System.Drawing.Color.LightGray
        resources.ApplyResources(Me.Datedossier, "Datedossier")
        Me.Datedossier.Name = "Datedossier"
        '
        'nbUds
        '
        resources.ApplyResources(Me.nbUds, "nbUds")
        Me.nbUds.Name = "nbUds"
        '
        'nomDossierLu
        '
        Me.nomDossierLu.BackColor = System.Drawing.Color.LightGray
        resources.ApplyResources(Me.nomDossierLu, "nomDossierLu")
        Me.nomDossierLu.Name = "nomDossierLu"
        '
        'nbMesures
        '
        resources.ApplyResources(Me.nbMesures, "nbMesures")
        Me.nbMesures.Name = "nbMesures"
        '
        'lvLocauxNV
        '
        resources.ApplyResources(Me.lvLocauxNV, "lvLocauxNV")
        Me.lvLocauxNV.FullRowSelect = True
        Me.lvLocauxNV.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvLocauxNV.HideSelection = False
        Me.lvLocauxNV.Name = "lvLocauxNV"
        Me.lvLocauxNV.UseCompatibleStateImageBehavior = False
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.BackColor = System.Drawing.Color.Red
        Me.Label15.Name = "Label15"
        '
        'risqueHumidite
        '
        resources.ApplyResources(Me.risqueHumidite, "risqueHumidite")
        Me.risqueHumidite.Name = "risqueHumidite"
        Me.risqueHumidite.UseVisualStyleBackColor = True
        '
        'risqueRuissellement
        '
        resources.ApplyResources(Me.risqueRuissellement, "risqueRuissellement")
        Me.risqueRuissellement.Name = "risqueRuissellement"
        Me.risqueRuissellement.UseVisualStyleBackColor = True
        '
        'risqueEffondrement
        '
        resources.ApplyResources(Me.risqueEffondrement, "risqueEffondrement")
        Me.risqueEffondrement.Name = "risqueEffondrement"
        Me.risqueEffondrement.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Step = 1
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'dgvMesures
        '
        Me.dgvMesures.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMesures.ContextMenuStrip = Me.menuclicdroit
        resources.ApplyResources(Me.dgvMesures, "dgvMesures")
        Me.dgvMesures.Name = "dgvMesures"
        '
        'menuclicdroit
        '
        resources.ApplyResources(Me.menuclicdroit, "menuclicdroit")
        Me.menuclicdroit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ItemModifier, Me.ToolStripSeparator2, Me.supprimeLigne})
        Me.menuclicdroit.Name = "ContextMenuStrip1"
        '
        'ItemModifier
        '
        Me.ItemModifier.Name = "ItemModifier"
        resources.ApplyResources(Me.ItemModifier, "ItemModifier")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'supprimeLigne
        '
        Me.supprimeLigne.Name = "supprimeLigne"
        resources.ApplyResources(Me.supprimeLigne, "supprimeLigne")
        '
        'frmMesures
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "frmMesures"
        Me.ShowInTaskbar = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dgvMesures, System.ComponentModel.ISupportInitialize).EndInit()
        Me.menuclicdroit.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgvMesures As DataGridView
    Friend WithEvents Button1 As Button
    Friend WithEvents risqueEffondrement As CheckBox
    Friend WithEvents risqueRuissellement As CheckBox
    Friend WithEvents risqueHumidite As CheckBox
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents lvLocauxNV As ListView
    Friend WithEvents Button3 As Button
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents Label15 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents nbUds As Label
    Friend WithEvents nbMesures As Label
    Friend WithEvents nomDossierLu As Label
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents menuclicdroit As ContextMenuStrip
    Friend WithEvents ItemModifier As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents supprimeLigne As ToolStripMenuItem
    Friend WithEvents Datedossier As Label
    Friend WithEvents mesuresDirectesLabel As Label
    Friend WithEvents localisation As Label
    Friend WithEvents CheckBoxavantTrx As CheckBox
    Friend WithEvents NumserieAnalyseur As Label
    Friend WithEvents typeFenx As Label
End Class
