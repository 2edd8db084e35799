''' <summary>Spectre de la mesure sélectionnée dans frmMesures (comptes par canal, énergie en keV si EvChannel est connu), tracé en GDI+.</summary>
Public Class frmGraphSpectre
    Inherits Form

    Private comptes As Double() = {}
    Private evChannel As Double
    Private offset As Double

    Public Sub New()
        ClientSize = New Size(800, 450)
        DoubleBuffered = True
        BackColor = Color.White
        With NewFrmMesures.dgvMesures.CurrentRow
            Text = texteLangue("Spectre de la mesure ", "Spectrum of measure ") & .Cells("num").Value & ""
            ' The spectre cell holds comma-separated counts. Empty entries are dropped and Val
            ' turns unreadable text into 0, so "12,,30" gives two channels, 12 and 30.
            comptes = .Cells("spectre").Value.ToString.Split({","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(v) Val(v)).ToArray
            evChannel = Val(.Cells("Evchannel").Value & "")
            offset = If(NewFrmMesures.dgvMesures.Columns.Contains("Offset"), Val(.Cells("Offset").Value & ""), 0)
        End With
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim zone As New Rectangle(60, 20, ClientSize.Width - 80, ClientSize.Height - 60)
        ' With fewer than two counts, the channel step would divide by zero, and DrawLines needs
        ' at least two points.
        If comptes.Length < 2 OrElse zone.Width < 10 OrElse zone.Height < 10 Then Exit Sub
        Dim maxi As Double = Math.Max(1, comptes.Max)
        ' Channel i maps linearly across the box and each count scales to its height: three counts
        ' in the 720-wide box of an 800-wide window sit at x = 60, 420 and 780.
        Dim points As PointF() = comptes.Select(Function(c, i) New PointF(zone.Left + CSng(i * zone.Width / (comptes.Length - 1)), zone.Bottom - CSng(c * zone.Height / maxi))).ToArray
        e.Graphics.DrawRectangle(Pens.Gray, zone)
        e.Graphics.DrawLines(Pens.Blue, points)
        ' The last channel's energy in keV is (offset + evChannel × (n − 1)) / 1000. With 2048
        ' counts, evChannel 20 and offset 0, that gives 40.9 keV.
        Dim fin As String = If(evChannel > 0, ((offset + evChannel * (comptes.Length - 1)) / 1000).ToString("0.0") & " keV", (comptes.Length - 1).ToString)
        Dim debut As String = If(evChannel > 0, (offset / 1000).ToString("0.0") & " keV", "0")
        e.Graphics.DrawString(debut, Font, Brushes.Black, zone.Left, zone.Bottom + 5)
        e.Graphics.DrawString(fin, Font, Brushes.Black, zone.Right - 50, zone.Bottom + 5)
        e.Graphics.DrawString(maxi.ToString("0"), Font, Brushes.Black, 5, zone.Top)
    End Sub
End Class
