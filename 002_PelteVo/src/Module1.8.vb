' Copies the measurements and visit details from the measurement form into the open Excel
' workbook. The single routine empties the sheet held in ShPlomb below its first row and writes
' one row per grid row, laying out calibration ("Justesse:") rows differently from ordinary
' measurements. It then fills the unvisited-rooms block and three OUI/NON risk flags on the DIVERS
' sheet. It relies on shared state: ExObj for the workbook, ShPlomb for the target sheet,
' NewFrmMesures for input and accueil for status text. ShPlomb is set to Nothing at the end, so it
' must be assigned again before it is used.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports System.Xml.XPath
Imports dossierUDs2023.AccesMysql
Imports System.Threading.Thread
Imports System.Net.Mail
Imports oneDriveConvert
Imports System.Management
Imports Microsoft.Office
Imports System.Data.Common
Imports System.Drawing.Text


Partial Module Module1

    'Adds references to 'Microsoft Excel 16.0 Object Library' and 'Microsoft Office 16.0 Library' from the COM tab in Visual  Studio solution explorer. 

    '*****************************************FEUILLE ACCES*************************************
    '********************FEUILLES GESTION DE LA CREATION DU RAPPORT WORD***********************
    '*****************************************************************************

    Public Sub enregistreMesuresDansDisto()
        accueil.statusText.Text = "Enregistrement des informations et mesures du dossier dans le dossier client Distotablet"

        Dim i As Integer
        Dim k As Integer = 2
        Dim l As Integer
        Dim y As Integer
        Dim a As Integer
        Dim x As Integer
        Dim w As Microsoft.Office.Interop.Excel.Worksheet

        ' All work depends on VerifPresenceFeuillePlomb returning True. When it returns False,
        ' nothing is written, the status text stays set and no message is shown.
        If VerifPresenceFeuillePlomb() Then

            w = CType(ExObj.Sheets("DIVERS"), Excel.Worksheet)
            ' The row after the sheet's last used cell. Deleting rows 2 through that row removes
            ' all earlier data but keeps row 1, which is why k starts at 2.
            y = ShPlomb.Cells.SpecialCells(XlCellType.xlCellTypeLastCell).Row + 1
            ShPlomb.Range("A2:P" & y).EntireRow.Delete
            y = ShPlomb.UsedRange.Row

            If NewFrmMesures.dgvMesures.Rows.Count <> 0 Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                NewFrmMesures.ProgressBar1.Minimum = 0
                NewFrmMesures.ProgressBar1.Value = 0
                ' The bar is set with k = 2, so its maximum is the row count plus 3. With 5 grid
                ' rows the maximum is 8 and the last value reached is k = 7, which stays in range.
                NewFrmMesures.ProgressBar1.Maximum = NewFrmMesures.dgvMesures.Rows.Count + k + 1
                NewFrmMesures.ProgressBar1.Visible = True
                For i = 0 To NewFrmMesures.dgvMesures.Rows.Count - 1


                    ' Rows whose element starts with "Justesse:" are calibration checks. They keep
                    ' only the number, content and precision, and put "/" in the descriptive
                    ' columns.
                    If NewFrmMesures.dgvMesures.Rows(i).Cells("élément").Value.ToString.StartsWith("Justesse:") Then

                        ShPlomb("B" & k).value = NewFrmMesures.dgvMesures.Rows(i).Cells("num").Value.ToString
                        ShPlomb("C" & k).value = "/" '.........................zone
                        ShPlomb("D" & k).value = "/" '.........................substrat
                        ShPlomb("E" & k).value = "/" '....................état/dégradation
                        ShPlomb("F" & k).value = ""

                        Try
                            ' RC[1] is the cell one column to the right, column H (content). G
                            ' shows "Pos" when H is at least 1, so 1.2 gives "Pos" and 0.6 gives
                            ' "Nég".
                            ShPlomb("G" & k).formulaR1C1 = "=IF(AND(RC[1]>=1,RC[1]<>""NA""),""Pos"",""Nég"")"
                        Catch ex As Exception
                            ' If Excel rejects the English formula, the same test is written with
                            ' French function names and separators.
                            ShPlomb("G" & k).formulaR1C1 = "=SI(ET(LC(1)>=1;LC(1)<>""NA"");""Pos"";""Nég"")"
                        End Try


                        ShPlomb("H" & k).value = CDbl(NewFrmMesures.dgvMesures.Rows(i).Cells("teneur").Value)
                        ShPlomb("I" & k).value = "" '.........................temps
                        ShPlomb("J" & k).value = CDbl(NewFrmMesures.dgvMesures.Rows(i).Cells("précision").Value.ToString)
                        ShPlomb("K" & k).value = "/" 'hauteur/observations
                        ' The checks run in order VED, VEF, RST, so an element containing both VED
                        ' and VEF is labelled as a start check. An element with none of them falls
                        ' back to "Justesse".
                        If NewFrmMesures.dgvMesures.Rows(i).Cells("élément").Value.ToString.Contains("VED") Then
                            ShPlomb("L" & k).value = "Verif Etal DEBUT"
                        ElseIf NewFrmMesures.dgvMesures.Rows(i).Cells("élément").Value.ToString.Contains("VEF") Then

                            ShPlomb("L" & k).value = "Verif Etal FIN"
                        ElseIf NewFrmMesures.dgvMesures.Rows(i).Cells("élément").Value.ToString.Contains("RST") Then

                            ShPlomb("L" & k).value = "Verif Etal RST"
                        Else
                            ShPlomb("L" & k).value = "Justesse"
                        End If

                        ShPlomb("M" & k).value = "" '.........................local
                        ShPlomb("N" & k).value = "/" '.........................date


                    Else ''AFFECTATION DES MESURES CF SUBSTRAT

                        'B= MES NUMERO
                        'C= ZONE  /ELEMENT
                        'D= SUBSTRAT/REVETEMENT
                        'E= état/dégradation
                        'F= position
                        'G= Pres/Abs
                        'H= TENEUR
                        'I= TEMPS DE MESURE
                        'J= PRECISION
                        'K= HAUTEUR/OBSERVATIONS
                        'L= LOCAL
                        'M= SON

                    If NewFrmMesures.dgvMesures.Rows(i).Cells("num").Value.ToString = "NM" Then
                        ' "NM" rows get a dash. The leading apostrophe makes Excel store it as
                        ' text.
                        ShPlomb("B" & k).value = "'" & "-"

                    Else
                        ShPlomb("B" & k).value = NewFrmMesures.dgvMesures.Rows(i).Cells("num").Value.ToString

                    End If
                    ShPlomb("C" & k).value = NewFrmMesures.dgvMesures.Rows(i).Cells("zone").Value.ToString & "/" & NewFrmMesures.dgvMesures.Rows(i).Cells("élément").Value.ToString
                    ShPlomb("D" & k).value = NewFrmMesures.dgvMesures.Rows(i).Cells("substrat").Value.ToString & "/" & NewFrmMesures.dgvMesures.Rows(i).Cells("revetement").Value.ToString
                    If NewFrmMesures.dgvMesures.Rows(i).Cells("num").Value.ToString = "NM" Then
                        ' Unmeasured rows skip the condition and degradation fields and show "Non
                        ' mesuré/" instead.
                        ShPlomb("E" & k).value = "Non mesuré" & "/"
                    Else
                        ShPlomb("E" & k).value = NewFrmMesures.dgvMesures.Rows(i).Cells("état").Value.ToString & "/" & NewFrmMesures.dgvMesures.Rows(i).Cells("dégradation").Value.ToString
                    End If
                    ShPlomb("F" & k).value = ""
                    Try
                        ShPlomb("G" & k).formulaR1C1 = "=IF(AND(RC[1]>=1,RC[1]<>""NA""),""Pos"",""Nég"")"
                    Catch ex As Exception
                        ShPlomb("G" & k).formulaR1C1 = "=SI(ET(LC(1)>=1;LC(1)<>""NA"");""Pos"";""Nég"")"
                    End Try

                    ' An empty content becomes "0", so column G evaluates to "Nég" for that row
                    ' rather than failing in CDbl.
                    If NewFrmMesures.dgvMesures.Rows(i).Cells("teneur").Value.ToString = "" Then
                        ShPlomb("H" & k).value = "0"  'teneur
                    Else
                        ShPlomb("H" & k).value = CDbl(NewFrmMesures.dgvMesures.Rows(i).Cells("teneur").Value)  'teneur
                    End If

                    ShPlomb("I" & k).value = "" 'temps
                    If NewFrmMesures.dgvMesures.Rows(i).Cells("précision").Value.ToString = "" Then
                        ShPlomb("J" & k).value = "0"  'précision
                    Else
                        ShPlomb("J" & k).value = CDbl(NewFrmMesures.dgvMesures.Rows(i).Cells("précision").Value.ToString)
                    End If

                        ShPlomb("K" & k).value = NewFrmMesures.dgvMesures.Rows(i).Cells("hauteur").Value.ToString & "/" & NewFrmMesures.dgvMesures.Rows(i).Cells("observations").Value.ToString
                        ShPlomb("L" & k).value = NewFrmMesures.dgvMesures.Rows(i).Cells("local").Value.ToString
                        ShPlomb("M" & k).value = "" '.......................son
                        ' The apostrophe keeps the date as the literal grid text, so Excel does
                        ' not reinterpret it as a date.
                        ShPlomb("N" & k).value = "'" & NewFrmMesures.dgvMesures.Rows(i).Cells("date").Value.ToString
                    End If

                    ' k advances once per grid row in both branches, so sheet row k always matches
                    ' grid row i + 2.
                    k = k + 1
                    NewFrmMesures.ProgressBar1.Value = k
                Next

            End If


            Dim h As Integer ' positions réelles sur feuille reception
            If NewFrmMesures.lvLocauxNV.Items.Count > 0 Then
                '--------------------TRAITEMENT LOCAUX NON VISITES----------------------------------------------------------------
                k = w.Range("DEB_LOCAUX_NON_VISITES").Row
                h = w.Range("DEB_LOCAUX_NON_VISITES").Column
                l = w.Range("locaux_non_visites").Rows.Count

                a = k
                ' Finds the first empty cell in column C from the start of the unvisited-rooms
                ' block. It stops at that cell or once a reaches the row after the block.
                Do While w.Range("C" & a).Value IsNot Nothing And a < k + l
                    a = a + 1
                Loop

                ' Rows are inserted only when the new entries would run past the block. Example:
                ' the block starts at row 40 with 5 rows and rows 40–41 are filled, so a = 42.
                ' With 4 items, 42 + 4 > 45, so B42:G46 is shifted down before rows 42–45 are
                ' written.
                If a + NewFrmMesures.lvLocauxNV.Items.Count > k + l Then
                    w.Range("B" & a & ":" & "G" & (a + NewFrmMesures.lvLocauxNV.Items.Count)).Insert(Microsoft.Office.Interop.Excel.XlInsertShiftDirection.xlShiftDown)
                End If
                For i = 0 To NewFrmMesures.lvLocauxNV.Items.Count - 1
                    ' Each room name goes in C with an "X" in D. The list item's second column
                    ' goes in G.
                    w.Range("C" & (a + i)).Value = NewFrmMesures.lvLocauxNV.Items(i).Text
                    w.Range("D" & (a + i)).Value = "X"
                    w.Range("G" & (a + i)).Value = NewFrmMesures.lvLocauxNV.Items(i).SubItems(1).Text
                Next
            End If

            ' Each risk checkbox is written as OUI or NON into its named cell on DIVERS, so the
            ' flags are always overwritten, never left from a previous run.
            If NewFrmMesures.risqueEffondrement.Checked = True Then
                w.Range("effondrement").Value = "OUI"
            Else
                w.Range("effondrement").Value = "NON"
            End If

            If NewFrmMesures.risqueRuissellement.Checked = True Then
                w.Range("COULURES").Value = "OUI"
            Else
                w.Range("COULURES").Value = "NON"
            End If

            If NewFrmMesures.risqueHumidite.Checked = True Then
                w.Range("MOISISSURES").Value = "OUI"
            Else
                w.Range("MOISISSURES").Value = "NON"
            End If

            w = Nothing


            ' Clearing the shared ShPlomb reference means any later routine that needs the sheet
            ' must assign it again first.
            ShPlomb = Nothing
            NewFrmMesures.ProgressBar1.Visible = False
            accueil.statusText.Text = ""
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            ' The confirmation names the active workbook, which is assumed to be the one that was
            ' just written.
            System.Windows.Forms.MessageBox.Show("Stockage dans " & ExObj.ActiveWorkbook.Name & " effectué", NomApp, System.Windows.Forms.MessageBoxButtons.OK)

        End If
    End Sub
End Module
