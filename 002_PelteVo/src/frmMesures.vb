' Shows a grid of measurement records (dgvMesures) next to a list of diagnosed rooms, and ties its
' own lifetime to the main window, accueil. On load it pauses accueil's monitoring, sets the texts
' and visibility of accueil's export menu items, sets up the room list and the context menu, and
' builds the grid. On close it undoes this: it disables the save item, clears the shared
' NewFrmMesures reference, disposes the form and restarts monitoring. When mesuresDirectesLabel
' shows the id023 text, the content and precision cells cannot be edited. Clicks on the grid
' delete a row, copy a value or open a spectrum graph, depending on the column.
Imports System.Text
Imports System.Drawing.Printing

Public Class frmMesures
#Region "Declaration variables "


    Dim monImage As Bitmap
    Dim sUserName As String = ""
    Dim nPageNo As Integer = 1
    Dim NewPage As Boolean
    Dim nRowPos As Integer
    Dim nTotalWidth As Integer
    Dim nbPagesTotal As Integer
    Dim nRowsPerPage As Integer
    Dim objetDataGridView As DataGridView
    Dim Header As String = ""
    Dim oStringFormat As StringFormat
    Dim oStringFormatComboBox As StringFormat
    Dim oButton As Button
    Dim oCheckbox As CheckBox
    Dim oComboBox As ComboBox

    ''' <summary>
    ''' The thread culture is set before InitializeComponent so that the controls it builds already
    ''' use CurrentCultureInfo.
    ''' </summary>
    Public Sub New()
        ' Cet appel est requis par le concepteur.
        Threading.Thread.CurrentThread.CurrentCulture = CurrentCultureInfo
        Threading.Thread.CurrentThread.CurrentUICulture = CurrentCultureInfo
        InitializeComponent()
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
    End Sub
#End Region

