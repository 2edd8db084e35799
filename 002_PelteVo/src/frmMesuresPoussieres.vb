''' <summary>Mesures de poussières du FEnX (dossier /data/studiel/dust/) dans dgvPoussieres.</summary>
Public Class frmMesuresPoussieres
    Inherits Form

    Friend WithEvents dgvPoussieres As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False}
    Friend WithEvents btnActualiser As New Button With {.Dock = DockStyle.Bottom}

    Public Sub New()
        Text = texteLangue("Mesures de poussières", "Dust measures")
        ClientSize = New Size(700, 450)
        btnActualiser.Text = texteLangue("Actualiser", "Refresh")
        ' The grid goes first in the collection, so docking lays out the bottom button first and
        ' the grid fills the space that remains.
        Controls.AddRange({dgvPoussieres, btnActualiser})
    End Sub

    Private Sub frmMesuresPoussieres_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The columns are created before the first listDustFileOnFenx call. Actualiser repeats
        ' that call with True instead of False.
        creeDgvMesuresPoussieres(dgvPoussieres)
        listDustFileOnFenx(False, "")
    End Sub

    Private Sub btnActualiser_Click(sender As Object, e As EventArgs) Handles btnActualiser.Click
        listDustFileOnFenx(True, "")
    End Sub
End Class
