' Handles events for the form's two grids and its reference lists. dgvMesuresDT holds measurement
' rows whose teneur, précision, pctDeg and date cells are filled from prompts, random proposals or
' lectureLastMesureFenx; dgvUds rows are moved, duplicated, cut and deleted through the
' copier/coller helpers. When chkPlombTrx is unchecked, a teneur of 1 or more turns the row
' LightCoral and walks the user through the état and then the dégradation choice lists, after
' which the original cell and scroll position are restored. The list buttons choose the standard
' or perso XML file, switch the save buttons on or off, and reload through repriseDatabaseXml
' after each change.
Partial Public Class RoomElementsForm
    Inherits System.Windows.Forms.Form

    Private Sub dgvMesures_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvMesuresDT.DataError

    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        ' Passes the literal "tout" as the filter key, where Button13 passes the resource text
        ' id160 to the dgvUds counterpart.
        afficheUniquementMesuresDuLocal("tout")
    End Sub


    ''' <summary>
    ''' Dispatches on the clicked column: selection deletes the row, acquireFenx imports the last
    ''' instrument reading, and précision, pctDeg and teneur open an input prompt. Header clicks
    ''' (RowIndex -1) are ignored entirely.
    ''' </summary>
    Private Sub dgvMesuresDT_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvMesuresDT.CellClick
        If e.RowIndex <> -1 Then
            If e.ColumnIndex = dgvMesuresDT.Columns.Item("selection").Index Then
                Try
                    ' The row removed is the current cell's row, which a click has just made the
                    ' clicked row. A failure, such as the uncommitted new row that a DataGridView
                    ' refuses to remove, is absorbed by the empty Catch, so the click does
                    ' nothing.
                    dgvMesuresDT.Rows.RemoveAt(dgvMesuresDT.CurrentCell.RowIndex)
                Catch ex As Exception

                End Try
            ElseIf e.ColumnIndex = dgvMesuresDT.Columns("acquireFenx").Index And dgvMesuresDT.CurrentRow.Cells("local").Value.ToString.ToLower.Contains("verif etal") = False Then
                ' While the connected-instrument label contains the resource text id184, the id185
                ' message is shown and no reading is taken, so the row stays unchanged.
                If accueil.nomFenxConnecte.Text.Contains(Resources.GetString("id184").ToString) Then
                    MessageBox.Show(Resources.GetString("id185").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                Dim mesureFenx As New mesureDuFenx
                mesureFenx = lectureLastMesureFenx()
                ' The reading's teneur and sigma are written with two decimals, so for example a
                ' teneur of 1.5 shows as 1.50, and the reading's date goes to the date cell.
                dgvMesuresDT.Rows(e.RowIndex).Cells("teneur").Value = mesureFenx.teneur.ToString("F2")
                dgvMesuresDT.Rows(e.RowIndex).Cells("précision").Value = mesureFenx.sigma.ToString("F2")
                dgvMesuresDT.Rows(e.RowIndex).Cells("date").Value = mesureFenx.date
                mesureFenx = Nothing
                Cursor.Current = Cursors.Default
                ' A reading of 1 or more (e.g. 1.00, but not 0.99) starts the same
                ' état/dégradation sequence as manual entry, but only when chkPlombTrx is
                ' unchecked.
                If Val(dgvMesuresDT.Rows(e.RowIndex).Cells("teneur").Value) >= 1 AndAlso chkPlombTrx.Checked = False Then
                    ' The current row, column and first visible row are saved first, because
                    ' moving CurrentCell to état and dégradation can scroll the grid; they are
                    ' restored at the end.
                    Dim lidx As Integer = dgvMesuresDT.CurrentRow.Index
                    Dim colidx As Integer = dgvMesuresDT.CurrentCell.ColumnIndex
                    Dim fdsr As Integer = dgvMesuresDT.FirstDisplayedScrollingRowIndex
                    dgvMesuresDT.CurrentCell = dgvMesuresDT.CurrentRow.Cells("état")
                    afficheListeChoix("")
                    ' The dégradation list is offered only when the user has chosen an état that
                    ' is neither empty nor equal to the resource text id170.
                    If dgvMesuresDT.CurrentRow.Cells("état").Value.ToString <> "" And dgvMesuresDT.CurrentRow.Cells("état").Value.ToString <> Resources.GetString("id170").ToString Then
                        dgvMesuresDT.CurrentCell = dgvMesuresDT.CurrentRow.Cells("dégradation")
                        afficheListeChoix("")
                    End If
                    ' The scroll position is restored before the cell so the view returns to where
                    ' the user clicked, then the focus goes back to the acquireFenx cell.
                    dgvMesuresDT.FirstDisplayedScrollingRowIndex = fdsr
                    dgvMesuresDT.CurrentCell = dgvMesuresDT.Item(colidx, lidx)
                End If
            ElseIf e.ColumnIndex = dgvMesuresDT.Columns.Item("précision").Index Then
                ' A row whose statut equals the resource text id162 (compared case-insensitively)
                ' cannot have its précision edited.
                If dgvMesuresDT.Rows(e.RowIndex).Cells("statut").Value.ToString.ToLower = Resources.GetString("id162").ToString.ToLower Then Exit Sub
                Dim preciPropose As String
                Dim preciSaisie As String = dgvMesuresDT.CurrentCell.Value.ToString
                ' A random proposal is made only for an empty or zero précision with chkPlombTrx
                ' unchecked. For example Rnd() = 0.5 gives 0.14 × 0.5 + 0.01 = 0.08, and any
                ' proposal stays between 0.01 and 0.15.
                If Val(dgvMesuresDT.Rows(e.RowIndex).Cells("précision").Value.ToString) = 0 AndAlso chkPlombTrx.Checked = False Then
                    Const prMin As Double = 0.01
                    Const prMax As Double = 0.15
                    Randomize()
                    preciPropose = Val((prMax - prMin) * Rnd() + prMin).ToString("0.00")
                    ' The proposal becomes the prompt's default only when proposerValeurAleatoire
                    ' is set; otherwise the prompt shows the current value.
                    If proposerValeurAleatoire Then preciSaisie = preciPropose
                End If
                Dim precision As String = InputBox(Resources.GetString("id186").ToString, NomApp, preciSaisie)
                ' A cancelled InputBox returns an empty string, which IsNumeric rejects, so
                ' cancelling or typing text leaves the cell unchanged.
                If IsNumeric(precision) = True Then dgvMesuresDT.Rows(e.RowIndex).Cells("précision").Value = CDbl(precision).ToString("0.00")

            ElseIf e.ColumnIndex = dgvMesuresDT.Columns("pctDeg").Index Then
                Dim pourcentDeg As String = InputBox(Resources.GetString("id187").ToString, NomApp, dgvMesuresDT.CurrentCell.Value.ToString)
                ' The percentage is stored with no decimals, rounded by the "0" format;
                ' non-numeric input is ignored.
                If IsNumeric(pourcentDeg) = True Then dgvMesuresDT.Rows(e.RowIndex).Cells("pctdeg").Value = CDbl(pourcentDeg).ToString("0")
            ElseIf e.ColumnIndex = dgvMesuresDT.Columns.Item("teneur").Index Then
                If dgvMesuresDT.Rows(e.RowIndex).Cells("statut").Value.ToString.ToLower = Resources.GetString("id162").ToString.ToLower Then Exit Sub
                Dim teneurPropose As String = "0"
                Dim teneurSaisie As String = dgvMesuresDT.CurrentCell.Value.ToString
                ' Same proposal rule as précision, but the upper bound comes from the ini key
                ' "valeur maxi négatif" with a default of 0.25. For example Rnd() = 0.4 with the
                ' default gives 0.15 × 0.4 + 0.1 = 0.16.
                If Val(dgvMesuresDT.Rows(e.RowIndex).Cells("teneur").Value.ToString) = 0 AndAlso chkPlombTrx.Checked = False Then
                    Const tenMin As Double = 0.1
                    Dim tenMax As Double = nombreIni("valeur maxi négatif", "0.25")
                    Randomize()
                    teneurPropose = ((tenMax - tenMin) * Rnd() + tenMin).ToString("0.00")
                    If proposerValeurAleatoire Then teneurSaisie = teneurPropose
                End If
                Dim teneur As String = InputBox(Resources.GetString("id067").ToString, NomApp, teneurSaisie)
                If IsNumeric(teneur) = True Then

                    dgvMesuresDT.Rows(e.RowIndex).Cells("teneur").Value = CDbl(teneur).ToString("0.00")
                    ' The threshold is tested on the typed text, so entering 1 or more with
                    ' chkPlombTrx unchecked chains into the état and then the dégradation choice
                    ' lists.
                    If Val(teneur) >= 1 AndAlso chkPlombTrx.Checked = False Then
                        Dim lidx As Integer = dgvMesuresDT.CurrentRow.Index
                        Dim colidx As Integer = dgvMesuresDT.CurrentCell.ColumnIndex
                        Dim fdsr As Integer = dgvMesuresDT.FirstDisplayedScrollingRowIndex
                        dgvMesuresDT.CurrentCell = dgvMesuresDT.CurrentRow.Cells("état")
                        afficheListeChoix("")
                        If dgvMesuresDT.CurrentRow.Cells("état").Value.ToString <> "" And dgvMesuresDT.CurrentRow.Cells("état").Value.ToString <> Resources.GetString("id170").ToString Then
                            dgvMesuresDT.CurrentCell = dgvMesuresDT.CurrentRow.Cells("dégradation")
                            afficheListeChoix("")
                        End If
                        dgvMesuresDT.FirstDisplayedScrollingRowIndex = fdsr
                        dgvMesuresDT.CurrentCell = dgvMesuresDT.Item(colidx, lidx)
                    End If
                End If
            End If
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub ToolStripMenuItem1_Click_1(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        afficheListeChoix("")
    End Sub

    Private Sub dgvMesures_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvMesuresDT.CellMouseDown

    End Sub

    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
        ' recenseLocaux runs after the deletion, so it works on the grid without the removed rows.
        suprimeLignesDgvMesuresDt()
        recenseLocaux()
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        numeroteMesuresDt()
    End Sub

    Private Sub posPorteMurs_TextChanged(sender As Object, e As EventArgs) Handles posPorteMurs.TextChanged
        ' Each character of posPorteMurs counts as one door, so "ABD" sets nbPortes to 3. Clearing
        ' the text leaves the last count in place.
        If posPorteMurs.TextLength > 0 Then
            nbPortes.Value = CDec(posPorteMurs.TextLength)
        End If
    End Sub
    Private Sub posFenMurs_TextChanged(sender As Object, e As EventArgs) Handles posFenMurs.TextChanged
        ' Same rule for windows: the text length becomes nbFnetres, and an empty text leaves it
        ' unchanged.
        If posFenMurs.TextLength > 0 Then
            nbFnetres.Value = CDec(posFenMurs.TextLength)
        End If
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        ' Passes the caller's name as the key, where most other callers pass an empty string.
        afficheListeChoix("button15")
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        afficheListeChoix("button16")
    End Sub

    Private Sub dgvMesuresDT_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles dgvMesuresDT.RowPrePaint
        Dim laRow As DataGridViewRow = dgvMesuresDT.Rows(e.RowIndex)
        ' The row turns LightCoral when teneur is 1 or more, chkPlombTrx is unchecked and the
        ' local cell does not contain "Verif Etal". The test is rerun on every repaint, so editing
        ' teneur below 1 clears the highlight.
        If CDbl(laRow.Cells("teneur").Value) >= 1 AndAlso chkPlombTrx.Checked = False AndAlso Not laRow.Cells("local").Value.ToString.Contains("Verif Etal") Then
            laRow.DefaultCellStyle.BackColor = Color.LightCoral
        Else
            ' Only a row that is currently LightCoral is reset, to LightYellow, so other
            ' background colours set elsewhere are kept.
            If laRow.DefaultCellStyle.BackColor = Color.LightCoral Then laRow.DefaultCellStyle.BackColor = Color.LightYellow
        End If
        laRow = Nothing
    End Sub

    Private Sub dgvMesuresDT_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvMesuresDT.CellFormatting
        If e.RowIndex <> -1 Then
            If e.ColumnIndex = dgvMesuresDT.Columns.Item("num").Index Then
                ' The num cell is painted dark grey for rows whose statut reads "non mesurée" in
                ' any letter case; other cells keep their style.
                If dgvMesuresDT.Rows(e.RowIndex).Cells("statut").Value.ToString.ToLower = "non mesurée" Then
                    e.CellStyle.BackColor = Color.DarkGray
                End If
            End If
        End If
    End Sub


    Private Sub Button17_Click_1(sender As Object, e As EventArgs)
        For Each row As DataGridViewRow In dgvMesuresDT.Rows
            row.Visible = True
        Next

    End Sub

    Private Sub TabControl2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl2.SelectedIndexChanged

        ' Tab 0 uses the XML lists and enables the list and save buttons; tab 1 uses
        ' repriseDatabaseIni and requires LancementAvecDisto.
        Select Case TabControl2.SelectedIndex
            Case 0
                MesuresAvecDisto = False
                ButtonAjoutePieceListe.Text = Resources.GetString("id083").ToString
                ButtonAjouteElementListe.Text = Resources.GetString("id083").ToString
                btnListesPerso.Enabled = True
                btnListesStd.Enabled = True
                btnSaveElement.Enabled = True
                btnSaveSub.Enabled = True
                btnSaveRevet.Enabled = True
                btnSaveLoc.Enabled = True
                repriseDatabaseXml()
            Case 1
                If Not LancementAvecDisto Then
                    MessageBox.Show(Resources.GetString("id084").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Setting SelectedTab back to page 0 raises SelectedIndexChanged again, which
                    ' runs the tab 0 branch and reloads the XML lists.
                    TabControl2.SelectedTab = TabControl2.TabPages(0)
                Else
                    MesuresAvecDisto = True
                    ButtonAjoutePieceListe.Text = Resources.GetString("id085").ToString
                    ButtonAjouteElementListe.Text = Resources.GetString("id085").ToString
                    repriseDatabaseIni()
                End If

        End Select
    End Sub


    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        afficheUniquementUdDuLocal(Resources.GetString("id160").ToString)
    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        ' Works on the dgvMesuresDT of the NewFrmUd instance, not on this form's grid, making
        ' every row of that grid visible again.
        If NewFrmUd.dgvMesuresDT.RowCount = 0 Then Exit Sub
        Dim idx As Integer
        For idx = 0 To NewFrmUd.dgvMesuresDT.RowCount - 1
            NewFrmUd.dgvMesuresDT.Rows(idx).Visible = True
        Next
    End Sub

    ''' <summary>
    ''' Manual teneur entry for the current row, reached from Enter in dgvMesuresDT_KeyDown. It
    ''' follows the same lock, random-proposal and état/dégradation rules as the teneur branch of
    ''' dgvMesuresDT_CellClick, but uses CurrentRow instead of an event row index.
    ''' </summary>
    Private Sub saisieTeneurManuelle()
        ' The prompt starts from the content cell's value, also when Enter is pressed on the
        ' precision column, and the result is written to the content cell.
        If dgvMesuresDT.CurrentRow.Cells("statut").Value.ToString.ToLower = Resources.GetString("id162").ToString.ToLower Then Exit Sub
        Dim teneurPropose As String = "0"
        Dim teneurSaisie As String = dgvMesuresDT.CurrentRow.Cells("teneur").Value.ToString
        If Val(dgvMesuresDT.CurrentRow.Cells("teneur").Value.ToString) = 0 AndAlso chkPlombTrx.Checked = False Then
            Const tenMin As Double = 0.1
            Dim tenMax As Double = nombreIni("valeur maxi négatif", "0.25")
            Randomize()
            teneurPropose = ((tenMax - tenMin) * Rnd() + tenMin).ToString("0.00")
            If proposerValeurAleatoire Then teneurSaisie = teneurPropose
        End If
        Dim teneur As String = InputBox(Resources.GetString("id067").ToString, NomApp, teneurSaisie)
        If IsNumeric(teneur) = True Then

            dgvMesuresDT.CurrentRow.Cells("teneur").Value = CDbl(teneur).ToString("0.00")
            If Val(teneur) >= 1 AndAlso chkPlombTrx.Checked = False Then
                ' The cell and scroll position are saved before the choice lists move the current
                ' cell, then restored afterwards.
                Dim lidx As Integer = dgvMesuresDT.CurrentRow.Index
                Dim colidx As Integer = dgvMesuresDT.CurrentCell.ColumnIndex
                Dim fdsr As Integer = dgvMesuresDT.FirstDisplayedScrollingRowIndex
                dgvMesuresDT.CurrentCell = dgvMesuresDT.CurrentRow.Cells("état")
                afficheListeChoix("")
                If dgvMesuresDT.CurrentRow.Cells("état").Value.ToString <> "" And dgvMesuresDT.CurrentRow.Cells("état").Value.ToString <> Resources.GetString("id170").ToString Then
                    dgvMesuresDT.CurrentCell = dgvMesuresDT.CurrentRow.Cells("dégradation")
                    afficheListeChoix("")
                End If
                dgvMesuresDT.FirstDisplayedScrollingRowIndex = fdsr
                dgvMesuresDT.CurrentCell = dgvMesuresDT.Item(colidx, lidx)
            End If
        End If
    End Sub

    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        metValeursAleatoiresPos()
    End Sub

    Private Sub revtTxt_TextChanged(sender As Object, e As EventArgs) Handles revtTxt.TextChanged
        ' When the text contains the resource text id163 in any letter case, the matching NM box
        ' is ticked and the reason is filled. Removing that text later does not untick the box.
        If revtTxt.Text.ToLower.Contains(Resources.GetString("id163").ToString.ToLower) Then
            cbAutresNM.Checked = True
            raisAutres.Text = Resources.GetString("id163").ToString
        End If
    End Sub

    Private Sub rvtPortes_TextChanged(sender As Object, e As EventArgs) Handles rvtPortes.TextChanged
        If rvtPortes.Text.ToLower.Contains(Resources.GetString("id163").ToString.ToLower) Then
            cbPorteNM.Checked = True
            raisPortes.Text = Resources.GetString("id163").ToString
        End If
    End Sub

    Private Sub rvtBatiPorte_TextChanged(sender As Object, e As EventArgs) Handles rvtBatiPorte.TextChanged
        If rvtBatiPorte.Text.ToLower.Contains(Resources.GetString("id163").ToString.ToLower) Then
            cbBatiPorteNM.Checked = True
            raisBatiPorte.Text = Resources.GetString("id163").ToString
        End If
    End Sub


    Private Sub rvtDormFenetres_TextChanged(sender As Object, e As EventArgs) Handles rvtDormFenetres.TextChanged
        If rvtDormFenetres.Text.ToLower.Contains(Resources.GetString("id163").ToString.ToLower) Then
            cbDormFenetreNM.Checked = True
            raisDormFenetres.Text = Resources.GetString("id163").ToString
        End If
    End Sub

    Private Sub rvtFenetres_TextChanged(sender As Object, e As EventArgs) Handles rvtFenetres.TextChanged
        If rvtFenetres.Text.ToLower.Contains(Resources.GetString("id163").ToString.ToLower) Then
            cbFenetreNM.Checked = True
            raisFenetres.Text = Resources.GetString("id163").ToString
        End If
    End Sub

    Private Sub rvtMurs_TextChanged(sender As Object, e As EventArgs) Handles rvtMurs.TextChanged
        If rvtMurs.Text.ToLower.Contains(Resources.GetString("id163").ToString.ToLower) Then
            cbMursNM.Checked = True
            raisMurs.Text = Resources.GetString("id163").ToString
        End If
    End Sub

    Private Sub rvtPlafond_TextChanged(sender As Object, e As EventArgs) Handles rvtPlafond.TextChanged
        If rvtPlafond.Text.ToLower.Contains(Resources.GetString("id163").ToString.ToLower) Then
            cbPlafondNM.Checked = True
            raisPlafonds.Text = Resources.GetString("id163").ToString
        End If
    End Sub

    Private Sub rvtPlinthes_TextChanged(sender As Object, e As EventArgs) Handles rvtPlinthes.TextChanged
        If rvtPlinthes.Text.ToLower.Contains(Resources.GetString("id163").ToString.ToLower) Then
            cbPlintheNM.Checked = True
            raisPlinthes.Text = Resources.GetString("id163").ToString
        End If
    End Sub

    Private Sub raisMurs_DoubleClick(sender As Object, e As EventArgs) Handles raisMurs.DoubleClick
        ' A double-click clears the wall reason, which lets the user undo the automatic text set
        ' by rvtMurs_TextChanged.
        raisMurs.Text = ""
    End Sub
    ''' <summary>
    ''' Duplicates rows by copying without cutting (False) and pasting in insertion mode (True);
    ''' with an empty grid nothing is copied.
    ''' </summary>
    Private Sub dupliqueUdMesureDt()
        If dgvMesuresDT.Rows.Count = 0 Then Exit Sub
        copierLignesMesuresDt(False)
        collerLignesDgvMesuresDt(True)
    End Sub

    ''' <summary>
    ''' The standard list cannot be edited from here: its four save buttons are disabled before the
    ''' reload.
    ''' </summary>
    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles btnListesStd.Click
        LoadedList = typeListeXML.standard
        btnSaveElement.Enabled = False
        btnSaveSub.Enabled = False
        btnSaveRevet.Enabled = False
        btnSaveLoc.Enabled = False
        ' The file path is set before repriseDatabaseXml so the reload reads database_unit.xml
        ' from the RepDataBase folder under the application directory.
        FileXmlDataBaseUnit = My.Application.Info.DirectoryPath & "\" & RepDataBase & "\database_unit.xml"
        repriseDatabaseXml()
    End Sub

    Private Sub btnListesPerso_Click(sender As Object, e As EventArgs) Handles btnListesPerso.Click
        ' The perso list enables the save buttons and points FileXmlDataBaseUnit at
        ' database_unit_perso.xml before reloading.
        LoadedList = typeListeXML.perso
        btnSaveElement.Enabled = True
        btnSaveSub.Enabled = True
        btnSaveRevet.Enabled = True
        btnSaveLoc.Enabled = True

        FileXmlDataBaseUnit = My.Application.Info.DirectoryPath & "\" & RepDataBase & "\database_unit_perso.xml"
        repriseDatabaseXml()
    End Sub

    Private Sub btnSaveElement_Click(sender As Object, e As EventArgs) Handles btnSaveElement.Click
        ' An empty text is not saved; after ajouteXML the lists are reloaded so the new entry
        ' shows at once.
        If ElementTxt.Text = "" Then Exit Sub
        ajouteXML(ElementTxt.Text, categorieListeXML.elements)

        repriseDatabaseXml()
    End Sub

    Private Sub btnSaveSub_Click(sender As Object, e As EventArgs) Handles btnSaveSub.Click
        If substratTxt.Text = "" Then Exit Sub
        ajouteXML(substratTxt.Text, categorieListeXML.substrats)
        repriseDatabaseXml()
    End Sub

    Private Sub btnSaveRevet_Click(sender As Object, e As EventArgs) Handles btnSaveRevet.Click
        If revtTxt.Text = "" Then Exit Sub
        ajouteXML(revtTxt.Text, categorieListeXML.revetements)
        repriseDatabaseXml()
    End Sub

    Private Sub btnSaveLoc_Click(sender As Object, e As EventArgs) Handles btnSaveLoc.Click
        If listeLocalisations.Text = "" Then Exit Sub
        ajouteXML(listeLocalisations.Text, categorieListeXML.locaux)
        repriseDatabaseXml()
    End Sub
    Private Sub traiterOuvertureAvecLesMurs_CheckedChanged(sender As Object, e As EventArgs) Handles traiterOuvertureAvecLesMurs.CheckedChanged
        If traiterOuvertureAvecLesMurs.Checked = True Then
            ' The choice is stored as "OUI" or "NON" under the configuration section, so it is
            ' written on every toggle, including programmatic ones.
            IniFile.SetCle(FichiniPelteVo, "configuration", "Ouvertures avec les murs", "OUI", "")
        Else
            IniFile.SetCle(FichiniPelteVo, "configuration", "Ouvertures avec les murs", "NON", "")
        End If
    End Sub

    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        ' Moves the row of the first selected cell up by one and keeps the selection on the same
        ' column. For example, row 3 is removed and reinserted at index 2.
        If dgvUds.RowCount = 0 Then Exit Sub
        With dgvUds
            Try
                Dim lignes As Integer = .Rows.Count
                Dim idx As Integer = .SelectedCells(0).OwningRow.Index  'retournera toujours la ligne du 1er elt dans la collection
                ' The first row cannot move up. With no selection, SelectedCells(0) throws and the
                ' empty Catch ends the click silently.
                If idx = 0 Then Exit Sub
                Dim colidx As Integer = .SelectedCells(0).OwningColumn.Index
                Dim rowToMove As DataGridViewRow = .Rows(idx)

                ' The row is removed before it is reinserted, because a DataGridViewRow cannot
                ' belong to the collection twice.
                .Rows.Remove(rowToMove)
                .Rows.Insert(idx - 1, rowToMove)
                .ClearSelection()

                .Rows(idx - 1).Cells(colidx).Selected = True
            Catch
            End Try
        End With
    End Sub

    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        ' Moves the row of the first selected cell down by one. For example, in 5 rows, index 2 is
        ' reinserted at 3; the last row (index 4) stays put.
        If dgvUds.RowCount = 0 Then Exit Sub
        With dgvUds
            Try
                Dim lignes As Integer = .Rows.Count
                Dim idx As Integer = .SelectedCells(0).OwningRow.Index  'retournera toujours la ligne du 1er elt dans la collection
                If idx = lignes - 1 Then Exit Sub
                Dim colidx As Integer = .SelectedCells(0).OwningColumn.Index
                Dim rowToMove As DataGridViewRow = .Rows(idx)

                .Rows.Remove(rowToMove)
                .Rows.Insert(idx + 1, rowToMove)

                .ClearSelection()
                .Rows(idx + 1).Cells(colidx).Selected = True
            Catch
            End Try
        End With
    End Sub

    Private Sub Button22_Click(sender As Object, e As EventArgs) Handles Button22.Click
        With dgvUds
            If dgvUds.RowCount = 0 Then Exit Sub

            ' Duplicates by copying without cutting, then pasting in insertion mode right after
            ' the row of the first selected cell.
            copierLignesDgvUd(False)
            collerLignesDgvUdEnInsertion(.SelectedCells(0).OwningRow.Index + 1)
            Try
                Dim lignes As Integer = .Rows.Count
                Dim idx As Integer = .SelectedCells(0).OwningRow.Index + 1 'retournera toujours la ligne du 1er elt dans la collection

                ' Selection moves to the row after the first selected cell in the same column, but
                ' is left as the paste set it when that row is the last one.
                If idx = lignes - 1 Then Exit Sub
                Dim colidx As Integer = .SelectedCells(0).OwningColumn.Index
                .ClearSelection()
                .Rows(idx).Cells(colidx).Selected = True
            Catch
            End Try
        End With
    End Sub

    Private Sub Button23_Click_1(sender As Object, e As EventArgs) Handles Button23.Click
        If dgvUds.RowCount = 0 Then Exit Sub
        suprimeLignesDgvUd()
    End Sub


    Private Sub Button24_Click(sender As Object, e As EventArgs) Handles Button24.Click
        afficheListeChoix("")
    End Sub
    Private Sub dgvUds_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvUds.KeyDown
        ' Ctrl+A selects only visible rows and deselects hidden ones. Handled and SuppressKeyPress
        ' stop the grid's own select-all from also selecting hidden rows. Ctrl+Shift+A does not
        ' match because Modifiers must equal Control exactly.
        If e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.A AndAlso dgvUds.RowCount <> 0 Then
            For Each ligne As DataGridViewRow In dgvUds.Rows
                ligne.Selected = ligne.Visible
            Next
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub
    Private Sub CouperLesLignesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CouperLesLignesToolStripMenuItem.Click
        If dgvUds.RowCount <> 0 Then
            ' True makes copierLignesDgvUd cut rather than copy.
            copierLignesDgvUd(True)
        End If
    End Sub
    Private Sub dgvMesuresDT_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvMesuresDT.KeyDown
        If e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.A Then
            For Each ligne As DataGridViewRow In dgvMesuresDT.Rows
                ligne.Selected = ligne.Visible
            Next
            e.Handled = True
            e.SuppressKeyPress = True
        ElseIf (e.KeyCode = Keys.Enter AndAlso dgvMesuresDT.CurrentCell IsNot Nothing AndAlso (dgvMesuresDT.CurrentCell.ColumnIndex = dgvMesuresDT.Columns.Item("teneur").Index Or dgvMesuresDT.CurrentCell.ColumnIndex = dgvMesuresDT.Columns.Item("précision").Index)) Then
            saisieTeneurManuelle()
        End If
    End Sub

    Private Sub Button26_Click(sender As Object, e As EventArgs) Handles Button26.Click
        If dgvMesuresDT.Rows.Count = 0 Then Exit Sub
        ' recenseLocaux is rerun after deletion, as with ToolStripMenuItem5.
        suprimeLignesDgvMesuresDt()
        recenseLocaux()
    End Sub

    Private Sub Button27_Click(sender As Object, e As EventArgs) Handles Button27.Click
        ' The guard checks the grid of NewFrmUd, not this form's dgvMesuresDT.
        If NewFrmUd.dgvMesuresDT.Rows.Count = 0 Then Exit Sub
        afficheListeChoix("")
    End Sub


    Private Sub frmUd_Enter(sender As Object, e As EventArgs) Handles Me.Enter

    End Sub

    Private Sub Button28_Click(sender As Object, e As EventArgs) Handles Button28.Click
        dupliqueUdMesureDt()
    End Sub


    Private Sub CopierLesLignesDeLaSélectionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopierLesLignesDeLaSélectionToolStripMenuItem.Click
        copierLignesMesuresDt(False)
    End Sub
    Private Sub CouperLesLignesDeLaSélectionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CouperLesLignesDeLaSélectionToolStripMenuItem.Click
        copierLignesMesuresDt(True)
    End Sub

    Private Sub CollerLesLignesEnInsertionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CollerLesLignesEnInsertionToolStripMenuItem.Click
        With dgvMesuresDT
            Try
                ' The anchor row is read before the paste, since insertion shifts rows and can
                ' change the selection.
                Dim idx As Integer = .SelectedCells(0).RowIndex
                collerLignesDgvMesuresDt(True)

                Dim lignes As Integer = .Rows.Count
                ' When the anchor is the last row, the handler returns before reselecting.
                If idx = lignes - 1 Then Exit Sub
                Dim colidx As Integer = .SelectedCells(0).OwningColumn.Index
                .ClearSelection()
                ' Selection returns to the anchor index in the original column; any failure, such
                ' as an empty selection, is absorbed by the Catch.
                .Rows(idx).Cells(colidx).Selected = True
                recenseLocaux()
            Catch
            End Try
        End With
    End Sub

    Private Sub CollerLesLignesÀLaFinToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CollerLesLignesÀLaFinToolStripMenuItem.Click
        With dgvMesuresDT
            Try
                ' The anchor is the last row before the paste, so hidden or scrolled rows do not shift it.
                Dim idx As Integer = .Rows.Count - 1
                collerLignesDgvMesuresDt(False)

                Dim lignes As Integer = .Rows.Count
                ' An unchanged row count means nothing was pasted, so the selection is left alone.
                If idx = lignes - 1 Then Exit Sub
                Dim colidx As Integer = .SelectedCells(0).OwningColumn.Index
                .ClearSelection()
                ' idx + 1 is the first pasted row. For example, with 10 rows (idx 9) and 3 pasted,
                ' the grid has 13 rows and row 10 is selected.
                .Rows(idx + 1).Cells(colidx).Selected = True
                recenseLocaux()
            Catch
            End Try
        End With

    End Sub

    Private Sub dgvMesuresDT_MouseMove(sender As Object, e As MouseEventArgs) Handles dgvMesuresDT.MouseMove

    End Sub

    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click

    End Sub


    Private Sub cbxPlombTrx_CheckedChanged(sender As Object, e As EventArgs) Handles chkPlombTrx.CheckedChanged
        ' Checking chkPlombTrx hides the random-negative button and the état, dégradation and
        ' origine columns; unchecking shows them again.
        BtnMesAleatoiresNeg.Visible = Not chkPlombTrx.Checked
        With dgvMesuresDT
            Dim visiblecol As Boolean = Not chkPlombTrx.Checked
            .Columns.Item("état").Visible = visiblecol
            .Columns.Item("dégradation").Visible = visiblecol
            .Columns.Item("origine").Visible = visiblecol
        End With
    End Sub

    Private Sub DupliquerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DupliquerToolStripMenuItem.Click
        dupliqueUdMesureDt()
    End Sub

    Private Sub DupliquerToolStripMenuItem1_Click_1(sender As Object, e As EventArgs) Handles DupliquerToolStripMenuItem1.Click
        ' Same duplication as Button22: copy without cutting, insert after the first selected row,
        ' then move the selection onto the inserted copy unless it is the last row.
        If dgvUds.RowCount = 0 Then Exit Sub
        With dgvUds
            copierLignesDgvUd(False)
            collerLignesDgvUdEnInsertion(.SelectedCells(0).OwningRow.Index + 1)
            Try
                Dim lignes As Integer = .Rows.Count
                Dim idx As Integer = .SelectedCells(0).OwningRow.Index + 1 'retournera toujours la ligne du 1er elt dans la collection

                If idx = lignes - 1 Then Exit Sub
                Dim colidx As Integer = .SelectedCells(0).OwningColumn.Index
                .ClearSelection()
                .Rows(idx).Cells(colidx).Selected = True
            Catch
            End Try
        End With
    End Sub
End Class
