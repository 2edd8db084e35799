' Builds and runs the measurement-units MDI window. creeFormUds opens NewFrmUd under accueil, or
' brings it forward. creeDgvMesuresDt then adds a fixed set of columns to its dgvMesuresDT grid,
' and numeroteMesuresDt renumbers the rows of tableMesuresDt and rebinds the grid to dvMesuresDT.
' All three use the module-level NewFrmUd, so the window must exist before columns are built or
' rows renumbered. creeFormMesures replaces any open frmMesures with a new one, and
' SuprimeUnDossier removes a saved folder's list entry and its .xml and .fex files after the user
' confirms.
Imports System.Text

Partial Module Module1


    ''' <summary>
    ''' StopSurveillance is called on accueil first, whether or not a new window is created. udsOK
    ''' stays False, the Boolean default, unless the loop finds an open child named
    ''' RoomElementsForm.
    ''' </summary>
    Public Sub creeFormUds()
        accueil.StopSurveillance()
        Dim udsOK As Boolean

        For Each form As Form In accueil.MdiChildren
            ' An open units window (RoomElementsForm, formerly frmUd) is taken to be NewFrmUd, which
            ' is brought forward instead of opening a second window.
            If form.Name = "RoomElementsForm" Then
                NewFrmUd.BringToFront()
                udsOK = True
            End If
        Next

        If Not udsOK Then
            ' The new instance is assigned to the module-level NewFrmUd, and that is the instance
            ' creeDgvMesuresDt and numeroteMesuresDt act on.
            NewFrmUd = New RoomElementsForm
            NewFrmUd.Icon = accueil.Icon
            NewFrmUd.MdiParent = accueil
            NewFrmUd.Show()
            NewFrmUd.SuspendLayout()
            ' Setting WindowState to its current value does nothing, so the form passes through
            ' Minimized to make the maximize take effect even if it opened maximized.
            NewFrmUd.WindowState = FormWindowState.Minimized
            NewFrmUd.WindowState = FormWindowState.Maximized

            NewFrmUd.ResumeLayout()

        End If

    End Sub

    ''' <summary>
    ''' Adds the grid's columns to NewFrmUd.dgvMesuresDT, so creeFormUds must have created the
    ''' window first. Each bound column's DataPropertyName must match a tableMesuresDt column, while
    ''' Name is what code uses to find a grid column. The two differ for several columns: for
    ''' example, Name "revetement" binds to "Revêtement" and "état" binds to "Etat".
    ''' </summary>
    Public Sub creeDgvMesuresDt()

        Dim MesColumn As New DataGridViewTextBoxColumn
        MesColumn.Name = "num"
        MesColumn.DataPropertyName = "num"
        MesColumn.HeaderText = "Mes"
        MesColumn.Width = 40
        MesColumn.ReadOnly = True
        ' Programmatic sort mode means a header click sorts nothing by itself; any sorting has to
        ' come from code that handles the header click.
        MesColumn.SortMode = DataGridViewColumnSortMode.Programmatic
        MesColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

        Dim numMesColumn As New DataGridViewTextBoxColumn
        numMesColumn.Name = "numMes"
        numMesColumn.DataPropertyName = "numMes"
        numMesColumn.HeaderText = "numMes"
        numMesColumn.Width = 40
        numMesColumn.ReadOnly = True
        numMesColumn.SortMode = DataGridViewColumnSortMode.Programmatic

        With numMesColumn
            ' numMes ends up equal to num after renumbering, so it is shown only in debug mode.
            .Visible = ModeDebug
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

        End With

        Dim ZoneColumn As New DataGridViewTextBoxColumn
        With ZoneColumn
            .HeaderText = "Zone"
            .Name = "zone"
            .DataPropertyName = "zone"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 40
        End With

        Dim ElementColumn As New DataGridViewTextBoxColumn
        With ElementColumn
            .HeaderText = "Elément"
            .Name = "élément"
            .DataPropertyName = "élément"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .MinimumWidth = 140
            ' With an AutoSizeMode other than None, the grid computes the width from content, so
            ' the Width set after it is only a starting value, and MinimumWidth keeps it at least
            ' 140 pixels.
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Width = 140
        End With

        Dim SubstratColumn As New DataGridViewTextBoxColumn
        With SubstratColumn
            .HeaderText = "Substrat"
            .Name = "substrat"
            .DataPropertyName = "substrat"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Width = 140
        End With

        Dim RevetementColumn As New DataGridViewTextBoxColumn
        With RevetementColumn
            .HeaderText = "Revêtement"
            .Name = "revetement"
            .DataPropertyName = "Revêtement"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Width = 140
            ' ReadOnly is False, but the grid's EditMode is EditProgrammatically, so the user
            ' cannot start editing a cell directly; only code calling BeginEdit can.
            .ReadOnly = False
        End With

        Dim EtatDegColumn As New DataGridViewTextBoxColumn
        With EtatDegColumn
            .HeaderText = "Etat de deg."
            .Name = "état"
            .DataPropertyName = "Etat"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Width = 100
        End With

        Dim DegColumn As New DataGridViewTextBoxColumn
        With DegColumn
            .HeaderText = "Détail dégradation"
            .Name = "dégradation"
            .DataPropertyName = "dégradation"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
            .MinimumWidth = 120
        End With

        Dim pctColumn As New DataGridViewTextBoxColumn
        With pctColumn
            .HeaderText = "% deg."
            .Name = "pctDeg"
            .DataPropertyName = "pctDeg"
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Width = 40
        End With

        Dim teneurColumn As New DataGridViewTextBoxColumn
        With teneurColumn
            .HeaderText = "Pb (mg/cm)²"
            .Name = "teneur"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .DataPropertyName = "Teneur"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Width = 60
            .ReadOnly = True
        End With

        Dim OrigineColumn As New DataGridViewTextBoxColumn
        With OrigineColumn
            .HeaderText = "Origine dégradation"
            .Name = "origine"
            .DataPropertyName = "Origine"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Width = 110
        End With


        Dim PrecisionColumn As New DataGridViewTextBoxColumn
        With PrecisionColumn
            .HeaderText = "Précision (mg/cm²)"
            .Name = "précision"
            .DataPropertyName = "Précision"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Width = 70
            .ReadOnly = True
            .Visible = True
        End With

        Dim hauteurColumn As New DataGridViewTextBoxColumn
        With hauteurColumn
            .HeaderText = "Hauteur"
            .Name = "hauteur"
            .DataPropertyName = "Hauteur"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 80
        End With

        Dim observationsColumn As New DataGridViewTextBoxColumn
        With observationsColumn
            .HeaderText = "Observations"
            .Name = "observations"
            .DataPropertyName = "Observations"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            ' Fill makes this column take whatever width the other columns leave, never less than
            ' 130 pixels.
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .MinimumWidth = 130
        End With

        Dim localColumn As New DataGridViewTextBoxColumn
        With localColumn
            .HeaderText = "Localisation"
            .Name = "local"
            .DataPropertyName = "Localisation"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Width = 140
        End With

        Dim dateMesColumn As New DataGridViewTextBoxColumn
        With dateMesColumn

            .HeaderText = "Date"
            .Name = "date"
            .DataPropertyName = "Date"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            .Width = 90
            .ReadOnly = True
        End With

        Dim niveauColumn As New DataGridViewTextBoxColumn
        With niveauColumn
            .HeaderText = "Niveau"
            .Name = "niveau"
            .DataPropertyName = "niveau"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 90
        End With

        Dim udColumn As New DataGridViewTextBoxColumn
        With udColumn
            .Name = "numUd"
            .DataPropertyName = "numUd"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .HeaderText = "Ud"
            .Width = 40
            .ReadOnly = True
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
        End With

        ' An unbound image column: it has no DataPropertyName, so every cell shows the same image
        ' instead of table data. It is visible only in debug mode.
        Dim selectionColumn As New DataGridViewImageColumn
        With selectionColumn
            .HeaderText = ""
            .Name = "selection"
            .Width = 40
            .Image = My.Resources.v2_20_supp
            If ModeDebug Then
                .Visible = True
            Else
                .Visible = False
            End If
        End With

        Dim StatutColumn As New DataGridViewTextBoxColumn
        With StatutColumn
            .HeaderText = "Statut"
            .Name = "Statut"
            .DataPropertyName = "Statut"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Width = 130
        End With
        ' nomUdComplet and nomUd receive the composite keys built in numeroteMesuresDt; both are
        ' hidden unless ModeDebug is on.
        Dim nomUdCompletColumn As New DataGridViewTextBoxColumn
        With nomUdCompletColumn
            .HeaderText = "nomUdComplet"
            .Name = "nomUdComplet"
            .DataPropertyName = "nomUdComplet"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Width = 250
            If ModeDebug Then
                .Visible = True
            Else
                .Visible = False
            End If
        End With

        Dim nomUdColumn As New DataGridViewTextBoxColumn
        With nomUdColumn
            .HeaderText = "nomUd"
            .Name = "nomUd"
            .DataPropertyName = "nomUd"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Width = 250
            If ModeDebug Then
                .Visible = True
            Else
                .Visible = False
            End If
        End With

        ' Mes123 receives the rank of a measurement within its unit (1, 2, 3 ...), set by
        ' numeroteMesuresDt.
        Dim numMesUdColumn As New DataGridViewTextBoxColumn
        With numMesUdColumn
            .HeaderText = "Mes123"
            .Name = "Mes123"
            .DataPropertyName = "Mes123"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Width = 50
            If ModeDebug Then
                .Visible = True
            Else
                .Visible = False
            End If
        End With

        Dim udPosColumn As New DataGridViewTextBoxColumn
        With udPosColumn
            .HeaderText = "udPos"
            .Name = "udPos"
            .DataPropertyName = "udPos"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Width = 50
            If ModeDebug Then
                .Visible = True
            Else
                .Visible = False
            End If
        End With

        ' A second unbound image column; its cells carry the acquisition icon and a tooltip, and
        ' no data is bound to it.
        Dim acquisitionFenx As New DataGridViewImageColumn
        With acquisitionFenx
            .HeaderText = "FEnX"
            .Name = "acquireFenx"
            .Width = 40
            .ToolTipText = "Récupère la concentration en plomb et la précision depuis l'analyseur"
            .Image = My.Resources._20_acquisition
            .Visible = True
        End With

        ' OrdrePieceEtMesure is the key that numeroteMesuresDt builds and then uses to sort
        ' dvMesuresDT; it is hidden outside debug mode.
        Dim OrdrePieceEtMesureColumn As New DataGridViewTextBoxColumn
        With OrdrePieceEtMesureColumn
            .HeaderText = "OrdrePieceEtMesure"
            .Name = "OrdrePieceEtMesure"
            .DataPropertyName = "OrdrePieceEtMesure"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Width = 50
            If ModeDebug Then
                .Visible = True
            Else
                .Visible = False
            End If
        End With

        Dim OrdrePieceColumn As New DataGridViewTextBoxColumn
        With OrdrePieceColumn
            .HeaderText = "OrdrePiece"
            .Name = "OrdrePiece"
            .DataPropertyName = "OrdrePiece"
            .SortMode = DataGridViewColumnSortMode.Programmatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Width = 50
            If ModeDebug Then
                .Visible = True
            Else
                .Visible = False
            End If
        End With

        ' Columns appear in the order they are added here, and AllowUserToOrderColumns is off
        ' below, so this sequence fixes the on-screen order. To move a column, move its Add line.
        NewFrmUd.dgvMesuresDT.Columns.Add(selectionColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(MesColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(numMesColumn)

        NewFrmUd.dgvMesuresDT.Columns.Add(udColumn)

        NewFrmUd.dgvMesuresDT.Columns.Add(localColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(niveauColumn)

        NewFrmUd.dgvMesuresDT.Columns.Add(ZoneColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(ElementColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(SubstratColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(RevetementColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(acquisitionFenx)
        NewFrmUd.dgvMesuresDT.Columns.Add(teneurColumn)

        NewFrmUd.dgvMesuresDT.Columns.Add(EtatDegColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(DegColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(pctColumn)

        NewFrmUd.dgvMesuresDT.Columns.Add(PrecisionColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(OrigineColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(hauteurColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(StatutColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(observationsColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(dateMesColumn)

        NewFrmUd.dgvMesuresDT.Columns.Add(nomUdCompletColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(nomUdColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(numMesUdColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(udPosColumn)

        NewFrmUd.dgvMesuresDT.Columns.Add(OrdrePieceEtMesureColumn)
        NewFrmUd.dgvMesuresDT.Columns.Add(OrdrePieceColumn)

        With NewFrmUd.dgvMesuresDT
            .RowHeadersVisible = ModeDebug
            .DefaultCellStyle.BackColor = Color.LightYellow
            .AllowUserToResizeRows = False
            .AllowUserToOrderColumns = False
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            ' With EditProgrammatically, the user cannot enter edit mode by typing or clicking,
            ' whatever each column's ReadOnly says.
            .EditMode = DataGridViewEditMode.EditProgrammatically
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
            ' AutoGenerateColumns False keeps the grid from adding its own column for each
            ' DataTable field when a DataSource is set. Only the columns above are shown, and
            ' their indexes stay fixed across rebinding.
            .AutoGenerateColumns = False
            .MultiSelect = True
            .RowHeadersWidth = 25
            .ScrollBars = ScrollBars.Both

        End With

        ' These module-level fields hold references to three columns, looked up by the Name values
        ' set above. Renaming one of those columns means changing the string here too, or the
        ' lookup returns Nothing.
        ColOrderUd = NewFrmUd.dgvMesuresDT.Columns("nomUdComplet")
        ColOrderMes = NewFrmUd.dgvMesuresDT.Columns("num")
        ColOrderPieceEtMesure = NewFrmUd.dgvMesuresDT.Columns("OrdrePieceEtMesure")

        ' StyleMes3 gets its italic 10-point Arial font here, each time the grid's columns are
        ' built.
        StyleMes3.Font = New Font("Arial", 10, FontStyle.Italic)

    End Sub

    ''' <summary>
    ''' Rewrites the numbering of every row in tableMesuresDt in place, then rebinds the grid. Rows
    ''' are visited in table order, not in the sorted view's order, so unit grouping follows the
    ''' order the rows sit in the table. Returns at once when the table is empty.
    ''' </summary>
    Public Sub numeroteMesuresDt()
        If tableMesuresDt.Rows.Count = 0 Then Exit Sub
        Cursor.Current = Cursors.WaitCursor
        NewFrmUd.dgvMesuresDT.SuspendLayout()

        ' boucle1 counts all rows, calibration rows included, and is the denominator of the
        ' progress percentage.
        Dim boucle1 = tableMesuresDt.Rows.Count
        Dim ligne As Integer = 0 'compteur de ligne

        Dim numMes As Integer = 0
        ' numUd starts at 1 but is incremented before its first use. The first regular row's nomUd
        ' always contains ';' and so never equals the empty udComparaison, which means the first
        ' unit gets 0002.
        Dim numUd As Integer = 1

        ' Requires at least one selected cell. Its column index is kept so the selection can be
        ' put back on the same column after the grid is rebound.
        ' Mono's grid, unlike .NET's, selects no cell when a bound table gets its first rows, and
        ' drops the selection when rows are added to it.
        If NewFrmUd.dgvMesuresDT.SelectedCells.Count = 0 Then NewFrmUd.dgvMesuresDT.Rows(0).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible).Selected = True
        Dim indexColSelect = NewFrmUd.dgvMesuresDT.SelectedCells(0).OwningColumn.Index

        ' Unbinding keeps the grid from reacting to each cell change in the loops below; the grid
        ' is bound again, to dvMesuresDT, once numbering is done.
        NewFrmUd.dgvMesuresDT.DataSource = Nothing

        ' dvVerifEtalon is a live view of the calibration rows only (localisation starting with
        ' Verif Etal), so it sees the numMes values the first loop writes into those rows.
        Dim dvVerifEtalon As New DataView(tableMesuresDt)
        dvVerifEtalon.RowFilter = "localisation like 'Verif Etal*'"
