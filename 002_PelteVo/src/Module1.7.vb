' Exports the rows of the measurement grid on NewFrmMesures into a new Excel workbook through COM
' interop, then offers to save it. Row 1 of the sheet holds a summary: three risk flags, the
' analyser type and serial, the mode and the listed rooms. Row 2 holds localized column headers,
' and each grid row becomes one sheet row from row 3 on. The module-level ExObj and ShDest are set
' here and set to Nothing at the end. Whether the export succeeds, is cancelled or fails, Excel is
' left visible and maximized, and the progress bar and status text are reset.
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports MesuresFEnX
Imports System.Text
Imports System.Resources.ResourceManager


Imports System.Windows
Imports dossierUDs2023
Imports renmeNix
Imports System.Management
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Friend Module Module1

    ' Used to get the locale decimal separator 

    Public Sub enregistreMesuresDansExcel()

        ' sauvegarde les mesures dans un fichier Excel

        ' s'il n'y a aucune mesure ........
        If NewFrmMesures.dgvMesures.RowCount = 0 Then
            ' With an empty grid the routine returns before Excel is started, so no Excel instance
            ' is created.
            MessageBox.Show(Resources.GetString("id125").ToString, NomApp, MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim oWB As Excel.Workbook

        Try

            ' This status message stays visible for the whole export and is cleared in the final
            ' cleanup block.
            accueil.statusText.Text = Resources.GetString("id136").ToString

            IniFile.GetCle(FichiniPelteVo, "configuration", "chemin enregistrement dossiers", "" + My.Application.Info.DirectoryPath + "\Dossiers", "")

            '  Ecris les résultats de mesures dans un classeur EXCEL

            Dim testElemExcel As String = "" 'variable pour tester le nom Excel de l'élément

            If IniFile.GetCle(FichiniPelteVo, "configuration", "importation spectres", "NON", "") = "OUI" Then
            End If

            ' Each call starts a new Excel instance, which stays hidden until the cleanup block
            ' makes it visible.
            ExObj = New Excel.Application()

            ExObj.Workbooks.Add(Type.Missing)
            ' The workbook added on the previous line becomes the active one, so oWB refers to it.
            oWB = ExObj.ActiveWorkbook

            ' The folder name shown on the form is later offered as the default file name in the
            ' save dialog.
            Dim NomFichier As String = NewFrmMesures.nomDossierLu.Text

            Dim forDef As String
            forDef = (Now.Year.ToString + "-" + Now.Month.ToString + "-" + Now.Day.ToString + "-" _
                      + Now.Hour.ToString + "-" + Now.Minute.ToString + "-" + Now.Second.ToString)


            ShDest = oWB.ActiveSheet


            If CurrentLang = langue.fr Then
                testElemExcel = "Pb"
            Else
                testElemExcel = Resources.GetString("id147").ToString
            End If

            With ShDest

                ' Headers are placed by offset from A2, so offsets 0 to 15 fill columns A to P,
                ' the same columns the data loop writes.
                .Range("A2").Value = Resources.GetString("id137").ToString
                .Range("A2").Offset(0, 1).Value = Resources.GetString("id138").ToString
                .Range("A2").Offset(0, 2).Value = Resources.GetString("id087").ToString
                .Range("A2").Offset(0, 3).Value = Resources.GetString("id140").ToString
                .Range("A2").Offset(0, 4).Value = Resources.GetString("id141").ToString
                .Range("A2").Offset(0, 5).Value = Resources.GetString("id142").ToString
                .Range("A2").Offset(0, 6).Value = Resources.GetString("id143").ToString
                .Range("A2").Offset(0, 7).Value = Resources.GetString("id144").ToString
                .Range("A2").Offset(0, 8).Value = Resources.GetString("id145").ToString
                .Range("A2").Offset(0, 9).Value = Resources.GetString("id146").ToString
                .Range("A2").Offset(0, 10).Value = testElemExcel ' pour réaliser la réciprocité lors de l'importation du fichier Excel : il faut tester le nom et envoyer le bon nom de l'élément correspondant à la langue de DIAL
                .Range("A2").Offset(0, 11).Value = Resources.GetString("id027").ToString
                .Range("A2").Offset(0, 12).Value = Resources.GetString("id149").ToString
                .Range("A2").Offset(0, 13).Value = Resources.GetString("id150").ToString
                .Range("A2").Offset(0, 14).Value = Resources.GetString("id042").ToString
                .Range("A2").Offset(0, 15).Value = "Livetime"

                ' Screen updating is turned off while cells are written one by one; it is turned
                ' back on after the loop and again in cleanup, in case an exception skips that
                ' step.
                ExObj.ScreenUpdating = False
                ' The maximum equals the row count and the bar advances once per row, so it ends
                ' exactly full.
                NewFrmMesures.ProgressBar1.Maximum = NewFrmMesures.dgvMesures.RowCount
                NewFrmMesures.ProgressBar1.Minimum = 0
                NewFrmMesures.ProgressBar1.Value = 0
                NewFrmMesures.ProgressBar1.Visible() = True
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                ' Data starts at sheet row 3 because rows 1 and 2 hold the summary and the
                ' headers; for example, grid row 0 goes to row 3 and grid row 4 to row 7.
                Dim ip As Integer = 3
                For ij As Integer = 0 To NewFrmMesures.dgvMesures.RowCount - 1

                    .Range("A" & ip).Value = CStr(NewFrmMesures.dgvMesures.Rows(ij).Cells("num").Value)
                    .Range("B" & ip).Value = CStr(NewFrmMesures.dgvMesures.Rows(ij).Cells("numUd").Value)
                    .Range("C" & ip).Value = CStr(NewFrmMesures.dgvMesures.Rows(ij).Cells("local").Value)
                    .Range("D" & ip).Value = CStr(NewFrmMesures.dgvMesures.Rows(ij).Cells("zone").Value)
                    .Range("E" & ip).Value = CStr(NewFrmMesures.dgvMesures.Rows(ij).Cells("élément").Value)
                    .Range("F" & ip).Value = CStr(NewFrmMesures.dgvMesures.Rows(ij).Cells("substrat").Value)
                    .Range("G" & ip).Value = CStr(NewFrmMesures.dgvMesures.Rows(ij).Cells("revetement").Value)
                    If NewFrmMesures.CheckBoxavantTrx.Checked = False Then .Range("H" & ip).Value = CStr(NewFrmMesures.dgvMesures.Rows(ij).Cells("état").Value)
                    If NewFrmMesures.CheckBoxavantTrx.Checked = False Then .Range("I" & ip).Value = CStr(NewFrmMesures.dgvMesures.Rows(ij).Cells("dégradation").Value)
                    If NewFrmMesures.CheckBoxavantTrx.Checked = False Then .Range("J" & ip).Value = NewFrmMesures.dgvMesures.Rows(ij).Cells("résultat").ToolTipText

                    Dim teneurMesuree As String = NewFrmMesures.dgvMesures.Rows(ij).Cells("teneur").Value.ToString
                    Dim precision As String = NewFrmMesures.dgvMesures.Rows(ij).Cells("précision").Value.ToString

                    ' A real content value is written as a Double so Excel stores a number, and
                    ' CDbl parses it with the current culture, so "1,5" is read as 1.5 under a
                    ' French locale. An empty value or "---" becomes the text "'---", where the
                    ' apostrophe keeps the cell as text, but rows whose num is "NM" get nothing.
                    If teneurMesuree <> "" AndAlso teneurMesuree <> "---" Then
                        .Range("K" & ip).Value = CDbl(teneurMesuree)
                    Else
                        If CStr(NewFrmMesures.dgvMesures.Rows(ij).Cells("num").Value) <> "NM" Then .Range(String.Concat("K", ip)).Value = "'---"
                    End If

                    If precision <> "" AndAlso precision <> "---" Then
                        .Range("L" & ip).Value = CDbl(precision)
                    Else
                        If CStr(NewFrmMesures.dgvMesures.Rows(ij).Cells("num").Value) <> "NM" Then .Range(String.Concat("L", ip)).Value = "'---"
                    End If

                    .Range("M" & ip).Value = CStr(NewFrmMesures.dgvMesures.Rows(ij).Cells("hauteur").Value)
                    ' The leading apostrophe stops Excel from turning the date string into its own
                    ' date value.
                    .Range("N" & ip).Value = "'" & NewFrmMesures.dgvMesures.Rows(ij).Cells("date").Value.ToString
                    .Range("O" & ip).Value = CStr(NewFrmMesures.dgvMesures.Rows(ij).Cells("observations").Value)
                    .Range("P" & ip).Value = CStr(NewFrmMesures.dgvMesures.Rows(ij).Cells("livetime").Value)

                    ip += 1
                    NewFrmMesures.ProgressBar1.Value += 1
                Next ij
                ' Cells A1 to C1 hold the three risk flags, prefixed "H:", "R:" and "E:"; each
                ' gets resource id152 when its box is checked and id153 otherwise.
                If NewFrmMesures.risqueHumidite.Checked = True Then
                    .Range("A1").Value = "H:" + Resources.GetString("id152").ToString
                Else
                    .Range("A1").Value = "H:" & Resources.GetString("id153").ToString
                End If
                If NewFrmMesures.risqueRuissellement.Checked = True Then
                    .Range("B1").Value = "R:" + Resources.GetString("id152").ToString
                Else
                    .Range("B1").Value = "R:" & Resources.GetString("id153").ToString
                End If
                If NewFrmMesures.risqueEffondrement.Checked = True Then
                    .Range("C1").Value = "E:" + Resources.GetString("id152").ToString
                Else
                    .Range("C1").Value = "E:" & Resources.GetString("id153").ToString
                End If

                .Range("E1").Value = NewFrmMesures.typeFenx.Text
                ' Only the text after the first colon of the serial label is kept and trimmed, so
                ' "N° : 12345" gives "12345". With no colon, IndexOf returns -1, the start becomes
                ' 0 and the whole text is kept. The apostrophe keeps the serial as text.
                .Range("F1").Value = "'" & NewFrmMesures.NumserieAnalyseur.Text.Substring(NewFrmMesures.NumserieAnalyseur.Text.IndexOf(":") + 1).Trim
                If NewFrmMesures.CheckBoxavantTrx.Checked = True Then
                    .Range("G1").Value = "Avant travaux"
                Else
                    .Range("G1").Value = "CREP"
                End If


                ' The string is built as ";name(detail);name(detail)…", and Substring(1) drops the
                ' leading semicolon, so rooms A/1 and B/2 give "A(1);B(2)". D1 is written only
                ' when the list has at least one item.
                Dim locauxCrep As String = ""
                If NewFrmMesures.lvLocauxNV.Items.Count > 0 Then

                    For iLoc As Integer = 0 To NewFrmMesures.lvLocauxNV.Items.Count - 1

                        locauxCrep += ";" & NewFrmMesures.lvLocauxNV.Items(iLoc).SubItems(0).Text & "(" & NewFrmMesures.lvLocauxNV.Items(iLoc).SubItems(1).Text & ")"
                    Next
                    .Range("D1").Value = locauxCrep.Substring(1)

                End If

                ' ToWin32 converts the color to the integer color value that the Excel
                ' Interior.Color property takes.
                .Range("A2:P2").Interior.Color = ColorTranslator.ToWin32(Color.LightGray)

            End With ' shDest

            ExObj.ScreenUpdating = True

            With NewFrmMesures.SaveFileDialog1

                .Title = Resources.GetString("id134").ToString
                .InitialDirectory = ChemDossiers
                .Filter = Resources.GetString("id097").ToString
                .FilterIndex = 1
                .FileName = NomFichier

                ' The file is saved only when the user confirms; on cancel the unsaved workbook is
                ' still shown in Excel by the cleanup block.
                If .ShowDialog() = DialogResult.OK Then

                    ' Alerts are turned off so that overwriting an existing file brings up no
                    ' Excel prompt, then turned back on.
                    ExObj.DisplayAlerts = False
                    oWB.SaveAs(.FileName, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Microsoft.Office.Interop.Excel.XlSaveAsAccessMode.xlNoChange, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing)
                    ExObj.DisplayAlerts = True

                End If ' showdialogok

            End With ' saveFileDialog1
            System.Windows.Forms.Cursor.Current = Cursors.Default
        Catch ex2 As Exception
            System.Windows.Forms.Cursor.Current = Cursors.Default
            ' Resource id102 is a format string whose placeholder receives the exception message.
            MessageBox.Show(String.Format(Resources.GetString("id102").ToString, ex2.Message), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' This block runs after both the normal and the error path. Excel is made visible and
        ' maximized rather than quit, so the user keeps the workbook open, and the module's
        ' references are then dropped.
        ShDest = Nothing
        If ExObj IsNot Nothing Then
            ExObj.DisplayAlerts = True
            ExObj.ScreenUpdating = True
            ExObj.Visible = True
            ExObj.WindowState = Excel.XlWindowState.xlMaximized
        End If
        oWB = Nothing
        ExObj = Nothing
        ' Hides the progress bar and clears the status text set at the start of the export.
        NewFrmMesures.ProgressBar1.Visible = False
        accueil.statusText.Text = ""
        accueil.Refresh()

    End Sub

End Module
