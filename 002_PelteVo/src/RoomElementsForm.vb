' Designer-generated partial Windows Forms class that declares the form's buttons, check boxes,
' labels, text box, panel and right-click menu items as fields, plus a private integer and a
' public event for the rest of the class to use.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RoomElementsForm
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents means any handler declared with Handles on one of these fields is wired up
    ''' again each time the field is assigned, and other code in the assembly can reach the control.
    ''' </summary>
    Friend WithEvents btnSaveLoc As Button
    Friend WithEvents traiterOuvertureAvecLesMurs As CheckBox
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Button21 As Button
    Friend WithEvents Button20 As Button
    Friend WithEvents Button22 As Button
    Friend WithEvents Button23 As Button
    Friend WithEvents Button24 As Button
    Friend WithEvents AppliSource As Label
    Friend WithEvents CouperLesLignesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents Button26 As Button
    Friend WithEvents Button27 As Button
    Friend WithEvents Button28 As Button
    Friend WithEvents CopierLesLignesDeLaSélectionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CouperLesLignesDeLaSélectionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents CollerLesLignesEnInsertionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CollerLesLignesÀLaFinToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents chkPlombTrx As CheckBox
    Friend WithEvents Button17 As Button
    Friend WithEvents DupliquerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DupliquerToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents Label13 As Label
    Friend WithEvents cpVille As TextBox
    Friend WithEvents menuClicDroitLocaux As ContextMenuStrip
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents btnPieceRenovee As Button

    ''' <summary>
    ''' Starts at zero until some code assigns it, and being Private, only this class can read or
    ''' change it.
    ''' </summary>
    Private numDoss As Integer
    ''' <summary>
    ''' Only code inside this class can raise it with RaiseEvent, while outside code can only
    ''' subscribe to it.
    ''' </summary>
    Public Event RvtMursSelectedIndexChanged As EventHandler
End Class
