<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mesuresEtalons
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mesuresEtalons))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Nist = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.etalon = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.valMesure = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RadioButtonDEBUT = New System.Windows.Forms.RadioButton()
        Me.RadioButtonRST = New System.Windows.Forms.RadioButton()
        Me.RadioButtonFIN = New System.Windows.Forms.RadioButton()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button1.Location = New System.Drawing.Point(301, 125)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(128, 29)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Ajouter"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Nist, Me.etalon, Me.valMesure})
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGridView1.Location = New System.Drawing.Point(30, 217)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(399, 94)
        Me.DataGridView1.TabIndex = 3
        '
        'Nist
        '
        Me.Nist.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Nist.HeaderText = "N° NIST"
        Me.Nist.Name = "Nist"
        '
        'etalon
        '
        Me.etalon.HeaderText = "Valeur étalon (mg/cm²)"
        Me.etalon.Name = "etalon"
        Me.etalon.Width = 150
        '
        'valMesure
        '
        Me.valMesure.HeaderText = "Valeur mesurée (mg/cm²)"
        Me.valMesure.Name = "valMesure"
        Me.valMesure.Width = 150
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(159, 42)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(210, 24)
        Me.ComboBox1.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 17)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Etalon"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(159, 72)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(210, 23)
        Me.TextBox1.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 17)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Valeur mesurée"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(375, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 17)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "mg/cm²"
        '
        'RadioButtonDEBUT
        '
        Me.RadioButtonDEBUT.AutoSize = True
        Me.RadioButtonDEBUT.Checked = True
        Me.RadioButtonDEBUT.Location = New System.Drawing.Point(107, 12)
        Me.RadioButtonDEBUT.Name = "RadioButtonDEBUT"
        Me.RadioButtonDEBUT.Size = New System.Drawing.Size(64, 21)
        Me.RadioButtonDEBUT.TabIndex = 11
        Me.RadioButtonDEBUT.TabStop = True
        Me.RadioButtonDEBUT.Text = "Début"
        Me.RadioButtonDEBUT.UseVisualStyleBackColor = True
        '
        'RadioButtonRST
        '
        Me.RadioButtonRST.AutoSize = True
        Me.RadioButtonRST.Location = New System.Drawing.Point(272, 12)
        Me.RadioButtonRST.Name = "RadioButtonRST"
        Me.RadioButtonRST.Size = New System.Drawing.Size(157, 21)
        Me.RadioButtonRST.TabIndex = 12
        Me.RadioButtonRST.Text = "Remise sous tension"
        Me.RadioButtonRST.UseVisualStyleBackColor = True
        '
        'RadioButtonFIN
        '
        Me.RadioButtonFIN.AutoSize = True
        Me.RadioButtonFIN.Location = New System.Drawing.Point(191, 12)
        Me.RadioButtonFIN.Name = "RadioButtonFIN"
        Me.RadioButtonFIN.Size = New System.Drawing.Size(45, 21)
        Me.RadioButtonFIN.TabIndex = 13
        Me.RadioButtonFIN.Text = "Fin"
        Me.RadioButtonFIN.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.RightToLeft = True
        '
        'mesuresEtalons
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(446, 169)
        Me.Controls.Add(Me.RadioButtonFIN)
        Me.Controls.Add(Me.RadioButtonRST)
        Me.Controls.Add(Me.RadioButtonDEBUT)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "mesuresEtalons"
        Me.Text = "Mesures d'étalonnage"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Nist As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents etalon As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents valMesure As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonDEBUT As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonRST As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonFIN As System.Windows.Forms.RadioButton
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
End Class
