''' <summary>
''' Rapport des mesures de frmMesures : société (préférences), dossier et tableau des mesures, en
''' aperçu avant impression, à l'italienne si "mode paysage pour le rapport" le demande.
''' </summary>
Public Class impression
    Inherits Form

    Friend WithEvents document As New Printing.PrintDocument
    Friend WithEvents apercu As New PrintPreviewControl With {.Dock = DockStyle.Fill}
    Friend WithEvents btnImprimer As New Button With {.Dock = DockStyle.Bottom}
    ''' <summary>
    ''' Index of the next grid row to print; it carries the position from one PrintPage call to the
    ''' next within a run.
    ''' </summary>
    Private ligneSuivante As Integer
    ''' <summary>
    ''' Columns are printed in this order; any that dgvMesures lacks are skipped when printing.
    ''' </summary>
    Private ReadOnly colonnes As String() = {"num", "local", "zone", "élément", "substrat", "revetement", "état", "teneur", "précision", "date"}

    Public Sub New()
        Text = texteLangue("Impression du rapport", "Report printing")
        ClientSize = New Size(900, 650)
        btnImprimer.Text = texteLangue("Imprimer", "Print")
        Controls.AddRange({apercu, btnImprimer})
    End Sub

    Private Sub impression_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        ' Sans imprimante installée, la mise en page lève InvalidPrinterException : message, aperçu vide.
        Try
            document.DefaultPageSettings.Landscape = CBool(IniFile.GetCle(FichiniPelteVo, "configuration", "mode paysage pour le rapport", "true", ""))
        Catch ex As Printing.InvalidPrinterException
            MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        apercu.Document = document
        ' Regenerating the preview runs the document again, through BeginPrint and PrintPage, so
        ' the preview follows the current grid and orientation.
        apercu.InvalidatePreview()
    End Sub

    Private Sub btnImprimer_Click(sender As Object, e As EventArgs) Handles btnImprimer.Click
        Using dlg As New PrintDialog With {.Document = document}
            Try
                If dlg.ShowDialog() = DialogResult.OK Then document.Print()
            Catch ex As Printing.InvalidPrinterException
                MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End Using
    End Sub

    Private Sub document_BeginPrint(sender As Object, e As Printing.PrintEventArgs) Handles document.BeginPrint
        ' Preview and print both run the same document. Without this reset, a second run would
        ' start past the last row and print only headers.
        ligneSuivante = 0
    End Sub

    Private Sub document_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles document.PrintPage
        Dim g As Graphics = e.Graphics
        Dim zone As Rectangle = e.MarginBounds
        Dim y As Single = zone.Top
        Using titre As New Font("Arial", 12, FontStyle.Bold), texte As New Font("Arial", 8)
            ' The logo, company lines and folder heading appear only on the first page, before any
            ' row has been printed.
            If ligneSuivante = 0 Then
                Dim logo As String = IniFile.GetCle(FichiniPelteVo, "configuration", "fichier image logo", ChemAppli & "\logofondis.png", "")
                If My.Computer.FileSystem.FileExists(logo) Then
                    Using img As Image = Image.FromFile(logo)
                        ' The logo is drawn 120 units wide at the top right, with its height kept
                        ' in proportion: a 400 × 200 image is drawn 60 high.
                        g.DrawImage(img, zone.Right - 120, zone.Top, 120, CSng(120 * img.Height / img.Width))
                    End Using
                End If
                For Each cle As String In {"société nom", "société adresse", "société cp ville"}
                    ' A missing key prints an empty line, which keeps the three-line spacing.
                    g.DrawString(IniFile.GetCle(FichiniPelteVo, "configuration", cle, "", ""), texte, Brushes.Black, zone.Left, y)
                    y += texte.GetHeight(g)
                Next
                y += 10
                With NewFrmMesures
                    g.DrawString(.nomDossierLu.Text & "  " & .Datedossier.Text & "  " & .localisation.Text, titre, Brushes.Black, zone.Left, y)
                    y += titre.GetHeight(g)
                    g.DrawString(.typeFenx.Text & "  " & .NumserieAnalyseur.Text, texte, Brushes.Black, zone.Left, y)
                End With
                y += texte.GetHeight(g) + 10
            End If
            Dim dgv As DataGridView = NewFrmMesures.dgvMesures
            Dim cols As String() = colonnes.Where(Function(c) dgv.Columns.Contains(c)).ToArray
            ' Columns share the width equally, so 650 across 10 columns gives 65 each. Math.Max
            ' avoids dividing by zero when no column is present.
            Dim largeur As Single = zone.Width / Math.Max(1, cols.Length)
            For i As Integer = 0 To cols.Length - 1
                ' Headers are repeated at the top of every page.
                g.DrawString(dgv.Columns(cols(i)).HeaderText, texte, Brushes.Black, zone.Left + i * largeur, y)
            Next
            y += texte.GetHeight(g) + 4
            ' Rows are added until the next one would reach the bottom margin.
            While ligneSuivante < dgv.Rows.Count AndAlso y + texte.GetHeight(g) < zone.Bottom
                For i As Integer = 0 To cols.Length - 1
                    ' Each value is kept inside its cell rectangle, so long text does not run into
                    ' the next column.
                    g.DrawString(If(dgv.Rows(ligneSuivante).Cells(cols(i)).Value, "").ToString, texte, Brushes.Black, New RectangleF(zone.Left + i * largeur, y, largeur, texte.GetHeight(g)))
                Next
                y += texte.GetHeight(g)
                ligneSuivante += 1
            End While
        End Using
        ' While rows remain, another page is requested and PrintPage resumes from ligneSuivante.
        e.HasMorePages = ligneSuivante < NewFrmMesures.dgvMesures.Rows.Count
    End Sub
End Class
