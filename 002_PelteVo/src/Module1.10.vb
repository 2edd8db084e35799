' Creates the columns of the measurement grid (NewFrmMesures.dgvMesures) and the diagnostic-unit
' grid (NewFrmUd.dgvUds), then handles confirmed deletion of selected rows from those grids and
' from NewFrmUd.dgvMesuresDT. The two builders add their columns in a fixed order and then set
' each grid's look and editing behaviour. Settings read from FichiniPelteVo through IniFile.GetCle
' decide which optional columns are visible. The three deletion routines each ask the same id151
' question, remove rows only on Yes, and then rewrite a row-count label on the form.
Partial Module Module1

    ''' <summary>
    ''' Appends 25 columns to NewFrmMesures.dgvMesures. Nothing here clears existing columns, so
    ''' calling it twice on the same grid adds a second set. When avantTRX is True, the état,
    ''' dégradation and résultat columns are created hidden.
    ''' </summary>
    Public Sub creeDgvMesures(Optional ByVal avantTRX As Boolean = False)
        Dim importUneLigneParSpectre As Boolean
        Dim imporTationSpectres As String = IniFile.GetCle(FichiniPelteVo, "configuration", "importation spectres", "NON", "")
        importUneLigneParSpectre = imporTationSpectres = "OUI"

        Dim affichageRaieK As Boolean
        ' Only a stored value equal to "True" makes the RaieL and RaieK columns visible. The key's
        ' default is "False", so a missing key keeps them hidden.
        Dim affichageRaiel As String = IniFile.GetCle(FichiniPelteVo, "configuration", "affichage L et K", "False", "")
        affichageRaieK = affichageRaiel = "True"

        ' num does not set SortMode, so it keeps the text column default and stays sortable by
        ' header click. Most other columns here are set to NotSortable.
        Dim ImpZn As New DataGridViewTextBoxColumn With {.Name = "num", .DataPropertyName = "num", .HeaderText = "N°", .Width = 45, .ReadOnly = True}
        ImpZn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

        Dim ImpZo As New DataGridViewTextBoxColumn With {.HeaderText = Resources.GetString("id140").ToString, .Name = "zone", .DataPropertyName = "zone", .SortMode = DataGridViewColumnSortMode.NotSortable,
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .Width = 40}

        ' élément is the only Fill column in this grid, so it takes whatever width the fixed-width
        ' columns leave. MinimumWidth 140 stops it from shrinking below that.
        Dim ImpEl As New DataGridViewTextBoxColumn With {.HeaderText = Resources.GetString("id141").ToString, .Name = "élément", .DataPropertyName = "élément", .MinimumWidth = 140,
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill, .SortMode = DataGridViewColumnSortMode.NotSortable, .Width = 300}
        Dim ImpS As New DataGridViewTextBoxColumn With {.HeaderText = Resources.GetString("id142").ToString, .Name = "substrat", .DataPropertyName = "substrat", .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .SortMode = DataGridViewColumnSortMode.NotSortable, .Width = 120}
        ' Name and DataPropertyName differ here ("revetement" against "Revêtement"), as they do
        ' for état against "Etat". Binding matches the data field through DataPropertyName, but
        ' looking up the column by name must use the unaccented Name.
        Dim ImpR As New DataGridViewTextBoxColumn With {.HeaderText = Resources.GetString("id143").ToString, .Name = "revetement", .DataPropertyName = "Revêtement", .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .SortMode = DataGridViewColumnSortMode.NotSortable, .Width = 120, .ReadOnly = False}
        Dim ImpStat As New DataGridViewTextBoxColumn With {.HeaderText = Resources.GetString("id144").ToString, .Name = "état", .DataPropertyName = "Etat", .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .SortMode = DataGridViewColumnSortMode.NotSortable, .Width = 100, .Visible = Not avantTRX}

        Dim deg As New DataGridViewTextBoxColumn With {.HeaderText = Resources.GetString("id145").ToString, .Name = "dégradation", .DataPropertyName = "dégradation", .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .SortMode = DataGridViewColumnSortMode.NotSortable, .Width = 120, .Visible = Not avantTRX}
        ' pctDeg is bound, so it carries data, but it is never made visible in this method.
        Dim pctdeg As New DataGridViewTextBoxColumn With {.HeaderText = Resources.GetString("id129").ToString, .Name = "pctDeg", .DataPropertyName = "pctDeg", .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .SortMode = DataGridViewColumnSortMode.NotSortable, .Width = 40, .Visible = False}

        ' This image column has no DataPropertyName and no default image, so binding never fills
        ' it. Its cell images have to be assigned per cell.
        Dim ImpRes As New DataGridViewImageColumn With {.HeaderText = Resources.GetString("id146").ToString, .Name = "résultat", .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader, .SortMode = DataGridViewColumnSortMode.NotSortable, .Image = Nothing, .Visible = Not avantTRX}
        ' With AllCells sizing, the column width follows its widest cell, header included, rather
        ' than staying at a fixed width.
        Dim ImpTen As New DataGridViewTextBoxColumn With {.HeaderText = Resources.GetString("id147").ToString, .Name = "teneur", .DataPropertyName = "Teneur", .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells}
        With ImpTen
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .Width = 60
            .ReadOnly = True
        End With
        Dim ImpOrig As New DataGridViewTextBoxColumn With {.HeaderText = Resources.GetString("id135").ToString, .Name = "origine", .DataPropertyName = "Origine", .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .SortMode = DataGridViewColumnSortMode.NotSortable, .Width = 80, .Visible = False}
        Dim ImpPrec As New DataGridViewTextBoxColumn With {.HeaderText = Resources.GetString("id027").ToString, .Name = "précision", .DataPropertyName = "Précision", .AutoSizeMode = DataGridViewAutoSizeColumnMode.None}
        With ImpPrec
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .Width = 70
            .ReadOnly = True
        End With
        Dim ImpH As New DataGridViewTextBoxColumn With {.HeaderText = Resources.GetString("id149").ToString, .Name = "hauteur", .DataPropertyName = "Hauteur", .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .SortMode = DataGridViewColumnSortMode.NotSortable, .Width = 70}
        Dim ImpObs As New DataGridViewTextBoxColumn With {.HeaderText = Resources.GetString("id042").ToString, .Name = "observations", .DataPropertyName = "Observations", .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .SortMode = DataGridViewColumnSortMode.NotSortable, .Width = 110}
        Dim ImpLoc As New DataGridViewTextBoxColumn With {.HeaderText = Resources.GetString("id087").ToString, .Name = "local", .DataPropertyName = "Localisation", .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .SortMode = DataGridViewColumnSortMode.NotSortable, .Width = 120}
        Dim ImDat As New DataGridViewTextBoxColumn With {.HeaderText = Resources.GetString("id150").ToString, .Name = "date", .DataPropertyName = "Date", .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells, .SortMode = DataGridViewColumnSortMode.NotSortable, .Width = 180, .ReadOnly = True}
        ' niveau has no DataPropertyName, so it stays empty after binding unless its cells are
        ' written directly.
        Dim ImNiv As New DataGridViewTextBoxColumn With {.HeaderText = Resources.GetString("id139").ToString, .Name = "niveau", .Visible = True, .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .SortMode = DataGridViewColumnSortMode.NotSortable, .Width = 80}

        Dim ImpUd As New DataGridViewTextBoxColumn With {.Name = "numUd", .DataPropertyName = "numUd", .HeaderText = Resources.GetString("id138").ToString, .Width = 35, .ReadOnly = True}
        ImpUd.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
        ImpUd.SortMode = DataGridViewColumnSortMode.NotSortable

        ' Every row shows the same v2_20_supp image in this first column, whatever the data.
        Dim ImpSel As New DataGridViewImageColumn With {.HeaderText = "", .Name = "selection", .Width = 40, .Image = My.Resources.v2_20_supp, .SortMode = DataGridViewColumnSortMode.NotSortable}
        ' The spectre, Evchannel, Offset and livetime columns have no DataPropertyName, so they
        ' are unbound. All except livetime are hidden.
        Dim ImpSpectre As New DataGridViewTextBoxColumn With {.HeaderText = Resources.GetString("id157").ToString, .Name = "spectre", .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .SortMode = DataGridViewColumnSortMode.NotSortable, .Width = 80, .Visible = False, .ReadOnly = True}

        Dim ImpEvChannel As New DataGridViewTextBoxColumn With {.HeaderText = "EvChannel", .Name = "Evchannel", .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .Width = 80, .Visible = False, .ReadOnly = True}
        Dim ImpOffset As New DataGridViewTextBoxColumn With {.HeaderText = "Offset", .Name = "Offset", .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .Width = 80, .Visible = False, .ReadOnly = True}
        Dim ImpLivetime As New DataGridViewTextBoxColumn With {.HeaderText = "Durée", .Name = "livetime", .ToolTipText = "Durée de la mesure", .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .Width = 80, .Visible = True, .ReadOnly = True}
        Dim ImpLconc As New DataGridViewTextBoxColumn With {.HeaderText = "RaieL", .Name = "RaieL", .ToolTipText = "Concentration Raie L", .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .Width = 80, .Visible = affichageRaieK, .ReadOnly = True}
        Dim ImpKconc As New DataGridViewTextBoxColumn With {.HeaderText = "RaieK", .Name = "RaieK", .ToolTipText = "Concentration Raie K", .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .Width = 80, .Visible = affichageRaieK, .ReadOnly = True}

        With NewFrmMesures.dgvMesures
            .AllowUserToAddRows = False ' avant les colonnes : Mono ne dimensionne pas une colonne AllCells sur la ligne d'ajout
            .Columns.Add(ImpSel)       '0
            .Columns.Add(ImpZn)        '1
            .Columns.Add(ImpUd)        '2 numUd
            .Columns.Add(ImpLoc)       '3 local
            .Columns.Add(ImNiv)        '4 niveau
            .Columns.Add(ImpZo)        '5 zone
            .Columns.Add(ImpEl)        '6 élément
            .Columns.Add(ImpS)         '7 substrat
            .Columns.Add(ImpR)         '8 revetement
            .Columns.Add(ImpStat)      '9 état = avant / après TRX
            .Columns.Add(deg)          '10 dégradation
            .Columns.Add(pctdeg)       '11 pct dégradé
            .Columns.Add(ImpRes)       '12 résultat
            .Columns.Add(ImpTen)       '13 teneur
            .Columns.Add(ImpPrec)      '14 précision
            .Columns.Add(ImpOrig)      '15 origine d'où vient la mesure
            .Columns.Add(ImpH)         '16 hauteur
            .Columns.Add(ImpObs)       '17 observations
            .Columns.Add(ImDat)        '18 date
            ' Indexes continue from 19: spectre 19, Evchannel 20, Offset 21, livetime 22, RaieL
            ' 23, RaieK 24.
            .Columns.Add(ImpSpectre)
            .Columns.Add(ImpEvChannel)
            .Columns.Add(ImpOffset)
            .Columns.Add(ImpLivetime)
            .Columns.Add(ImpLconc)
            .Columns.Add(ImpKconc)

            ' These grid settings are applied after all columns exist. With AutoGenerateColumns
            ' False, binding a data source fills only the declared columns, matched by
            ' DataPropertyName, instead of adding one column per field.
            With NewFrmMesures.dgvMesures
                .RowHeadersVisible = True
                .DefaultCellStyle.BackColor = Color.NavajoWhite
                .AlternatingRowsDefaultCellStyle.BackColor = Color.LightYellow
                .AllowUserToResizeRows = False
                .AllowUserToOrderColumns = True
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                ' With EditOnF2, a cell that is not ReadOnly enters edit mode only on F2, not on
                ' focus as in the diagnostic-unit grid.
                .EditMode = DataGridViewEditMode.EditOnF2
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
                .AutoGenerateColumns = False
                .MultiSelect = True
                .RowHeadersWidth = 25
                .RowHeadersVisible = True
                .ScrollBars = ScrollBars.Both


            End With
        End With
    End Sub
    ''' <summary>
    ''' Appends 15 columns to NewFrmUd.dgvUds: a hidden checkbox, then icon/text pairs for local,
    ''' element, substrate and coating, with Zone placed after the element text. These are followed
    ''' by the analyser-acquisition icon and the teneur, précision, statut and observations columns.
    ''' Only Zone and substrat have a DataPropertyName. Nothing here clears existing columns.
    ''' </summary>
    Public Sub creeDgvUds()

        ' CBool accepts "True" or "False" in any letter case, or a numeric string. Any other
        ' stored text throws InvalidCastException and stops the grid setup before any column is
        ' added.
        Dim UnSeulLocalParUD = CBool(IniFile.GetCle(FichiniPelteVo, "configuration", "saisie teneur dans Ud", "FALSE", ""))
        Dim ComptDeColon As Integer = 0
        ' sel is a hidden checkbox column that sits at index 0.
        Dim chk = New DataGridViewCheckBoxColumn With {.Name = "sel", .HeaderText = "", .Width = 30, .Visible = False}
        NewFrmUd.dgvUds.Columns.Add(chk)
        chk = Nothing
        Dim img = New DataGridViewImageColumn
        ComptDeColon += 1
        With img
            .HeaderText = ""
            .Name = "ImageLocal"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 40
        End With
        NewFrmUd.dgvUds.Columns.Add(img)
        img = Nothing

        Dim cole = New DataGridViewTextBoxColumn
        ComptDeColon += 1
        With cole
            .HeaderText = Resources.GetString("id148").ToString
            .Name = "Local"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 200
        End With
        NewFrmUd.dgvUds.Columns.Add(cole)
        cole = Nothing

        img = New DataGridViewImageColumn
        ComptDeColon += 1
        With img
            .HeaderText = ""
            .Name = "ImageElt"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 40
        End With
        NewFrmUd.dgvUds.Columns.Add(img)
        img = Nothing

        cole = New DataGridViewTextBoxColumn
        ComptDeColon += 1
        With cole
            .HeaderText = Resources.GetString("id141").ToString
            .Name = "UniteDiag"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 200
        End With
        NewFrmUd.dgvUds.Columns.Add(cole)
        cole = Nothing

        cole = New DataGridViewTextBoxColumn
        ComptDeColon += 1
        With cole
            .HeaderText = Resources.GetString("id140").ToString
            .Name = "Zone"
            ' Zone and substrat are the only columns in this grid that binding can fill. All
            ' others stay empty unless written per cell.
            .DataPropertyName = "Zone"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 40
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End With
        NewFrmUd.dgvUds.Columns.Add(cole)
        cole = Nothing

        img = New DataGridViewImageColumn
        ComptDeColon += 1
        With img
            .HeaderText = ""
            .Name = "ImageSub"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 40
        End With
        NewFrmUd.dgvUds.Columns.Add(img)
        img = Nothing

        cole = New DataGridViewTextBoxColumn
        ComptDeColon += 1
        With cole
            .HeaderText = Resources.GetString("id142").ToString
            .Name = "substrat"
            .DataPropertyName = "substrat"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 120
        End With
        NewFrmUd.dgvUds.Columns.Add(cole)
        cole = Nothing

        img = New DataGridViewImageColumn
        ComptDeColon += 1
        With img
            .HeaderText = ""
            .Name = "ImageRvt"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 40
        End With
        NewFrmUd.dgvUds.Columns.Add(img)
        img = Nothing

        cole = New DataGridViewTextBoxColumn
        ComptDeColon += 1
        With cole
            .HeaderText = Resources.GetString("id143").ToString
            .Name = "revetement"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 120
        End With
        NewFrmUd.dgvUds.Columns.Add(cole)
        cole = Nothing

        'données eXport Udiag
        img = New DataGridViewImageColumn
        ' acquireFenx shows the _20_acquisition icon in every row. Its tooltip describes it as
        ' fetching lead concentration and precision from the analyser.
        With img
            .HeaderText = "FEnX"
            .Name = "acquireFenx"
            .Width = 40
            .ToolTipText = "Récupère la concentration en plomb et la précision depuis l'analyseur"
            .Image = My.Resources._20_acquisition
            .Visible = True
        End With
        NewFrmUd.dgvUds.Columns.Add(img)
        img = Nothing

        cole = New DataGridViewTextBoxColumn
        ComptDeColon += 1
        With cole
            .HeaderText = "Pb (mg/cm)²"
            .Name = "teneur"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 80
            ' teneur and précision are shown only when the "saisie teneur dans Ud" setting is
            ' true. The loop below leaves these two as the only columns that are not read-only.
            .Visible = UnSeulLocalParUD
        End With
        NewFrmUd.dgvUds.Columns.Add(cole)
        cole = Nothing

        cole = New DataGridViewTextBoxColumn
        ComptDeColon += 1
        With cole
            .HeaderText = "Précision (mg/cm²)"
            .Name = "précision"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 80
            .Visible = UnSeulLocalParUD
        End With
        NewFrmUd.dgvUds.Columns.Add(cole)
        cole = Nothing

        cole = New DataGridViewTextBoxColumn
        ComptDeColon += 1
        With cole
            .HeaderText = Resources.GetString("id053").ToString
            .Name = "statut"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 120
            .ReadOnly = True
        End With
        NewFrmUd.dgvUds.Columns.Add(cole)
        cole = Nothing

        cole = New DataGridViewTextBoxColumn
        ComptDeColon += 1
        With cole
            .HeaderText = Resources.GetString("id042").ToString
            .Name = "observations"
            ' observations is the Fill column here, taking the remaining width.
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .Width = 200
        End With
        NewFrmUd.dgvUds.Columns.Add(cole)
        cole = Nothing

        cole = New DataGridViewTextBoxColumn
        ComptDeColon += 1
        With cole
            .HeaderText = "Mes1"
            .Name = "mes1"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 45
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With
        cole = Nothing

        cole = New DataGridViewTextBoxColumn
        ComptDeColon += 1
        With cole
            .HeaderText = "Mes2"
            .Name = "mes2"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 45
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With
        cole = Nothing

        cole = New DataGridViewTextBoxColumn
        ComptDeColon += 1
        With cole
            .HeaderText = "Mes3"
            .Name = "mes3"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = 45
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With
        cole = Nothing

        With NewFrmUd.dgvUds
            .RowHeadersVisible = False
            .DefaultCellStyle.BackColor = Color.NavajoWhite
            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightYellow
            .AllowUserToResizeRows = False
            .AllowUserToOrderColumns = True
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            ' EditOnEnter starts editing as soon as an editable cell gets focus, so typing in
            ' teneur or précision needs no extra key.
            .EditMode = DataGridViewEditMode.EditOnEnter
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
            .AutoGenerateColumns = False
            .MultiSelect = True
            .RowHeadersWidth = 25
            ' This loop runs after every column has been added, so it covers all of them,
            ' including the hidden sel checkbox. A column added after this method would keep its
            ' own ReadOnly setting.
            For Each col As DataGridViewColumn In NewFrmUd.dgvUds.Columns
                With col
                    If col.Name <> "teneur" AndAlso col.Name <> "précision" Then
                        col.ReadOnly = True
                    End If
                End With

            Next

        End With

    End Sub

    ''' <summary>
    ''' Removes the selected rows of dgvUds only if the user answers Yes to the id151 question. The
    ''' loop removes each selected cell's row by its RowIndex, then refreshes the count label.
    ''' </summary>
    Public Sub suprimeLignesDgvUd()
        If MessageBox.Show(Resources.GetString("id151").ToString, NomApp, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            For Each C As DataGridViewCell In NewFrmUd.dgvUds.SelectedCells
                ' Cells with a negative RowIndex are skipped, so only data rows are passed to
                ' RemoveAt.
                If C.RowIndex >= 0 Then

                    NewFrmUd.dgvUds.Rows.RemoveAt(C.RowIndex)
                End If
            Next
            ' The label becomes the row count, a space and the id106 text, for example "3 "
            ' followed by that text. No plural handling is applied here.
            NewFrmUd.nbUds.Text = NewFrmUd.dgvUds.Rows.Count & " " & Resources.GetString("id106").ToString
        End If
    End Sub

    ''' <summary>
    ''' Same confirmation and removal as suprimeLignesDgvUd, but on NewFrmMesures.dgvMesures and
    ''' inside a Try. An exception shows its message and ends the loop; rows already removed stay
    ''' removed and the label is still refreshed.
    ''' </summary>
    Public Sub suprimeLignesDgvMesures()
        If MessageBox.Show(Resources.GetString("id151").ToString, NomApp, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Try
                For Each C As DataGridViewCell In NewFrmMesures.dgvMesures.SelectedCells
                    If C.RowIndex >= 0 Then

                        NewFrmMesures.dgvMesures.Rows.RemoveAt(C.RowIndex)
                    End If
                Next
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
            Dim s As String = ""
            ' The plural "s" is added only for more than one row: 0 or 1 rows give no "s", and 2
            ' rows give "s".
            If NewFrmMesures.dgvMesures.Rows.Count > 1 Then
                s = "s"
            End If
            NewFrmMesures.nbMesures.Text = NewFrmMesures.dgvMesures.Rows.Count & " " & Resources.GetString("id022").ToString & s

        End If
    End Sub

    ''' <summary>
    ''' Deletes the data rows behind the selected rows of NewFrmUd.dgvMesuresDT, rather than the
    ''' grid rows themselves. Each selected row's DataBoundItem is cast to DataRowView, so a row not
    ''' bound to a DataRowView throws inside the Try, and its message is shown. Rows deleted before
    ''' the failure stay deleted.
    ''' </summary>
    Public Sub suprimeLignesDgvMesuresDt()
        If MessageBox.Show(Resources.GetString("id151").ToString, NomApp, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Try
                ' Les lignes sont relevées avant la première suppression : une ligne supprimée n'a plus de DataBoundItem.
                For Each ligne As DataRowView In lignesSelectionnees(NewFrmUd.dgvMesuresDT).Select(Function(l) CType(l.DataBoundItem, DataRowView)).ToList
                    ' DataRowView.Delete marks the underlying DataRow as deleted, and the DataView
                    ' stops showing it, which is how the grid row disappears.
                    ligne.Delete()
                Next
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
            Dim s As String = ""
            ' When no rows remain, afficheUniquementMesuresDuLocal is called with "tout", and the
            ' count label is not written in this branch.
            If NewFrmUd.dgvMesuresDT.Rows.Count = 0 Then
                afficheUniquementMesuresDuLocal("tout")
            ElseIf NewFrmUd.dgvMesuresDT.Rows.Count >= 1 Then
                If NewFrmUd.dgvMesuresDT.Rows.Count > 1 Then s = "s"
                NewFrmUd.nbUds.Text = NewFrmUd.dgvMesuresDT.Rows.Count & " mesure" & s
            End If
        End If
    End Sub

End Module