#Region "Debug"
        If ModeDebug Then
            Dim vueDt As DataView = New DataView(tableMesuresDt)
            vueDt.Sort = "OrdrePieceEtMesure ASC"
            Dim dt As New DataTable

            dt = vueDt.ToTable
            dt.TableName = "temp"
            ' In debug mode only, a sorted copy of the table, taken before any renumbering, is
            ' written as XML to the folder of ExObj.ActiveWorkbook.
            dt.WriteXml(ExObj.ActiveWorkbook.Path & "\" & "tempDVMesuresDT" & ".xml")
        End If
#End Region

        Dim numereoMesureUd As Integer = 1
        Dim udComparaison As String = String.Empty
        With accueil
            .statusText.Text = "Renumérotation ..."
            .StatusStrip1.Refresh()

        End With


        ' The first pass numbers only the calibration rows. Each Verif Etal DEBUT row takes the
        ' next number from 1 in table order, and a Verif Etal FIN row takes valMaxNumMesures() + 1
        ' at the moment it is reached. Other rows are left unchanged here.
        numMes = 0
        For Each ligneDt As DataRow In tableMesuresDt.Rows
            If ligneDt.Item("localisation").ToString = "Verif Etal DEBUT" Then
                numMes += 1
                ligneDt.Item("num") = numMes
                ligneDt.Item("numMes") = ligneDt.Item("num")
            ElseIf ligneDt.Item("localisation").ToString = "Verif Etal FIN" Then
                ligneDt.Item("num") = valMaxNumMesures() + 1
                ligneDt.Item("numMes") = ligneDt.Item("num")
            End If
        Next


        ' Regular numbering continues after the DEBUT rows: with two DEBUT rows numbered 1 and 2,
        ' the first regular row starts at 3.
        numMes = numMes + 1
        Dim sb As StringBuilder

        For Each ligneDt As DataRow In tableMesuresDt.Rows
#Region "Boucle"
            ligne += 1

            ' CInt rounds to the nearest integer, with ties going to even, so row 2 of 3 shows 67
            ' %.
            accueil.statusText.Text = "Renumérotation (" & CInt((ligne * 100) / boucle1) & " %" & ")"
            accueil.StatusStrip1.Refresh()

            With ligneDt

                ' Calibration rows are skipped, so they keep the numbers set in the first pass and
                ' leave udComparaison unchanged. A calibration row between two rows of the same
                ' unit therefore does not split that unit.
                If Not .Item("localisation").ToString.Contains("Verif Etal") Then

                    sb = New StringBuilder
                    ' nomUdComplet and nomUd join the same fields with ';'. nomUdComplet also
                    ' includes the row's numUd, taken before this pass rewrites it; nomUd leaves
                    ' it out, so the rows of one unit compare equal whatever their unit number.
                    .Item("nomudcomplet") = sb.Append(.Item("niveau").ToString).Append(";").Append(.Item("Localisation").ToString).Append(";").Append(.Item("zone").ToString).Append(";").Append(.Item("numUd").ToString).Append(";").Append(.Item("élément").ToString).Append(";").Append(.Item("substrat").ToString).Append(";").Append(.Item("revêtement").ToString).ToString
                    sb = New StringBuilder
                    .Item("nomud") = sb.Append(.Item("niveau").ToString).Append(";").Append(.Item("Localisation").ToString).Append(";").Append(.Item("zone").ToString).Append(";").Append(.Item("élément").ToString).Append(";").Append(.Item("substrat").ToString).Append(";").Append(.Item("revêtement").ToString).ToString

                    sb = New StringBuilder
                    ' The key is built before numMes and numUd are reassigned below, so it uses
                    ' the row's previous numUd and the numMes value before any calibration skip.
                    ' Both numbers are padded to four digits so that string order matches numeric
                    ' order: 1-0002-0009 sorts before 1-0002-0010. OrdrePiece is not padded.
                    ligneDt.Item("OrdrePieceEtMesure") = sb.Append(ligneDt.Item("OrdrePiece").ToString).Append("-").Append(CInt(ligneDt.Item("numUd")).ToString("0000")).Append("-").Append(numMes.ToString("0000")).ToString

                    ' If a calibration row already holds the current number, that number is
                    ' skipped once and the search stops. Example: with DEBUT rows at 1 and 2 and a
                    ' FIN row at 5, the regular rows get 3, 4, then 6.
                    For Each drMes As DataRowView In dvVerifEtalon

                        If CInt(drMes.Item("numMes")) = numMes Then
                            numMes += 1
                            Exit For

                        End If
                    Next

                    ligneDt.Item("numMes") = numMes
                    ligneDt.Item("num") = numMes
                    numMes = numMes + 1

                    ' Consecutive rows with the same nomUd form one unit: they share numUd and
                    ' take mes123 values 1, 2, 3 .... A new nomUd resets mes123 to 1 and moves to
                    ' the next unit number. Example: nomUd A, A, B gives numUd 0002, 0002, 0003
                    ' and mes123 1, 2, 1, while A, B, A gives three units.
                    If .Item("nomUd").ToString = udComparaison Then
                        numereoMesureUd = numereoMesureUd + 1
                        .Item("mes123") = numereoMesureUd
                        .Item("numUd") = numUd.ToString("0000")
                    Else
                        numereoMesureUd = 1
                        numUd += 1

                        .Item("mes123") = numereoMesureUd
                        .Item("numUd") = numUd.ToString("0000")

                    End If
                    udComparaison = .Item("nomUd").ToString

                End If

            End With
#End Region
        Next


        ' The view is sorted by the new string key before rebinding, so rows are displayed in
        ' OrdrePieceEtMesure order.
        dvMesuresDT.Sort = "OrdrePieceEtMesure ASC"
        NewFrmUd.dgvMesuresDT.DataSource = dvMesuresDT

        dvVerifEtalon = Nothing

        ' The selection is put back on the current row at the column index saved before unbinding.
        ' This works because the grid keeps the same column set, which AutoGenerateColumns False
        ' in creeDgvMesuresDt provides.
        NewFrmUd.dgvMesuresDT.ClearSelection()
        NewFrmUd.dgvMesuresDT.CurrentRow.Cells(indexColSelect).Selected = True

        NewFrmUd.dgvMesuresDT.ResumeLayout()

        Cursor.Current = Cursors.Default
        accueil.statusText.Text = ""

    End Sub

    ''' <summary>
    ''' Replaces any frmMesures instance with a new one. The old NewFrmMesures is closed first, and
    ''' any exception from that is ignored, for example when none was created yet and the field is
    ''' Nothing.
    ''' </summary>
    Public Sub creeFormMesures(AvantTRX As Boolean, Optional mesDirectes As Boolean = False)

        Try
            NewFrmMesures.Close()

        Catch ex As Exception

        End Try

        NewFrmMesures = New frmMesures

        NewFrmMesures.CheckBoxavantTrx.Checked = AvantTRX

        ' With mesDirectes, the label shows the localized resource string id023; otherwise it is
        ' blank.
        If mesDirectes Then
            NewFrmMesures.mesuresDirectesLabel.Text = Resources.GetString("id023").ToString

        Else
            NewFrmMesures.mesuresDirectesLabel.Text = ""
        End If

        NewFrmMesures.MdiParent = accueil
        NewFrmMesures.Show()
        NewFrmMesures.SuspendLayout()
        ' This is the same Minimized-then-Maximized sequence as in creeFormUds, so the maximize
        ' takes effect.
        NewFrmMesures.WindowState = FormWindowState.Minimized
        NewFrmMesures.WindowState = FormWindowState.Maximized

    End Sub

    ''' <summary>
    ''' Deletes a saved folder after the user answers Yes. Its ListView entry is removed first, then
    ''' the .xml and .fex files of the same name under ChemDossiers are sent to the Recycle Bin.
    ''' </summary>
    Public Sub SuprimeUnDossier(ByVal itemDossier As ListViewItem)

        Dim reponse As DialogResult

        ' The prompt joins two localized resource strings, the first formatted with the item's
        ' text, under the caption NomApp.
        reponse = MessageBox.Show(String.Format(Resources.GetString("id098").ToString, itemDossier.Text) & vbCrLf &
                                  Resources.GetString("id099").ToString, NomApp, MessageBoxButtons.YesNo)

        If reponse = DialogResult.No Then Exit Sub

        With frmListeDossiersMesures.lvDossiers
            ' Removal uses the item's Index within lvDossiers of frmListeDossiersMesures, so
            ' itemDossier must come from that list. Its Text stays readable afterwards and names
            ' the files deleted below.
            .Items(itemDossier.Index).Remove()
        End With

        ' Each delete sits in its own Try, so a failure on the .xml file does not stop the .fex
        ' delete. Errors are ignored here, and OnlyErrorDialogs lets the file system show its own
        ' error dialog. The list entry stays removed even when a file cannot be deleted.
        Try
            FileIO.FileSystem.DeleteFile(ChemDossiers & "\" & itemDossier.Text & ".xml", Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
        Catch ex As Exception
        End Try

        Try
            FileIO.FileSystem.DeleteFile(ChemDossiers & "\" & itemDossier.Text & ".fex", Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
        Catch ex As Exception
        End Try

    End Sub

End Module
