' Event handlers for the room-elements form. Choosing a location reads coating data for eight
' building elements from an Excel sheet into paired combo boxes (the rvt, sub and rais boxes) and
' ticks the matching NM checkboxes. Other handlers copy values from one element to the next, keep
' each NM checkbox in line with its rais box, and fill empty sub and rvt boxes from related ones.
' The form also manages the dgvUds grid (copy, paste, insert, delete, with the selection restored
' afterwards) and collapses or expands the tab panel. Several handlers share the reset done by
' razChamps.
Imports System.Deployment.Application
Imports System.Windows.Forms.DataVisualization.Charting
Imports MesuresFEnX.FenX
Imports renmeNix.RenmeNix
Imports renmeNix.tbFx.attributsPt.Attribut
Imports renmeNix.Z_Fenetre
Imports dossierUDs2023.donnees
Imports dossierUDs2023.ImportFenX

Partial Public Class RoomElementsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the sheet named "P_" followed by the selected location, anchored on its
    ''' infos_revetements range. Each element has a fixed row offset from the anchor: walls +1,
    ''' ceiling +3, door frame +4, door +5, windows +6, window frame +7, skirting +8, shutters +9.
    ''' Column +1 goes to the rvt box, +2 to the sub box, and +4 to the rais box. For example, with
    ''' the anchor at row 10, column 2, the wall values come from row 11, columns 3, 4 and 6.
    ''' </summary>
    Private Sub listeLocalisations_SelectedIndexChanged(sender As Object, e As EventArgs) Handles listeLocalisations.SelectedIndexChanged

        If listeLocalisations.Text = "" Then Exit Sub
        ' The location now has a value, so any earlier validation error on the list is removed
        ' before loading.
        ErrorProvider1.SetError(listeLocalisations, "")
        Try
            ' With chkConserveLesInformations ticked, the current field values are kept as they
            ' are. No reset and no sheet read take place, so switching location does not overwrite
            ' what the user entered.
            If chkConserveLesInformations.Checked = True Then Exit Sub
            ' The reset runs before the sheet lookup. If the lookup then fails, the fields are
            ' left empty rather than showing the previous location's values.
            razChamps()
            ' The workbook is whichever one is active in the Excel application object held by
            ' Module1.ExObj, so the sheet must be in that workbook.
            Dim wbfenx As Microsoft.Office.Interop.Excel.Workbook = Module1.ExObj.ActiveWorkbook
            Dim leSheetFenX As Microsoft.Office.Interop.Excel.Worksheet
            Try
                ' Indexing Worksheets by a name that does not exist throws. In that case the
                ' handler leaves quietly, with the fields already cleared.
                leSheetFenX = wbfenx.Worksheets("P_" & listeLocalisations.Text)
            Catch ex As Exception
                Exit Sub
            End Try
            Dim rl, cml As Integer
            ' The row and column are taken once. All later reads are offsets from this top-left
            ' cell of the named range.
            rl = leSheetFenX.Range("infos_revetements").Row
            cml = leSheetFenX.Range("infos_revetements").Column
            Dim rg As Microsoft.Office.Interop.Excel.Range
            'murs-----------------------------------------------------------------
            rg = leSheetFenX.Cells(rl + 1, cml + 1)
            rvtMurs.Text = rg.Value
            rg = leSheetFenX.Cells(rl + 1, cml + 2)
            SubMurs.Text = rg.Value
            rg = leSheetFenX.Cells(rl + 1, cml + 4)
            ' An empty cell gives Nothing, so both the rais box and its checkbox stay in their
            ' reset state.
            If rg.Value <> Nothing Then
                ' The reason is kept only when its lowercased text contains "neuf" or ">1949". Any
                ' other text is ignored, so neither the rais box nor the NM checkbox changes for
                ' that element.
                If (rg.Value.ToLower.Contains("neuf") = True Or rg.Value.ToLower.Contains(">1949") = True) Then
                    raisMurs.Text = rg.Value
                    cbMursNM.Checked = True
                End If
            End If
            'Porte-----------------------------------------------------------------
            rg = leSheetFenX.Cells(rl + 5, cml + 1)
            rvtPortes.Text = rg.Value
            rg = leSheetFenX.Cells(rl + 5, cml + 2)
            subPortes.Text = rg.Value
            rg = leSheetFenX.Cells(rl + 5, cml + 4)
            If rg.Value <> Nothing Then
                If (rg.Value.ToLower.Contains("neuf") = True Or rg.Value.ToLower.Contains(">1949") = True) Then
                    raisPortes.Text = rg.Value
                    cbPorteNM.Checked = True
                End If
            End If
            'Bati-Porte-----------------------------------------------------------------
            rg = leSheetFenX.Cells(rl + 4, cml + 1)
            rvtBatiPorte.Text = rg.Value
            rg = leSheetFenX.Cells(rl + 4, cml + 2)
            subBatiporte.Text = rg.Value
            rg = leSheetFenX.Cells(rl + 4, cml + 4)
            If rg.Value <> Nothing Then
                If (rg.Value.ToLower.Contains("neuf") = True Or rg.Value.ToLower.Contains(">1949") = True) Then
                    raisBatiPorte.Text = rg.Value
                    cbBatiPorteNM.Checked = True
                End If
            End If
            'Fenetres-----------------------------------------------------------------
            rg = leSheetFenX.Cells(rl + 6, cml + 1)
            rvtFenetres.Text = rg.Value
            rg = leSheetFenX.Cells(rl + 6, cml + 2)
            subFenetres.Text = rg.Value
            rg = leSheetFenX.Cells(rl + 6, cml + 4)
            If rg.Value <> Nothing Then
                If (rg.Value.ToLower.Contains("neuf") = True Or rg.Value.ToLower.Contains(">1949") = True) Then
                    raisFenetres.Text = rg.Value
                    cbFenetreNM.Checked = True
                End If
            End If
            'Dorm-Fenetres-----------------------------------------------------------------
            rg = leSheetFenX.Cells(rl + 7, cml + 1)
            rvtDormFenetres.Text = rg.Value
            rg = leSheetFenX.Cells(rl + 7, cml + 2)
            subDormFenetres.Text = rg.Value
            rg = leSheetFenX.Cells(rl + 7, cml + 4)
            If rg.Value <> Nothing Then
                If (rg.Value.ToLower.Contains("neuf") = True Or rg.Value.ToLower.Contains(">1949") = True) Then
                    raisDormFenetres.Text = rg.Value
                    cbDormFenetreNM.Checked = True
                End If
            End If
            'plafond-----------------------------------------------------------------
            rg = leSheetFenX.Cells(rl + 3, cml + 1)
            rvtPlafond.Text = rg.Value
            rg = leSheetFenX.Cells(rl + 3, cml + 2)
            subPlafond.Text = rg.Value
            rg = leSheetFenX.Cells(rl + 3, cml + 4)
            If rg.Value <> Nothing Then
                If (rg.Value.ToLower.Contains("neuf") = True Or rg.Value.ToLower.Contains(">1949") = True) Then
                    raisPlafonds.Text = rg.Value
                    cbPlafondNM.Checked = True
                End If
            End If
            'plinthes-----------------------------------------------------------------
            rg = leSheetFenX.Cells(rl + 8, cml + 1)
            rvtPlinthes.Text = rg.Value
            rg = leSheetFenX.Cells(rl + 8, cml + 2)
            subPlinthes.Text = rg.Value
            rg = leSheetFenX.Cells(rl + 8, cml + 4)
            If rg.Value <> Nothing Then
                If (rg.Value.ToLower.Contains("neuf") = True Or rg.Value.ToLower.Contains(">1949") = True) Then
                    raisPlinthes.Text = rg.Value
                    cbPlintheNM.Checked = True
                End If
            End If
            'volets-----------------------------------------------------------------
            rg = leSheetFenX.Cells(rl + 9, cml + 1)
            rvtVolets.Text = rg.Value
            rg = leSheetFenX.Cells(rl + 9, cml + 2)
            subVolets.Text = rg.Value
            rg = leSheetFenX.Cells(rl + 9, cml + 4)
            If rg.Value <> Nothing Then
                If (rg.Value.ToLower.Contains("neuf") = True Or rg.Value.ToLower.Contains(">1949") = True) Then
                    raisVolets.Text = rg.Value
                    cbVoletsNM.Checked = True
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Gives the user the same reset that a location change performs.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        razChamps()
    End Sub
    ''' <summary>
    ''' Clears each ComboBox placed directly on TabPage1 whose Tag equals "C". Controls inside
    ''' nested containers are not visited. Each of these ComboBoxes needs a non-Nothing Tag, because
    ''' Tag.Equals is called on it. Checkboxes are unticked only when their caption contains the
    ''' resource string id162. The wall start is then set back to "A", and both position fields are
    ''' emptied.
    ''' </summary>
    Private Sub razChamps()
        For Each chb As ComboBox In TabPage1.Controls.OfType(Of ComboBox)
            If chb.Tag.Equals("C") Then chb.Text = ""
        Next
        For Each chb As CheckBox In TabPage1.Controls.OfType(Of CheckBox)
            If chb.Text.Contains(Module1.Resources.GetString("id162").ToString) Then chb.Checked = False
        Next
        murDepart.Text = "A"
        posFenMurs.Text = ""
        posPorteMurs.Text = ""
    End Sub

    ''' <summary>
    ''' Each of the four lists copies its current text into its matching text box, where it can then
    ''' be cleared by double-click.
    ''' </summary>
    Private Sub ListeElement_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListeElement.SelectedIndexChanged
        ElementTxt.Text = ListeElement.Text
    End Sub

    Private Sub ListeSubstrat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListeSubstrat.SelectedIndexChanged
        substratTxt.Text = ListeSubstrat.Text
    End Sub

    Private Sub listeZone_SelectedIndexChanged(sender As Object, e As EventArgs) Handles listeZone.SelectedIndexChanged
        zoneTxt.Text = listeZone.Text
    End Sub

    Private Sub ListeRevet_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListeRevet.SelectedIndexChanged
        revtTxt.Text = ListeRevet.Text
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs)
        Echange_FENX.creeLeDossierFenxEtExporte(False)
    End Sub

    ''' <summary>
    ''' Clears only the free-entry element, zone, substrate, coating and "autres" reason fields. The
    ''' per-element boxes on the first tab are not touched.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ElementTxt.Text = ""
        zoneTxt.Text = ""
        substratTxt.Text = ""
        revtTxt.Text = ""
        raisAutres.Text = ""
        cbAutresNM.Checked = False
    End Sub

    ''' <summary>
    ''' Opens the choice list with an empty argument, the same call made by a double-click on an
    ''' editable grid cell.
    ''' </summary>
    Private Sub ItemModifier_Click(sender As Object, e As EventArgs) Handles ItemModifier.Click
        afficheListeChoix("")
    End Sub

    Private Sub ItemCopier_Click(sender As Object, e As EventArgs) Handles ItemCopier.Click
        copierLignesDgvUd(False)
    End Sub

    Private Sub Itemcoller_Click(sender As Object, e As EventArgs) Handles Itemcoller.Click
        Try
            ' This holds the index of the last row before the paste. For example, 5
            ' rows give 4. If the row count is still 5 after pasting, nothing was added
            ' and the selection is left alone.
            Dim derniereLigneOccupeeAvant = dgvUds.Rows.Count - 1
            ' The rows are appended after the last existing row. The new row count tells whether
            ' anything was added.
            collerLignesDgvUdEnFin()
            Dim derniereLigneOccupeeApres = dgvUds.Rows.Count
            If derniereLigneOccupeeAvant = derniereLigneOccupeeApres - 1 Then Exit Sub
            ' The column of the first selected cell is kept so the new selection stays in the same
            ' column. For example, 5 rows before (last index 4) and 2 pasted rows give 7 rows, so
            ' row 5, the first pasted row, is selected.
            Dim col = dgvUds.SelectedCells.Item(0).OwningColumn.Index
            dgvUds.ClearSelection()
            dgvUds.Rows.Item(derniereLigneOccupeeAvant + 1).Cells.Item(col).Selected = True
        Catch

        End Try
    End Sub

    Private Sub collerInsert_Click(sender As Object, e As EventArgs) Handles collerInsert.Click
        Try
            ' The row of the first selected cell is the insertion point passed to the paste
            ' routine.
            Dim numerodeLigne As Integer = dgvUds.SelectedCells.Item(0).RowIndex
            collerLignesDgvUdEnInsertion(numerodeLigne)
            Dim derniereLigneOccupeeApres = dgvUds.Rows.Count
            ' If the insertion row is now the last row, the selection is not changed. For example,
            ' row 2 with 6 rows afterwards gives 2 ≠ 5, so the cell in row 2 and the same column
            ' is selected again.
            If numerodeLigne = derniereLigneOccupeeApres - 1 Then Exit Sub
            Dim col = dgvUds.SelectedCells.Item(0).OwningColumn.Index
            dgvUds.ClearSelection()
            dgvUds.Rows.Item(numerodeLigne).Cells.Item(col).Selected = True
        Catch

        End Try
    End Sub

    Private Sub supprimeLigne_Click(sender As Object, e As EventArgs) Handles supprimeLigne.Click
        suprimeLignesDgvUd()
    End Sub

    Private Sub ElementTxt_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ElementTxt.MouseDoubleClick
        ElementTxt.Text = ""
    End Sub

    Private Sub zoneTxt_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles zoneTxt.MouseDoubleClick
        zoneTxt.Text = ""
    End Sub

    Private Sub substratTxt_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles substratTxt.MouseDoubleClick
        substratTxt.Text = ""
    End Sub

    Private Sub revtTxt_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles revtTxt.MouseDoubleClick
        revtTxt.Text = ""
    End Sub

    Private Sub cbAutresNM_CheckedChanged(sender As Object, e As EventArgs) Handles cbAutresNM.CheckedChanged

    End Sub

    ''' <summary>
    ''' The copy buttons form a chain, each passing substrate and coating one step down: walls to
    ''' ceiling (Button6), ceiling to doors (Button1), doors to door frame (Button7), door frame to
    ''' windows (Button8), windows to window frame (Button9), and window frame to shutters
    ''' (Button2). Pressing them in that order spreads the wall values to every element.
    ''' </summary>
    Private Sub Button6_Click_2(sender As Object, e As EventArgs) Handles Button6.Click
        subPlafond.Text = SubMurs.Text
        rvtPlafond.Text = rvtMurs.Text
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        subBatiporte.Text = subPortes.Text
        rvtBatiPorte.Text = rvtPortes.Text
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        subFenetres.Text = subBatiporte.Text
        rvtFenetres.Text = rvtBatiPorte.Text
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        subDormFenetres.Text = subFenetres.Text
        rvtDormFenetres.Text = rvtFenetres.Text
    End Sub

    ''' <summary>
    ''' The NM checkbox follows its rais box: it is ticked for any non-empty text and unticked for
    ''' empty text. The other rais boxes below apply the same rule.
    ''' </summary>
    Private Sub raisMurs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles raisMurs.SelectedIndexChanged
        If raisMurs.Text.Length > 0 Then
            cbMursNM.Checked = True
        Else
            cbMursNM.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' A double-click empties the rais box. When this raises SelectedIndexChanged, the handler
    ''' below unticks the checkbox.
    ''' </summary>
    Private Sub raisPlafonds_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles raisPlafonds.MouseDoubleClick
        raisPlafonds.Text = ""
    End Sub

    Private Sub raisPlafonds_SelectedIndexChanged(sender As Object, e As EventArgs) Handles raisPlafonds.SelectedIndexChanged
        If raisPlafonds.Text.Length > 0 Then
            cbPlafondNM.Checked = True
        Else
            cbPlafondNM.Checked = False
        End If

    End Sub

    Private Sub raisPortes_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles raisPortes.MouseDoubleClick
        raisPortes.Text = ""
    End Sub

    Private Sub raisPortes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles raisPortes.SelectedIndexChanged
        If raisPortes.Text.Length > 0 Then
            cbPorteNM.Checked = True
        Else
            cbPorteNM.Checked = False
        End If

    End Sub

    Private Sub raisBatiPorte_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles raisBatiPorte.MouseDoubleClick
        raisBatiPorte.Text = ""
    End Sub

    Private Sub raisBatiPorte_SelectedIndexChanged(sender As Object, e As EventArgs) Handles raisBatiPorte.SelectedIndexChanged
        If raisBatiPorte.Text.Length > 0 Then
            cbBatiPorteNM.Checked = True
        Else
            cbBatiPorteNM.Checked = False
        End If

    End Sub

    Private Sub raisFenetres_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles raisFenetres.MouseDoubleClick
        raisFenetres.Text = ""
    End Sub

    Private Sub raisFenetres_SelectedIndexChanged(sender As Object, e As EventArgs) Handles raisFenetres.SelectedIndexChanged
        If raisFenetres.Text.Length > 0 Then
            cbFenetreNM.Checked = True
        Else
            cbFenetreNM.Checked = False
        End If

    End Sub

    Private Sub raisDormFenetres_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles raisDormFenetres.MouseDoubleClick
        raisDormFenetres.Text = ""
    End Sub

    Private Sub raisDormFenetres_SelectedIndexChanged(sender As Object, e As EventArgs) Handles raisDormFenetres.SelectedIndexChanged
        If raisDormFenetres.Text.Length > 0 Then
            cbDormFenetreNM.Checked = True
        Else
            cbDormFenetreNM.Checked = False
        End If

    End Sub

    Private Sub raisVolets_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles raisVolets.MouseDoubleClick
        raisVolets.Text = ""
    End Sub

    Private Sub raisVolets_SelectedIndexChanged(sender As Object, e As EventArgs) Handles raisVolets.SelectedIndexChanged
        If raisVolets.Text.Length > 0 Then
            cbVoletsNM.Checked = True
        Else
            cbVoletsNM.Checked = False
        End If

    End Sub

    Private Sub raisPlinthes_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles raisPlinthes.MouseDoubleClick
        raisPlinthes.Text = ""
    End Sub

    Private Sub raisPlinthes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles raisPlinthes.SelectedIndexChanged
        If raisPlinthes.Text.Length > 0 Then
            cbPlintheNM.Checked = True
        Else
            cbPlintheNM.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' A double-click opens the choice list on every column except acquireFenx, teneur and
    ''' précision, which are edited directly. Column indexes are looked up by name through the
    ''' current row's cells.
    ''' </summary>
    Private Sub dgvUds_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvUds.CellMouseDoubleClick
        If dgvUds.CurrentCell Is Nothing Then Exit Sub
        If dgvUds.CurrentCell.ColumnIndex <> dgvUds.CurrentRow.Cells("acquireFenx").ColumnIndex AndAlso dgvUds.CurrentCell.ColumnIndex <> dgvUds.CurrentRow.Cells("teneur").ColumnIndex AndAlso dgvUds.CurrentCell.ColumnIndex <> dgvUds.CurrentRow.Cells("précision").ColumnIndex Then
            afficheListeChoix("")
        End If


    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        subPortes.Text = subPlafond.Text
        rvtPortes.Text = rvtPlafond.Text
    End Sub

    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles Button2.Click
        subVolets.Text = subDormFenetres.Text
        rvtVolets.Text = rvtDormFenetres.Text
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        frmListeConfig.ShowDialog()
    End Sub

    Private Sub nomFichierXML_TextChanged(sender As Object, e As EventArgs) Handles nomFichierXML.TextChanged

        ' The error is cleared on the nomFichierXML field of NewFrmUd, not on this form's own
        ' field.
        If nomFichierXML.Text <> "" Then
            NewFrmUd.ErrorProvider1.SetError(NewFrmUd.nomFichierXML, "")
        End If
    End Sub

    Private Sub rvtMurs_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles rvtMurs.MouseDoubleClick
        rvtMurs.Text = ""
    End Sub

    Private Sub rvtPlafond_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles rvtPlafond.MouseDoubleClick
        rvtPlafond.Text = ""
    End Sub

    Private Sub rvtPortes_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles rvtPortes.MouseDoubleClick
        rvtPortes.Text = ""
    End Sub

    Private Sub rvtBatiPorte_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles rvtBatiPorte.MouseDoubleClick
        rvtBatiPorte.Text = ""
    End Sub

    Private Sub rvtFenetres_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles rvtFenetres.MouseDoubleClick
        rvtFenetres.Text = ""
    End Sub

    Private Sub rvtDormFenetres_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles rvtDormFenetres.MouseDoubleClick
        rvtDormFenetres.Text = ""
    End Sub

    Private Sub rvtPlinthes_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles rvtPlinthes.MouseDoubleClick
        rvtPlinthes.Text = ""
    End Sub

    ''' <summary>
    ''' A selected door substrate is copied into the door frame only when that box is empty, so a
    ''' value already there is kept. The three handlers below follow the same rule for door coating,
    ''' window substrate and window coating.
    ''' </summary>
    Private Sub subPortes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles subPortes.SelectedIndexChanged
        If subBatiporte.Text = "" Then subBatiporte.Text = subPortes.Text
    End Sub

    Private Sub subVolets_SelectedIndexChanged(sender As Object, e As EventArgs) Handles subVolets.SelectedIndexChanged
    End Sub
    Private Sub rvtPortes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rvtPortes.SelectedIndexChanged
        If rvtBatiPorte.Text = "" Then rvtBatiPorte.Text = rvtPortes.Text
    End Sub

    Private Sub subFenetres_SelectedIndexChanged(sender As Object, e As EventArgs) Handles subFenetres.SelectedIndexChanged
        If subDormFenetres.Text = "" Then subDormFenetres.Text = subFenetres.Text
    End Sub

    Private Sub rvtFenetres_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rvtFenetres.SelectedIndexChanged
        If rvtDormFenetres.Text = "" Then rvtDormFenetres.Text = rvtFenetres.Text
    End Sub

    Private Sub rvtVolets_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rvtVolets.SelectedIndexChanged
    End Sub

    Private Sub ElementTxt_TextChanged(sender As Object, e As EventArgs) Handles ElementTxt.TextChanged
        ErrorProvider1.SetError(ElementTxt, "")
    End Sub

    ''' <summary>
    ''' The splitter position decides the action. At the stored SplitterDistance, the panel
    ''' collapses to 40 pixels, the tabs are hidden and the plus icon with tooltip id078 is shown.
    ''' At any other position, including one the user dragged to, the click restores the stored
    ''' distance, the tabs, the minus icon and tooltip id079.
    ''' </summary>
    Private Sub Button4_Click_1(sender As Object, e As EventArgs) Handles Button4.Click

        If SplitContainer1.SplitterDistance = SplitterDistance Then
            SplitContainer1.SplitterDistance = 40
            Button4.Image = My.Resources.Resources.plus20
            TabControl1.Visible = False
            ToolTip1.SetToolTip(Button4, Module1.Resources.GetString("id078").ToString())
        Else
            SplitContainer1.SplitterDistance = SplitterDistance
            Button4.Image = My.Resources.Resources.moins20
            TabControl1.Visible = True
            ToolTip1.SetToolTip(Button4, Module1.Resources.GetString("id079").ToString())
        End If
    End Sub

    Private Sub rvtDormFenetres_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rvtDormFenetres.SelectedIndexChanged

    End Sub

    Private Sub rvtMurs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rvtMurs.SelectedIndexChanged

    End Sub

    Private Sub rvtPlafond_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rvtPlafond.SelectedIndexChanged

    End Sub

    Private Sub rvtBatiPorte_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rvtBatiPorte.SelectedIndexChanged

    End Sub

    Private Sub rvtPlinthes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rvtPlinthes.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' The selected entry's text is passed on so the grid shows only the rows for that location.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBoxLocauxUDs.SelectedIndexChanged

        afficheUniquementUdDuLocal(ListBoxLocauxUDs.Text)

    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles BtnMesAleatoiresNeg.Click
        metValeursAleatoiresNeg()
    End Sub

    ''' <summary>
    ''' While cbxEffacerAvantEnvoi is ticked, cbxCollerEnInsertion is locked. Its checked state is
    ''' left unchanged, and it becomes editable again once the first box is unticked.
    ''' </summary>
    Private Sub cbxEffacerAvantEnvoi_CheckedChanged(sender As Object, e As EventArgs) Handles cbxEffacerAvantEnvoi.CheckedChanged
        If cbxEffacerAvantEnvoi.Checked = True Then
            cbxCollerEnInsertion.Enabled = False
        Else
            cbxCollerEnInsertion.Enabled = True
        End If

    End Sub

End Class
