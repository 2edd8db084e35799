' Event handlers on the room-elements form that fill observation text boxes and pull readings from
' the Fenx instrument into the measurement grid. Each "NM" checkbox, when checked, copies the
' default observation for unmeasured items into its matching text box. That default is read from
' the PelteVo ini file under section "configuration". The renovated-room button writes the same
' value into eight boxes at once. A room picked in the list is kept in nomDuLocalOuTout and used
' to filter the shown measurements. A click on the acquisition cell of dgvUds copies the last Fenx
' reading into that row.
Imports dossierUDs2023
Imports MesuresFEnX
Imports PelteVo.Echange_FENX


Partial Public Class RoomElementsForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Handles Click, not CheckedChanged, so it runs on every user click; only a click that leaves
    ''' the box checked writes the default, and unchecking keeps whatever text is already there. The
    ''' eight handlers below follow the same pattern for their own box.
    ''' </summary>
    Private Sub cbMursNM_Click(sender As Object, e As EventArgs) Handles cbMursNM.Click

        If cbMursNM.Checked = True Then
            raisMurs.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "valeur observation par défaut sur non mesuré", "", "")
        End If

    End Sub

    Private Sub cbPlafondNM_Click(sender As Object, e As EventArgs) Handles cbPlafondNM.Click

        If cbPlafondNM.Checked = True Then
            raisPlafonds.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "valeur observation par défaut sur non mesuré", "", "")
        End If

    End Sub

    Private Sub cbPorteNM_Click(sender As Object, e As EventArgs) Handles cbPorteNM.Click

        If cbPorteNM.Checked = True Then
            raisPortes.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "valeur observation par défaut sur non mesuré", "", "")
        End If

    End Sub

    Private Sub cbBatiPorteNM_Click(sender As Object, e As EventArgs) Handles cbBatiPorteNM.Click

        If cbBatiPorteNM.Checked = True Then
            raisBatiPorte.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "valeur observation par défaut sur non mesuré", "", "")
        End If

    End Sub

    Private Sub cbFenetreNM_Click(sender As Object, e As EventArgs) Handles cbFenetreNM.Click

        If cbFenetreNM.Checked = True Then
            raisFenetres.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "valeur observation par défaut sur non mesuré", "", "")
        End If

    End Sub

    Private Sub cbDormFenetreNM_Click(sender As Object, e As EventArgs) Handles cbDormFenetreNM.Click

        If cbDormFenetreNM.Checked = True Then
            raisDormFenetres.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "valeur observation par défaut sur non mesuré", "", "")
        End If

    End Sub

    Private Sub cbVoletsNM_Click(sender As Object, e As EventArgs) Handles cbVoletsNM.Click

        If cbVoletsNM.Checked = True Then
            raisVolets.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "valeur observation par défaut sur non mesuré", "", "")
        End If

    End Sub

    Private Sub cbPlintheNM_Click(sender As Object, e As EventArgs) Handles cbPlintheNM.Click

        If cbPlintheNM.Checked = True Then
            raisPlinthes.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "valeur observation par défaut sur non mesuré", "", "")
        End If

    End Sub

    Private Sub cbAutresNM_Click(sender As Object, e As EventArgs) Handles cbAutresNM.Click

        If cbAutresNM.Checked = True Then
            raisAutres.Text = IniFile.GetCle(FichiniPelteVo, "configuration", "valeur observation par défaut sur non mesuré", "", "")
        End If

    End Sub

    Private Sub ListBoxLocauxMesuresDisto_Click(sender As Object, e As EventArgs) Handles ListBoxLocauxMesuresDisto.Click

        ' The selection goes into the form field nomDuLocalOuTout rather than a local, so the
        ' chosen room name stays available to the rest of the form after this click.
        nomDuLocalOuTout = ListBoxLocauxMesuresDisto.Text
        afficheUniquementMesuresDuLocal(nomDuLocalOuTout)

    End Sub

    ''' <summary>
    ''' This handler serves dgvUds only; dgvMesuresDT has its own (dgvMesuresDT_CellClick). It stops
    ''' when dgvUds is empty or the click is on the header row, whose index is -1.
    ''' </summary>
    Private Sub dgvUds_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUds.CellClick

        If dgvUds.RowCount = 0 OrElse e.RowIndex < 0 Then
            Exit Sub
        End If

        'on vérifie que l'on est sur une ligne avec mesure, pas sur l'entete qui est sur une autre grille
        If dgvUds.CurrentCell.ColumnIndex = dgvUds.CurrentRow.Cells("acquireFenx").ColumnIndex Then 'clic sur l'icone d'acquisition

            ' Acquisition is refused when the connected-device label contains the text of resource
            ' id184. Resource id185 is shown instead and the row is left unchanged.
            If accueil.nomFenxConnecte.Text.Contains(Module1.Resources.GetString("id184").ToString) Then
                MessageBox.Show(Module1.Resources.GetString("id185").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim mesure As New mesureDuFenx

            ' The instance created just above is replaced by whatever lectureLastMesureFenx
            ' returns, so the row gets the instrument's most recent reading.
            mesure = lectureLastMesureFenx()

            'on fait la relation avec la mesure faite en modif locale, on complète les champs avec les valeurs de la mesure du Fenx
            dgvUds.Rows(e.RowIndex).Cells("teneur").Value = mesure.teneur.ToString("F2")
            ' "F2" keeps two decimals and follows the current culture, e.g. a sigma of 0.4567 is
            ' stored as "0.46", or "0,46" under a French culture. Both cells therefore hold text,
            ' not numbers.
            dgvUds.Rows(e.RowIndex).Cells("précision").Value = mesure.sigma.ToString("F2")
            'rappel la vue par le beforeCellChange
            dgvUds.EndEdit()

            mesure = Nothing
        End If

    End Sub


    Private Sub dgvUds_CellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUds.CellMouseEnter

        If dgvUds.RowCount = 0 Then
            Exit Sub
        End If

        Try
            ' The column index is taken through CurrentRow, which can be Nothing. The empty Catch
            ' absorbs that case and leaves the cursor as it was. The tooltip is set on the current
            ' row's cell, not necessarily on the row under the mouse.
            If e.ColumnIndex = dgvUds.CurrentRow.Cells("acquireFenx").ColumnIndex Then
                Me.Cursor = Cursors.Hand
                dgvUds.CurrentRow.Cells("acquireFenx").ToolTipText = "Acquisition de la mesure"
            Else
                Me.Cursor = Cursors.Default
            End If
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Same cursor and tooltip logic as the dgvUds handler above, applied to dgvMesuresDT and its
    ''' own acquireFenx column.
    ''' </summary>
    Private Sub dgvMesuresDT_CellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMesuresDT.CellMouseEnter

        If dgvMesuresDT.RowCount = 0 Then
            Exit Sub
        End If

        Try
            If e.ColumnIndex = dgvMesuresDT.CurrentRow.Cells("acquireFenx").ColumnIndex Then
                Me.Cursor = Cursors.Hand
                dgvMesuresDT.CurrentRow.Cells("acquireFenx").ToolTipText = "Acquisition de la mesure"
            Else
                Me.Cursor = Cursors.Default
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub frmUd_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub btnPieceRenovee_Click(sender As Object, e As EventArgs) Handles btnPieceRenovee.Click

        ' The default is read once and reused for all eight boxes. The NM checkboxes are not
        ' ticked by this button.
        Dim ValeurDefaut As String = IniFile.GetCle(FichiniPelteVo, "configuration", "valeur observation par défaut sur non mesuré", "", "")

        raisMurs.Text = ValeurDefaut
        raisPlafonds.Text = ValeurDefaut
        raisPlinthes.Text = ValeurDefaut
        raisPortes.Text = ValeurDefaut
        raisBatiPorte.Text = ValeurDefaut
        raisFenetres.Text = ValeurDefaut
        raisDormFenetres.Text = ValeurDefaut
        raisVolets.Text = ValeurDefaut

    End Sub
End Class