#Region "grille recapitulative des mesures"
#Region "   initialisation de dgvMesures"
    Private Sub frmMesures_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Label15.Visible = False
        ' Monitoring in the main window stays stopped while this form is open, and
        ' frmMesures_FormClosed starts it again.
        accueil.StopSurveillance()
        ' The Excel export item gets the id060/id061 text only when LancementAvecDisto is set.
        ' Otherwise its current text is kept.
        If LancementAvecDisto Then
            accueil.EnregistrerAuFormatExcelxlsxToolStripMenuItem.Text = Resources.GetString("id060").ToString
            accueil.EnregistrerAuFormatExcelxlsxToolStripMenuItem.ToolTipText = Resources.GetString("id061").ToString
        End If
        ' ajout de la possibilite de changement d'affichage(//export excel ou peltevo)
        If mesuresDirectesLabel.Text = Resources.GetString("id023").ToString Then
            ' The PelteVo export is offered only when the label shows the id023 text; in that
            ' same mode the edits below are refused.
            accueil.EnregistrerAuFormatPelteVoToolStripMenuItem.Visible = True
        Else
            accueil.EnregistrerAuFormatPelteVoToolStripMenuItem.Visible = False
        End If

        With lvLocauxNV ' liste des locaux diagnostiques
            .Columns.Add(Resources.GetString("id155").ToString, 150, HorizontalAlignment.Center)
            .Columns.Add(Resources.GetString("id156").ToString, 250, HorizontalAlignment.Center)
            .CheckBoxes = False
            .GridLines = True
            .View = View.Details
            .FullRowSelect = True
        End With
        'definition des menus contextuels
        With menuclicdroit.Items
            .Item("ItemModifier").Text = Resources.GetString("id168").ToString
            .Item("supprimeLigne").Text = Resources.GetString("id169").ToString
        End With
        ' The checkbox state at load decides how the grid is built. Later toggles only show or
        ' hide three columns, in CheckBoxavantTrx_CheckedChanged.
        creeDgvMesures(CheckBoxavantTrx.Checked)

        Me.WindowState = FormWindowState.Maximized
        accueil.EnregistrerToolStripMenuItem.Enabled = True
        accueil.MenuStrip1.ResumeLayout()
        Me.Refresh()
        Me.ResumeLayout()
    End Sub
#End Region
#Region "   suppression d'une ligne sur clic droit"

    Private Sub dgvMesures_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvMesures.CellMouseClick
        If e.Button = MouseButtons.Left Then
            If e.ColumnIndex = 0 Then
                Try
                    ' The key defaults to "OUI" when it is missing, so confirmation is asked
                    ' unless the ini file sets the key to something else.
                    If IniFile.GetCle(FichiniPelteVo, "configuration", "confirmation suppression mesures", "OUI", "") = "OUI" Then
                        If MessageBox.Show(Resources.GetString("id064").ToString, NomApp, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
                    End If
                    ' A click on the header row gives a RowIndex of -1, which RemoveAt rejects.
                    ' The Catch below absorbs that exception.
                    dgvMesures.Rows.RemoveAt(e.RowIndex)
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handling the event, even with an empty body, stops the grid from showing its default
    ''' data-error dialog.
    ''' </summary>
    Private Sub dgvMesures_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvMesures.DataError
    End Sub

    Private Sub dgvMesures_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvMesures.ColumnHeaderMouseClick
    End Sub


    Private Sub ItemModifier_Click(sender As Object, e As EventArgs) Handles ItemModifier.Click
        If mesuresDirectesLabel.Text = Resources.GetString("id023").ToString Then
            MessageBox.Show(Resources.GetString("id065").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        ElseIf dgvMesures.CurrentCell Is Nothing Then
            Exit Sub
        Else
            ' Only columns other than 0, 1, 2, 12, 13, 14 and 18 can be changed through the choice
            ' list. For example, a current cell in column 5 opens afficheListeChoix, while column
            ' 13 shows the id065 warning.
            If dgvMesures.CurrentCell.ColumnIndex <> 0 And dgvMesures.CurrentCell.ColumnIndex <> 1 And dgvMesures.CurrentCell.ColumnIndex <> 2 And
                dgvMesures.CurrentCell.ColumnIndex <> 12 And dgvMesures.CurrentCell.ColumnIndex <> 13 And dgvMesures.CurrentCell.ColumnIndex <> 14 And dgvMesures.CurrentCell.ColumnIndex <> 18 Then
                afficheListeChoix("")
            Else
                MessageBox.Show(Resources.GetString("id065").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
    End Sub
    Private Sub supprimeLigne_Click(sender As Object, e As EventArgs) Handles supprimeLigne.Click

        ' Unlike the left click on column 0, this path asks for no confirmation here.
        suprimeLignesDgvMesures()

    End Sub
#End Region

    Private Sub dgvMesures_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvMesures.CellDoubleClick
        Dim text As String
        If dgvMesures.CurrentRow Is Nothing Then Exit Sub

        If e.ColumnIndex = 1 Then

            ' The spectrum window opens only when the row has spectrum data. The new window is
            ' kept in the shared NewFrmSpectre reference.
            If dgvMesures.CurrentRow.Cells("spectre").Value.ToString = "" Then
                MessageBox.Show(Resources.GetString("id066").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                NewFrmSpectre = New frmGraphSpectre
                NewFrmSpectre.Show()
            End If
        ElseIf e.ColumnIndex = dgvMesures.CurrentRow.Cells("teneur").ColumnIndex Then
            ' modif teneur mtx seulement en mode PELTEVO
            If mesuresDirectesLabel.Text <> Resources.GetString("id023").ToString Then
                text = InputBox(Resources.GetString("id067").ToString, NomApp, dgvMesures.CurrentRow.Cells("teneur").Value.ToString)
                If text = "" Then Exit Sub
                ' Commas become points because Val reads only '.' as a decimal separator. "12,5"
                ' gives 12.5, which is stored with two decimals in the current culture's format.
                ' Text that is not numeric gives 0.
                Dim teneurSaisie As Double = Val(text.Replace(",", "."))
                dgvMesures.CurrentRow.Cells("teneur").Value = teneurSaisie.ToString("F2")
                ' modif de l'icone de la colonne resultat si la teneur du mtx atteint la valeur seuil
                If teneurSaisie >= valSeuilPositif Then
                    dgvMesures.CurrentRow.Cells("résultat").Value = My.Resources.close20
                    dgvMesures.CurrentRow.Cells("Résultat").ToolTipText = Resources.GetString("id019").ToString
                Else
                    dgvMesures.CurrentRow.Cells("résultat").Value = My.Resources.check20
                    dgvMesures.CurrentRow.Cells("Résultat").ToolTipText = Resources.GetString("id020").ToString
                End If
            End If
        ElseIf e.ColumnIndex = dgvMesures.CurrentRow.Cells("précision").ColumnIndex Then
            ' modif precision seulement en mode PELTEVO
            If mesuresDirectesLabel.Text <> Resources.GetString("id023").ToString Then
                text = InputBox(Resources.GetString("id186").ToString, NomApp, dgvMesures.CurrentRow.Cells("précision").Value.ToString)
                If text = "" Then Exit Sub
                ' Parsed the same way as the content. Changing the precision does not update the
                ' result icon.
                dgvMesures.CurrentRow.Cells("précision").Value = Val(text.Replace(",", ".")).ToString("F2")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both Resize and ResizeEnd repaint the form, so it is redrawn during a drag and again when
    ''' the drag ends.
    ''' </summary>
    Private Sub frmMesures_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
        Me.ResumeLayout()
    End Sub

    Private Sub frmMesures_ResizeEnd(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ResizeEnd
        Me.Refresh()
        Me.ResumeLayout()

    End Sub
    Private Sub dgvMesures_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvMesures.CellClick
        ' Only the content, precision and date columns copy to the clipboard. A negative RowIndex
        ' (a header click) is excluded before any row is read.
        If e.RowIndex >= 0 AndAlso (e.ColumnIndex = dgvMesures.CurrentRow.Cells("teneur").ColumnIndex _
            OrElse e.ColumnIndex = dgvMesures.CurrentRow.Cells("précision").ColumnIndex _
            OrElse e.ColumnIndex = dgvMesures.CurrentRow.Cells("date").ColumnIndex) Then

            ' Convert.ToString turns an empty cell (Nothing) into "". That empty text is then
            ' skipped, because Clipboard.SetText does not accept an empty string.
            Dim texteCellule As String = Convert.ToString(dgvMesures.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
            If texteCellule <> "" Then My.Computer.Clipboard.SetText(texteCellule)
        End If
    End Sub


    Private Sub CheckBoxavantTrx_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxavantTrx.CheckedChanged
        Try
            ' When the "before works" box is checked, the state, degradation and result columns
            ' are hidden together, and they are shown again when it is unchecked.
            dgvMesures.Columns("état").Visible = Not CheckBoxavantTrx.Checked
            dgvMesures.Columns("dégradation").Visible = Not CheckBoxavantTrx.Checked
            dgvMesures.Columns("résultat").Visible = Not CheckBoxavantTrx.Checked
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "menus editer "

    Private Sub ImprimerLeRapportToolStripMenuItem_Click(sender As Object, e As EventArgs)
        impression.ShowDialog()
    End Sub
#End Region

    ''' <summary>
    ''' NewFrmMesures is cleared so that the main window sees no open measurement form. Dispose runs
    ''' before monitoring is restarted in accueil.
    ''' </summary>
    Private Sub frmMesures_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        accueil.EnregistrerToolStripMenuItem.Enabled = False
        NewFrmMesures = Nothing

        Dispose()
        accueil.StartSurveillance()
    End Sub

End Class
