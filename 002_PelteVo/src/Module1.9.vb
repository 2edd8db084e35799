Imports System.Reflection
Imports System.Data.OleDb
Imports dossierUDs2023
Imports System.Data.SqlClient
Imports System.Deployment.Application
Imports Microsoft.Office.Interop
Imports renmeNix
Imports oneDriveConvert
Imports NativeWifi

Partial Module Module1 'modul Fen
    'parametres du reseau wifi
    'un recepteur wifi

    Public Sub TransfertLesMesuresDansDisto()
        Dim Rg As Excel.Range
        Dim valValeurMaxNeg As Double
        'on verifie qu'il y a bien des mesures à transférer dans Disto
        If NewFrmUd.dgvMesuresDT.Rows.Count = 0 Then
            MessageBox.Show("Pas de mesures présentes", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        'on vérifie que la feuille Mesures_Pb est active dans le fichier Excel actuel(le plus récent)
        'sinon on annule le transfert
        If VerifPresenceFeuillePlomb() = False Then Exit Sub

        'enregistrement de toutes les mesures dont la commande provient de Disto, dans le dossier Excel Client
        Dim nbMes, compteCProcess, i As Integer
        accueil.statusText.Text = "Enregistrement des informations et mesures du dossier dans le dossier client Distotablet"
        'enregistrement des données UD 
        'enregistrements des composants disto s'il y a des mesures dans le DT
        'puis des mesures
        'on transfert ces valeurs dans l'UD, onglet PLOMB WORD
        'ATTENTION: on écrase le nom de l'adresse déjà inscrite mais vide
        'pas d'écriture de "Tableau appareil seul" si laboWeb
        Try
            ' Errors from the macro are ignored, so the transfer goes on even if it cannot run.
            ExObj.Run("distotablet.xls!setini", "PLOMB WORD", "Tableau appareil seul", "OUI")
        Catch ex As Exception
        End Try

        'en prelude au transfert, verifier l'appartenance de ShPlomb au dossier ouvert 
        'evite erreur "en cours d'utilisation" du a l'ouverture d1un dossier instruction
        Try
            ' Select throws when the sheet cannot be activated, and the transfer then stops before
            ' anything is written.
            ShPlomb.Select()
        Catch ex2 As Exception
            MessageBox.Show("Impossible. Assurez-vous de n'avoir qu'un dossier client ouvert.", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        'on vérifie la derniere ligne non vide du tableau PLOMB WORD
        i = ShPlomb.UsedRange.Row
        'compteur de lignes dans la feuille Excel
        compteCProcess = 2
        'on verifie la dernière ligne non vide
        i = ShPlomb.Cells.SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Row + 1
        If NewFrmUd.cbxEffacerAvantEnvoi.Checked = False Then compteCProcess = i

        'on efface le case existant si demande cochée du tableau 1ere empl'
        If NewFrmUd.cbxEffacerAvantEnvoi.Checked = True Then
            If MessageBox.Show("Les mesures éventuellement déjà présentes dans la feuille MESURES_PB seront effacées. Continuer ?",
                               NomApp, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                ShPlomb = Nothing
                Exit Sub
            Else
                ' Row 1 is kept. If the last used row is 40, i is 41 and rows 2 to 41 are deleted.
                Rg = ShPlomb.Range("A2:" & "P" & i)
                Rg.EntireRow.Delete()
            End If
        End If

        ' With zero rows nothing is written, but the completion message below is still shown.
        nbMes = tableMesuresDt.Rows.Count 'n_mesure_enCours

        valValeurMaxNeg = My.Settings.valeurMaxNeg
        ''num des mesures : on reprend les num de la dernière mesure parafée (toutes !) dans l'UD ouverte
        numeroteMesuresDt()

        ' Manual calculation and no redraw during the cell writes; both are restored again after
        ' the Try, so an error does not leave Excel in this state.
        ExObj.Calculation = Excel.XlCalculation.xlCalculationManual
        ExObj.ScreenUpdating = False

        Dim compteur1 As Integer = 0
        Dim transfertOk As Boolean = True
        Try
            If nbMes <> 0 Then
                Cursor.Current = Cursors.WaitCursor

                'lecture ligne par ligne du tableau des mesures
                For Each rowMesure As DataRow In tableMesuresDt.Rows
                    compteur1 += 1
                    ' For example, row 3 of 8 gives 37.5, which CInt rounds to 38.
                    accueil.statusText.Text = "Enregistrement des mesures définies (" & CInt(compteur1 * 100 / nbMes).ToString() & " %)"

                    With ShPlomb
                        .Range("B" & compteCProcess).Value2 = rowMesure("num").ToString
                        ' The leading apostrophe makes Excel store the text as typed instead of
                        ' parsing it as a date or number.
                        .Range("C" & compteCProcess).Value2 = "'" & rowMesure("zone").ToString & "/" & rowMesure("élément").ToString
                        .Range("D" & compteCProcess).Value2 = "'" & rowMesure("substrat").ToString & "/" & rowMesure("Revêtement").ToString
                        If rowMesure("statut").ToString.ToLower = Resources.GetString("id162").ToString.ToLower Then
                            .Range("E" & compteCProcess).Value2 = "Non mesuré" & "/"
                        Else
                            .Range("E" & compteCProcess).Value2 = rowMesure("Etat").ToString & "/" & rowMesure("dégradation").ToString
                        End If
                        .Range("F" & compteCProcess).Value2 = rowMesure("pctDeg").ToString
                        Try
                            ' FormulaR1C1 expects English function names and comma separators.
                            ' RC[1] is column H of the same row (teneur), so a reading of 1 or
                            ' more that is not "NA" shows "Pos".
                            .Range("G" & compteCProcess).FormulaR1C1 = "=IF(AND(RC[1]>=1,RC[1]<>""NA""),""Pos"",""Nég"")"
                        Catch ex As Exception
                            ' Only reached when the English formula assignment throws; this writes
                            ' the same test in French syntax with semicolons.
                            .Range("G" & compteCProcess).FormulaR1C1 = "=SI(ET(LC(1)>=1;LC(1)<>""NA"");""Pos"";""Nég"")"
                        End Try
                        ' CDbl uses the current culture, and an empty or non-numeric value throws
                        ' into the outer Catch, which stops the loop and leaves the earlier rows
                        ' written.
                        .Range("H" & compteCProcess).Value2 = CDbl(rowMesure("teneur").ToString)
                        .Range("I" & compteCProcess).Value2 = rowMesure("origine").ToString
                        .Range("J" & compteCProcess).Value2 = CDbl(rowMesure("Précision").ToString)
                        .Range("K" & compteCProcess).Value2 = "'" & rowMesure("hauteur").ToString & "/" & rowMesure("Observations").ToString
                        .Range("L" & compteCProcess).Value2 = rowMesure("Localisation").ToString
                        .Range("M" & compteCProcess).Value2 = rowMesure("niveau").ToString
                        .Range("N" & compteCProcess).Value2 = "'" & rowMesure("Date").ToString
                    End With
                    compteCProcess += 1
                Next
                accueil.statusText.Text = ""
                ExObj.Calculation = Excel.XlCalculation.xlCalculationAutomatic
                'on met en forme la plage en utilisant le datarow
                If Val(ExObj.Version) > 14 Then
                    Try
                        ExObj.Run("distotablet.xls!miseEnFormeTableauMesuresPlomb")
                    Catch ex As Exception

                    End Try
                End If
            End If
            accueil.statusText.Text = ""
        Catch ex As Exception
            ' After an error, execution still runs the restore steps below, but the completion
            ' message is not shown.
            transfertOk = False
            Cursor.Current = Cursors.Default
            MsgBox(ex.Message & " ;" & ex.StackTrace)
        End Try
        ExObj.Calculation = Excel.XlCalculation.xlCalculationAutomatic
        ExObj.ScreenUpdating = True

        ShPlomb = Nothing
        accueil.statusText.Text = ""
        Cursor.Current = Cursors.Default
        If transfertOk Then MessageBox.Show("Transfert dans " & ExObj.ActiveWorkbook.Name & " effectué", NomApp, MessageBoxButtons.OK)
        ExcelActivate()
    End Sub
    Public Sub supprimeMesuresInutiles()
        Dim numUd As String = ""
        Dim pcDegr As Double = 0
        Dim precedentFichier As Double = 0
        Dim dvMesure As DataView

        Try
            Cursor.Current = Cursors.WaitCursor
            'on a besoin de trier le dataview par ordre de priorité
            dvMesure = New DataView(tableMesuresDt)
            ' The walk compares each row with the one before it in this order, so rows of one
            ' numud must sit next to each other under this sort key.
            dvMesure.Sort = "OrdrePieceEtMesure ASC"

            'on indique les 1ere mesure positive de chaque pce
            'on indique si présence de mesure positive apres certitude d'un passage à Neg sur une pce
            For Each rowMesure As DataRowView In dvMesure
                'on teste si on est en cours de pce de ce fichier
                If rowMesure("numud").ToString = numUd Then
                    'premiere mesure positive de chaque pce
                    If ((pcDegr >= 1) Or (precedentFichier >= 1)) And CType(rowMesure("teneur").ToString, Double) < 1 Then
                        ' pctDeg is reused as the marker, and its real value is lost for these
                        ' rows.
                        rowMesure("pctDeg") = "ERASE"
                        ' precedentFichier is set only once per numud, on the first marked row, so
                        ' every later reading under 1 in that group is also marked.
                        If precedentFichier = 0 Then precedentFichier = pcDegr
                    End If
                Else
                    ' A new numud starts a fresh group, and its first row is never marked.
                    precedentFichier = 0
                End If
                numUd = rowMesure("numud").ToString
                ' A teneur that cannot be converted throws here, which stops the marking, and the
                ' delete pass below is never reached.
                pcDegr = CType(rowMesure("teneur").ToString, Double)
            Next

            'suppression effective des mesures inutiles
            For Each rowMesure As DataRowView In dvMesure
                If rowMesure("pctDeg").ToString = "ERASE" Then
                    rowMesure.Delete()
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        dvMesure = Nothing
        Cursor.Current = Cursors.Default
    End Sub
    Sub repriseLocalisations()
        Dim s As Excel.Worksheet
        Try
            ' Errors are swallowed, so the list may be left partly filled.
            If LancementAvecDisto = True Then
                For Each s In ExObj.Worksheets
                    ' Only sheets named with the "P_" prefix are listed, without it, so
                    ' "P_Cuisine" becomes "Cuisine".
                    If s.Name.StartsWith("P_") Then NewFrmUd.listeLocalisations.Items.Add(Mid(s.Name, 3))
                Next
                NewFrmUd.listeLocalisations.Items.Add("__________")
            End If
        Catch ex As Exception
        End Try
    End Sub
    Public Sub creeDgvMesuresPoussieres(nomDgv As DataGridView)
        ' Starting at -1 and incrementing before each use gives DisplayIndex 0 to 4 in the order
        ' the columns are added.
        Dim i As Integer = -1
        Dim Cell1 As New DataGridViewTextBoxColumn

        i += 1
        Cell1.Name = "num"
        Cell1.DataPropertyName = "num"
        Cell1.HeaderText = "N°"
        Cell1.Width = 100
        Cell1.ReadOnly = True
        Cell1.DisplayIndex = i
        Cell1.SortMode = DataGridViewColumnSortMode.Automatic
        Cell1.ReadOnly = True
        Cell1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        nomDgv.Columns.Add(Cell1)

        Cell1 = New DataGridViewTextBoxColumn
        With Cell1
            i += 1
            .HeaderText = Resources.GetString("id150").ToString
            .Name = "date"
            .DataPropertyName = "date"
            .DisplayIndex = i
            .ReadOnly = True
            .SortMode = DataGridViewColumnSortMode.Automatic
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .MinimumWidth = 120
        End With
        nomDgv.Columns.Add(Cell1)

        Cell1 = New DataGridViewTextBoxColumn
        With Cell1
            i += 1
            .HeaderText = Resources.GetString("id201").ToString
            .Name = "Concentration"
            .DataPropertyName = "Concentration"
            .DisplayIndex = i
            .ReadOnly = True
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .SortMode = DataGridViewColumnSortMode.Automatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 100
        End With
        nomDgv.Columns.Add(Cell1)

        Cell1 = New DataGridViewTextBoxColumn
        With Cell1
            i += 1
            .HeaderText = Resources.GetString("id202").ToString
            .Name = "Sigma"
            .DataPropertyName = "Sigma"
            .DisplayIndex = i
            .ReadOnly = True
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .SortMode = DataGridViewColumnSortMode.Automatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 100
        End With
        nomDgv.Columns.Add(Cell1)

        Cell1 = New DataGridViewTextBoxColumn
        With Cell1
            i += 1
            .HeaderText = Resources.GetString("id203").ToString
            .Name = "Commentaires"
            .DataPropertyName = "Commentaires"
            .DisplayIndex = i
            ' Commentaires is the only column not set ReadOnly, and editing it needs F2.
            .SortMode = DataGridViewColumnSortMode.Automatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .Width = 40
            .ToolTipText = Resources.GetString("id205").ToString
        End With
        nomDgv.Columns.Add(Cell1)

        nomDgv.RowHeadersVisible = True 'flèche de pointage
        With nomDgv
            .DefaultCellStyle.BackColor = Color.NavajoWhite
            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightYellow
            .AllowUserToResizeRows = False 'pour empêcher de redimensionner la ligne des entetes
            .AllowUserToOrderColumns = True
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter 'alignement au centre
            .AllowUserToAddRows = False 'empêche l'ajout de nouvelles lignes depuis la dernière ordonnées
            .AllowUserToDeleteRows = False 'empeche de supprimer une ligne
            .EditMode = DataGridViewEditMode.EditOnF2
            ' Only the five columns added here are shown, whatever other columns the bound source
            ' has.
            .AutoGenerateColumns = False 'Permet de créer les colonnes depuis le programme
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
            .MultiSelect = True 'multi selection activée
            .RowHeadersWidth = 25
            .RowHeadersVisible = True 'flèche de pointage
            .ScrollBars = ScrollBars.Both
        End With
    End Sub
End Module
