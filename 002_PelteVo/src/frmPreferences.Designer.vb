<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreferences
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

    'Requise par le Concepteur Windows
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows
    'Elle peut être modifiée à l'aide du Concepteur Windows.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreferences))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.CheckBoxSuppMesures = New System.Windows.Forms.CheckBox()
        Me.parcourirBouton = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ChemDestDossiers = New System.Windows.Forms.TextBox()
        Me.CheckBoxPleinEcran = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckBoxSpectres = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.triParDate = New System.Windows.Forms.RadioButton()
        Me.triParNom = New System.Windows.Forms.RadioButton()
        Me.valMaxNegatif = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.valMaxPositif = New System.Windows.Forms.TextBox()
        Me.langueUtilisee = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CheckBoxTraiteOuvOrdreMurs = New System.Windows.Forms.CheckBox()
        Me.chkValAleatoire = New System.Windows.Forms.CheckBox()
        Me.chkDisableAutoDetectFenx = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.chkParcourir = New System.Windows.Forms.CheckBox()
        Me.checkMajPeltevo = New System.Windows.Forms.CheckBox()
        Me.CbxSaisieTeneurDansUd = New System.Windows.Forms.CheckBox()
        Me.ChkOrdreSaisiePiece = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.valseuil = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.socNom = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.socCpVille = New System.Windows.Forms.TextBox()
        Me.socAdresse = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CheckBoxRapportPaysage = New System.Windows.Forms.CheckBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.socLogoFile = New System.Windows.Forms.TextBox()
        Me.chkValeursLetK = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'CheckBoxSuppMesures
        '
        resources.ApplyResources(Me.CheckBoxSuppMesures, "CheckBoxSuppMesures")
        Me.CheckBoxSuppMesures.Name = "CheckBoxSuppMesures"
        Me.CheckBoxSuppMesures.UseVisualStyleBackColor = True
        '
        'parcourirBouton
        '
        Me.parcourirBouton.Image = Global.PelteVo.My.Resources.Resources.v2_20_dossier
        resources.ApplyResources(Me.parcourirBouton, "parcourirBouton")
        Me.parcourirBouton.Name = "parcourirBouton"
        Me.parcourirBouton.UseVisualStyleBackColor = True
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'ChemDestDossiers
        '
        resources.ApplyResources(Me.ChemDestDossiers, "ChemDestDossiers")
        Me.ChemDestDossiers.Name = "ChemDestDossiers"
        '
        'CheckBoxPleinEcran
        '
        resources.ApplyResources(Me.CheckBoxPleinEcran, "CheckBoxPleinEcran")
        Me.CheckBoxPleinEcran.Name = "CheckBoxPleinEcran"
        Me.CheckBoxPleinEcran.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Image = Global.PelteVo.My.Resources.Resources.v2_20_dossier
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'CheckBoxSpectres
        '
        resources.ApplyResources(Me.CheckBoxSpectres, "CheckBoxSpectres")
        Me.CheckBoxSpectres.Name = "CheckBoxSpectres"
        Me.CheckBoxSpectres.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.triParDate)
        Me.GroupBox1.Controls.Add(Me.triParNom)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'triParDate
        '
        resources.ApplyResources(Me.triParDate, "triParDate")
        Me.triParDate.Checked = True
        Me.triParDate.Name = "triParDate"
        Me.triParDate.TabStop = True
        Me.triParDate.UseVisualStyleBackColor = True
        '
        'triParNom
        '
        resources.ApplyResources(Me.triParNom, "triParNom")
        Me.triParNom.Name = "triParNom"
        Me.triParNom.UseVisualStyleBackColor = True
        '
        'valMaxNegatif
        '
        resources.ApplyResources(Me.valMaxNegatif, "valMaxNegatif")
        Me.valMaxNegatif.Name = "valMaxNegatif"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'valMaxPositif
        '
        resources.ApplyResources(Me.valMaxPositif, "valMaxPositif")
        Me.valMaxPositif.Name = "valMaxPositif"
        '
        'langueUtilisee
        '
        Me.langueUtilisee.FormattingEnabled = True
        Me.langueUtilisee.Items.AddRange(New Object() {resources.GetString("langueUtilisee.Items"), resources.GetString("langueUtilisee.Items1")})
        resources.ApplyResources(Me.langueUtilisee, "langueUtilisee")
        Me.langueUtilisee.Name = "langueUtilisee"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'CheckBoxTraiteOuvOrdreMurs
        '
        resources.ApplyResources(Me.CheckBoxTraiteOuvOrdreMurs, "CheckBoxTraiteOuvOrdreMurs")
        Me.CheckBoxTraiteOuvOrdreMurs.Name = "CheckBoxTraiteOuvOrdreMurs"
        Me.CheckBoxTraiteOuvOrdreMurs.UseVisualStyleBackColor = True
        '
        'chkValAleatoire
        '
        resources.ApplyResources(Me.chkValAleatoire, "chkValAleatoire")
        Me.chkValAleatoire.Name = "chkValAleatoire"
        Me.chkValAleatoire.UseVisualStyleBackColor = True
        '
        'chkDisableAutoDetectFenx
        '
        resources.ApplyResources(Me.chkDisableAutoDetectFenx, "chkDisableAutoDetectFenx")
        Me.chkDisableAutoDetectFenx.Name = "chkDisableAutoDetectFenx"
        Me.chkDisableAutoDetectFenx.UseVisualStyleBackColor = True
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
        Me.TabPage1.Controls.Add(Me.chkValeursLetK)
        Me.TabPage1.Controls.Add(Me.chkParcourir)
        Me.TabPage1.Controls.Add(Me.checkMajPeltevo)
        Me.TabPage1.Controls.Add(Me.CbxSaisieTeneurDansUd)
        Me.TabPage1.Controls.Add(Me.ChkOrdreSaisiePiece)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.ComboBox1)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.valseuil)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.ChemDestDossiers)
        Me.TabPage1.Controls.Add(Me.parcourirBouton)
        Me.TabPage1.Controls.Add(Me.CheckBoxSuppMesures)
        Me.TabPage1.Controls.Add(Me.CheckBoxPleinEcran)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.chkValAleatoire)
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Controls.Add(Me.CheckBoxTraiteOuvOrdreMurs)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.CheckBoxSpectres)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.valMaxNegatif)
        Me.TabPage1.Controls.Add(Me.valMaxPositif)
        Me.TabPage1.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        '
        'chkParcourir
        '
        resources.ApplyResources(Me.chkParcourir, "chkParcourir")
        Me.chkParcourir.Name = "chkParcourir"
        Me.chkParcourir.UseVisualStyleBackColor = True
        '
        'checkMajPeltevo
        '
        resources.ApplyResources(Me.checkMajPeltevo, "checkMajPeltevo")
        Me.checkMajPeltevo.Name = "checkMajPeltevo"
        Me.checkMajPeltevo.UseVisualStyleBackColor = True
        '
        'CbxSaisieTeneurDansUd
        '
        resources.ApplyResources(Me.CbxSaisieTeneurDansUd, "CbxSaisieTeneurDansUd")
        Me.CbxSaisieTeneurDansUd.Name = "CbxSaisieTeneurDansUd"
        Me.CbxSaisieTeneurDansUd.UseVisualStyleBackColor = True
        '
        'ChkOrdreSaisiePiece
        '
        resources.ApplyResources(Me.ChkOrdreSaisiePiece, "ChkOrdreSaisiePiece")
        Me.ChkOrdreSaisiePiece.Name = "ChkOrdreSaisiePiece"
        Me.ChkOrdreSaisiePiece.UseVisualStyleBackColor = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.Name = "ComboBox1"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'valseuil
        '
        resources.ApplyResources(Me.valseuil, "valseuil")
        Me.valseuil.Name = "valseuil"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.CheckBoxRapportPaysage)
        Me.TabPage2.Controls.Add(Me.Button3)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.socLogoFile)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.socNom)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.socCpVille)
        Me.GroupBox2.Controls.Add(Me.socAdresse)
        Me.GroupBox2.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'socNom
        '
        resources.ApplyResources(Me.socNom, "socNom")
        Me.socNom.Name = "socNom"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'socCpVille
        '
        resources.ApplyResources(Me.socCpVille, "socCpVille")
        Me.socCpVille.Name = "socCpVille"
        '
        'socAdresse
        '
        resources.ApplyResources(Me.socAdresse, "socAdresse")
        Me.socAdresse.Name = "socAdresse"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'CheckBoxRapportPaysage
        '
        resources.ApplyResources(Me.CheckBoxRapportPaysage, "CheckBoxRapportPaysage")
        Me.CheckBoxRapportPaysage.Name = "CheckBoxRapportPaysage"
        Me.CheckBoxRapportPaysage.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Image = Global.PelteVo.My.Resources.Resources.v2_20_dossier
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'socLogoFile
        '
        resources.ApplyResources(Me.socLogoFile, "socLogoFile")
        Me.socLogoFile.Name = "socLogoFile"
        '
        'chkValeursLetK
        '
        resources.ApplyResources(Me.chkValeursLetK, "chkValeursLetK")
        Me.chkValeursLetK.Name = "chkValeursLetK"
        Me.chkValeursLetK.UseVisualStyleBackColor = True
        '
        'frmPreferences
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.langueUtilisee)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chkDisableAutoDetectFenx)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreferences"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents CheckBoxSuppMesures As System.Windows.Forms.CheckBox
    Friend WithEvents parcourirBouton As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ChemDestDossiers As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxPleinEcran As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxSpectres As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents triParDate As System.Windows.Forms.RadioButton
    Friend WithEvents triParNom As System.Windows.Forms.RadioButton
    Friend WithEvents valMaxNegatif As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents valMaxPositif As System.Windows.Forms.TextBox
    Friend WithEvents langueUtilisee As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxTraiteOuvOrdreMurs As System.Windows.Forms.CheckBox
    Friend WithEvents chkValAleatoire As System.Windows.Forms.CheckBox
    Friend WithEvents chkDisableAutoDetectFenx As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents CheckBoxRapportPaysage As System.Windows.Forms.CheckBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents socLogoFile As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents socCpVille As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents socAdresse As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents socNom As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents valseuil As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ChkOrdreSaisiePiece As System.Windows.Forms.CheckBox
    Friend WithEvents CbxSaisieTeneurDansUd As System.Windows.Forms.CheckBox
    Friend WithEvents checkMajPeltevo As System.Windows.Forms.CheckBox
    Friend WithEvents chkParcourir As System.Windows.Forms.CheckBox
    Friend WithEvents chkValeursLetK As CheckBox
End Class
