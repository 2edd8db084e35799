' Builds the dgvUds grid rows for one room from the element checkboxes on the form: walls, doors
' and door frames, window sashes and window frames, shutters, a ceiling and a plinth. Each block
' looks up its thumbnail file names in the unit XML database through renvoiImageAssocie and loads
' and resizes those images. It then fills one DataGridViewRow per element, in the grid's column
' order, and either appends it or inserts it at the current row. When CheckBox4 is checked, the
' chosen coating and substrate are also written to the Excel sheet "P_" plus the location, at
' fixed offsets from the named range infos_revetements. The blocks share the posX wall letter
' base, the PosPortes position array, the row colour brush and the infosEntree/dateNmPorte pair,
' so the order of the blocks matters.
Imports System.Xml
Imports Microsoft.Office.Interop
Imports renmeNix
Imports oneDriveConvert

Partial Public Class RoomElementsForm
    Inherits Form

    ''' <summary>
    ''' Adds the rows described by the form's current inputs to dgvUds, block by block, in a fixed
    ''' order: walls, doors (with door frames), windows (with window frames), shutters, ceiling,
    ''' plinth. Within the door and window loops, the frame rows for an index follow that index's
    ''' door or window rows. No value is returned; the grid, the row-count label and, optionally,
    ''' the Excel sheet are the outputs.
    ''' </summary>
    Private Sub ajouteAuDgvUd()
        ' Holds the count of the block being processed. It is reassigned for doors, then windows,
        ' then shutters, and a value above 1 is what switches the element names to numbered form.
        Dim nbPorte As Integer = 0
        Dim nomPorte As String
        ' infosEntree and dateNmPorte are shared by the wall, door, window, shutter, ceiling and
        ' plinth blocks. Each of those blocks clears them before testing its own NM checkbox, so a
        ' flag from an earlier block never leaks into a later one; the frame sub-blocks use their
        ' own local pairs instead.
        Dim infosEntree As String = String.Empty
        Dim ligneIndex As Integer
        Dim brosse As SolidBrush
        Dim dateNmPorte As String = String.Empty

        ' The location is mandatory: it names the Excel sheet and fills the location column of
        ' every row, so an empty value stops the method before anything is built.
        If listeLocalisations.Text = "" Then
            MessageBox.Show(Resources.GetString("id073").ToString, NomApp, MessageBoxButtons.OK)
            ErrorProvider1.SetError(listeLocalisations, Resources.GetString("id074").ToString)
            ' Jumps straight to the end label, so the wait cursor is never set and no brush exists
            ' yet that would need disposing.
            GoTo finAjout
        End If
        ' Leaves without a message when no starting wall is given; the Asc call below needs at
        ' least one character, and Asc on an empty string raises an exception.
        If murDepart.Text = "" Then Exit Sub

        Cursor.Current = Cursors.WaitCursor

        '  description niveau et numerotation de l'unite
        Dim descriptionNiveau As String = ""
        ' The level label is prefixed to the location with a ";" separator, e.g. level "RDC" and
        ' location "Cuisine" give "RDC;Cuisine". With a blank level, only the location remains.
        descriptionNiveau = listeNiveaux.Text.Trim

        If descriptionNiveau <> "" Then
            descriptionNiveau &= ";"
        End If

        ' bd des unites
        Dim xmlDocUnite As XmlDocument
        ' The unit database document is loaded once and passed to every renvoiImageAssocie call
        ' below, for all element types.
        xmlDocUnite = New XmlDocument

        ' mémorisation de la position en x du point 1 (départ automatique des éléments sur le mur)
        Dim posX As Integer
        ' Only the first character of the starting wall is used; its character code is the base
        ' for lettering walls and default opening positions; an empty murDepart stopped the method
        ' earlier.
        posX = Asc(murDepart.Text.ToString)

        ' determination de la couleur de la ligne des elemments
        Dim valabc As Boolean = traiterOuvertureAvecLesMurs.Checked
        ' The brush only serves as a colour holder. With the FEnX analyser the four text columns
        ' get RGB(30,107,176), and with any other analyser they get white.
        Select Case CurrentAnalyseur
            Case typeAnalyseur.FEnX
                brosse = New SolidBrush(Color.FromArgb(30, 107, 176))
            Case Else
                brosse = New SolidBrush(Color.White)
        End Select

        Try
            ' If the unit database cannot be read, the user is told which file failed and the
            ' method exits before touching the grid. The brush is disposed here because the normal
            ' disposal at the end is never reached.
            xmlDocUnite.Load(FileXmlDataBaseUnit)
        Catch ex As Exception
            MessageBox.Show(Resources.GetString("id080").ToString & "  " & FileXmlDataBaseUnit, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            brosse.Dispose()
            Exit Sub
        End Try

        '---
        '--- lecture infos dans feuille 'prj'
        '---

        Dim leclasseur As Excel.Worksheet
        leclasseur = Nothing

        Dim ActivSheet As String

        ' The target worksheet is named from the location, e.g. location "Cuisine" gives sheet
        ' "P_Cuisine".
        ActivSheet = "P_" & listeLocalisations.Text

        Dim rowInfosPrj As Integer = 0
        Dim colInfosPrj As Integer = 0

        Dim localxmlImage As String = ""
        Dim elementXmlImage As String = ""
        Dim substratxmlImage As String = ""
        Dim revetementXmlImage As String = ""
        Dim rvt As String = ""

        Try
            ' A missing sheet or a missing infos_revetements name is swallowed here, leaving
            ' leclasseur Nothing or the offsets at 0. Every later sheet write sits in its own Try,
            ' so that case only skips the writes and the grid rows are still added.
            leclasseur = ExObj.ActiveWorkbook.Worksheets(ActivSheet)
            rowInfosPrj = leclasseur.Range("infos_revetements").Row
            colInfosPrj = leclasseur.Range("infos_revetements").Column
        Catch ex As Exception
        End Try

        ' indices des colonnes des vues
        Dim indiceColVueMur As Integer = 1
        ' These indices follow the order of the values given to CreateCells: 0 room image, 1
        ' location text, 2 element image, 3 element name, 4 position, 5 substrate image, 6
        ' substrate text, 7 coating image, 8 coating text. So 1, 3, 6 and 8 are the text cells
        ' beside each thumbnail.
        Dim indiceColVueElt As Integer = 3
        Dim indiceColVueSubstrat As Integer = 6
        Dim indiceColVueRvt As Integer = 8

        ' position des elements de type porte sur les murs
        Dim PosPortes(20) As String

        ' reference mur plafond plinthe
        '-----
        VerifieListBoxLocaux(descriptionNiveau & listeLocalisations.Text)

        ' gestion des murs
        ' ----------------
        If cbMurs.Checked = True Then

            'gestion des imagesList
            ' gestion des thumbNails
            Dim imageL, imageElt, imageSubstrat, imageRvt As Bitmap
            Dim nomImageL, nomImageElt, nomImageSubstrat, nomImageRvt As String
            Dim sTypeRvt As String

            ' The four lookups resolve the room, element, substrate and coating names to image
            ' file names. An empty result means no thumbnail, and the corresponding cell value
            ' stays Nothing.
            nomImageL = renvoiImageAssocie(xmlDocUnite, listeLocalisations.Text, typeElement.locaux)
            nomImageElt = renvoiImageAssocie(xmlDocUnite, Traduit("Mur"), typeElement.elements)
            nomImageSubstrat = renvoiImageAssocie(xmlDocUnite, SubMurs.Text, typeElement.substrats)
            nomImageRvt = renvoiImageAssocie(xmlDocUnite, rvtMurs.Text, typeElement.revetements)
            ' The coating text shown in the row falls back to the localized id163 string when
            ' nothing is selected, so the coating column is never blank.
            sTypeRvt = rvtMurs.Text.Trim
            If sTypeRvt = "" Then sTypeRvt = Resources.GetString("id163").ToString
            ' With no coating image found, "Brut.png" is used instead, so a coating thumbnail is
            ' always requested. The room, element and substrate thumbnails may still be missing.
            If nomImageRvt = "" Then nomImageRvt = "Brut.png"

            imageL = Nothing
            imageElt = Nothing
            imageSubstrat = Nothing
            imageRvt = Nothing

            If nomImageL <> "" Then
                ' Images are read from the application folder, then RepDataBase, then one
                ' sub-folder per kind (RepLocaux, repElements, repSubstrats, repRevetements), and
                ' passed through ImageResize before use as cell values.
                imageL = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & nomImageL))
            End If
            If nomImageElt <> "" Then
                imageElt = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & nomImageElt))
            End If

            If nomImageSubstrat <> "" Then
                imageSubstrat = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & nomImageSubstrat))
            End If
            If nomImageRvt <> "" Then
                imageRvt = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & nomImageRvt))
            End If

            infosEntree = ""
            dateNmPorte = ""

            ' When CheckBox4 is set, the wall coating and substrate are copied to the sheet one
            ' row below infos_revetements: coating one column right of the range, substrate two
            ' columns right. Each other block uses its own row offset.
            If CheckBox4.Checked = True Then
                Try
                    CType(leclasseur.Cells(rowInfosPrj + 1, colInfosPrj + 1), Excel.Range).Value = rvtMurs.Text
                    CType(leclasseur.Cells(rowInfosPrj + 1, colInfosPrj + 2), Excel.Range).Value = SubMurs.Text
                Catch ex As Exception
                End Try
            End If

            ' A checked NM box puts the localized id162 text in the info column and the matching
            ' raison text in the last column of every row of this block. When it is unchecked,
            ' both stay empty.
            If cbMursNM.Checked = True Then
                infosEntree = Resources.GetString("id162").ToString
                dateNmPorte = raisMurs.Text
            End If

            ' Layout is suspended for the whole method and resumed once after the last block, so
            ' the many row additions do not each trigger a relayout.
            dgvUds.SuspendLayout()
            ' One row is built per wall entered in nbMurs. A value of 0 adds no wall row.
            Dim nbMursSaisis As Integer = CInt(nbMurs.Value)
            Dim indFn As Integer = 1

            While indFn <= nbMursSaisis

                Dim row1 As New DataGridViewRow
                ' The position cell letters walls from the starting wall, e.g. murDepart "C" with
                ' nbMurs 3 gives Chr(67), Chr(68), Chr(69), that is "C", "D", "E".
                row1.CreateCells(dgvUds, False, imageL, descriptionNiveau & listeLocalisations.Text, imageElt, Traduit("Mur"), Chr(posX - 1 + indFn), imageSubstrat, SubMurs.Text, imageRvt, sTypeRvt, My.Resources._20_acquisition, "", "", Traduit(infosEntree), dateNmPorte)

                ' Color is a value type, so each cell keeps its own copy of the colour after the
                ' brush is disposed at the end.
                row1.Cells(indiceColVueMur).Style.BackColor = brosse.Color
                row1.Cells(indiceColVueElt).Style.BackColor = brosse.Color
                row1.Cells(indiceColVueSubstrat).Style.BackColor = brosse.Color
                row1.Cells(indiceColVueRvt).Style.BackColor = brosse.Color

                ' The tooltip on each text cell shows the image file name behind the neighbouring
                ' thumbnail; it is empty when no image was found.
                row1.Cells(indiceColVueMur).ToolTipText = nomImageL
                row1.Cells(indiceColVueElt).ToolTipText = nomImageElt
                row1.Cells(indiceColVueSubstrat).ToolTipText = nomImageSubstrat
                row1.Cells(indiceColVueRvt).ToolTipText = nomImageRvt

                ' The same append-or-insert test is repeated for every row built in this method.
                ' CurrentCell is re-read each time, so each insertion targets whatever row is
                ' current at that moment.
                If CheckBoxAjouteEnFin.Checked = True OrElse dgvUds.CurrentCell Is Nothing Then
                    dgvUds.Rows.Add(row1)
                Else
                    ' Insert mode places the new row at the current row's index. When dgvUds has
                    ' no current cell, for example an empty grid, the row is appended instead.
                    ligneIndex = dgvUds.CurrentCell.RowIndex
                    dgvUds.Rows.Insert(ligneIndex, row1)
                End If

                indFn += 1

            End While

        End If

        ' gestion des portes
        ' -------------------
        If cbPorte.Checked = True Or cbBatiPorte.Checked = True Then
            ' gestion des imagesList portes

            ' gestion des thumbNails
            Dim imageL, imageElt, imageSubstrat, imageRvt, imagedesc As Bitmap
            Dim nomImageL, nomImageElt, nomImageSubstrat, nomImageRvt As String
            Dim sTypeRvt As String

            nomImageL = renvoiImageAssocie(xmlDocUnite, listeLocalisations.Text, typeElement.locaux)
            nomImageElt = renvoiImageAssocie(xmlDocUnite, Traduit("Porte"), typeElement.elements)
            nomImageSubstrat = renvoiImageAssocie(xmlDocUnite, subPortes.Text, typeElement.substrats)
            nomImageRvt = renvoiImageAssocie(xmlDocUnite, rvtPortes.Text, typeElement.revetements)
            sTypeRvt = rvtPortes.Text.Trim
            If sTypeRvt = "" Then sTypeRvt = Resources.GetString("id163").ToString
            If nomImageRvt = "" Then nomImageRvt = "Brut.png"

            imageL = Nothing
            imageElt = Nothing
            imageSubstrat = Nothing
            imageRvt = Nothing
            If nomImageL <> "" Then
                imageL = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & nomImageL))
            End If
            If nomImageElt <> "" Then
                imageElt = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & nomImageElt))
            End If
            If nomImageSubstrat <> "" Then
                imageSubstrat = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & nomImageSubstrat))
            End If
            If nomImageRvt <> "" Then
                imageRvt = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & nomImageRvt))
            End If
            ' Door rows reuse the element thumbnail directly through this alias.
            imagedesc = imageElt

            infosEntree = ""
            dateNmPorte = ""

            ' Door coating and substrate go four rows below infos_revetements.
            If CheckBox4.Checked = True Then
                Try
                    CType(leclasseur.Cells(rowInfosPrj + 4, colInfosPrj + 1), Excel.Range).Value = rvtPortes.Text
                    CType(leclasseur.Cells(rowInfosPrj + 4, colInfosPrj + 2), Excel.Range).Value = subPortes.Text
                Catch ex As Exception
                End Try
            End If

            If cbPorteNM.Checked = True Then
                infosEntree = Resources.GetString("id162").ToString
                dateNmPorte = raisPortes.Text
            End If

            ' The door count drives both the loop and the name numbering below. A count of 0
            ' builds neither door nor door-frame rows.
            nbPorte = CInt(nbPortes.Value)

            Dim nbportemax1 As Integer = nbPorte
            Dim indfn1 As Integer = 1

            While indfn1 <= nbportemax1

                'attribution de la position des portes sur le mur
                '--------------------------
                If posPorteMurs.Text <> "" Then
                    For posiX As Integer = 1 To posPorteMurs.TextLength
                        PosPortes(posiX) = posPorteMurs.Text.Substring(posiX - 1, 1)
                    Next posiX

                Else

                    ' Without a typed string, door n takes the nth wall letter from the starting
                    ' wall, e.g. murDepart "A" gives door 2 the letter Chr(66), "B".
                    PosPortes(indfn1) = Chr(posX - 1 + indfn1)

                End If
                '-----------------

                If cbPorte.Checked = True Then

                    Dim row2 As New DataGridViewRow()

                    ' Names are numbered only when more than one door is entered, e.g. 2 doors
                    ' give "Porte 1" and "Porte 2" (after Traduit), while a single door stays
                    ' "Porte".
                    If nbPorte > 1 Then
                        nomPorte = Traduit("Porte") & " " & indfn1
                    Else
                        nomPorte = Traduit("Porte")
                    End If


                    ' With the int/ext option, each door gets a pair of rows with the same
                    ' position: this one marked " (int.)", then one marked " (ext.)" built just
                    ' below.
                    If cbPorteIntExt.Checked Then
                        nomPorte &= " (int.)"
                    End If

                    row2.CreateCells(dgvUds, False, imageL, descriptionNiveau & listeLocalisations.Text, imagedesc, nomPorte, PosPortes(indfn1), imageSubstrat, subPortes.Text, imageRvt, sTypeRvt, My.Resources._20_acquisition, "", "", Traduit(infosEntree), dateNmPorte)

                    row2.Cells(indiceColVueMur).Style.BackColor = brosse.Color
                    row2.Cells(indiceColVueElt).Style.BackColor = brosse.Color
                    row2.Cells(indiceColVueSubstrat).Style.BackColor = brosse.Color
                    row2.Cells(indiceColVueRvt).Style.BackColor = brosse.Color

                    row2.Cells(indiceColVueMur).ToolTipText = nomImageL
                    row2.Cells(indiceColVueElt).ToolTipText = nomImageElt
                    row2.Cells(indiceColVueSubstrat).ToolTipText = nomImageSubstrat
                    row2.Cells(indiceColVueRvt).ToolTipText = nomImageRvt

                    ' gestion de l'option ajout en fin de liste ou pas
                    If CheckBoxAjouteEnFin.Checked = True OrElse dgvUds.CurrentCell Is Nothing Then
                        dgvUds.Rows.Add(row2)
                    Else
                        ligneIndex = dgvUds.CurrentCell.RowIndex
                        dgvUds.Rows.Insert(ligneIndex, row2)
                    End If

                    ' The name is rebuilt from scratch rather than edited, because nomPorte
                    ' already ends with " (int.)" at this point.
                    If cbPorteIntExt.Checked = True Then

                        If nbPorte > 1 Then
                            nomPorte = Traduit("Porte") & " " & indfn1
                        Else
                            nomPorte = Traduit("Porte")
                        End If
                        nomPorte &= " (ext.)"

                        Dim row2E As New DataGridViewRow()
                        row2E.CreateCells(dgvUds, False, imageL, descriptionNiveau & listeLocalisations.Text, imagedesc, nomPorte, PosPortes(indfn1), imageSubstrat, subPortes.Text, imageRvt, sTypeRvt, My.Resources._20_acquisition, "", "", Traduit(infosEntree), dateNmPorte)

                        row2E.Cells(indiceColVueMur).Style.BackColor = brosse.Color
                        row2E.Cells(indiceColVueElt).Style.BackColor = brosse.Color
                        row2E.Cells(indiceColVueSubstrat).Style.BackColor = brosse.Color
                        row2E.Cells(indiceColVueRvt).Style.BackColor = brosse.Color

                        row2E.Cells(indiceColVueMur).ToolTipText = nomImageL
                        row2E.Cells(indiceColVueElt).ToolTipText = nomImageElt
                        row2E.Cells(indiceColVueSubstrat).ToolTipText = nomImageSubstrat
                        row2E.Cells(indiceColVueRvt).ToolTipText = nomImageRvt


                        ' gestion de l'option ajout en fin de liste ou pas
                        If CheckBoxAjouteEnFin.Checked = True OrElse dgvUds.CurrentCell Is Nothing Then
                            dgvUds.Rows.Add(row2E)
                        Else
                            ligneIndex = dgvUds.CurrentCell.RowIndex
                            dgvUds.Rows.Insert(ligneIndex, row2E)
                        End If

                    End If

                End If

                ' gestion des bati-portes
                '------------------------

                If cbBatiPorte.Checked = True Then

                    ' gestion des imagesList bati portes
                    Dim imageL4, imageElt4, imageSubstrat4, imageRvt4 As Bitmap
                    Dim nomImageL4, nomImageElt4, nomImageSubstrat4, nomImageRvt4 As String
                    Dim sTypeRvt4 As String
                    ' Frames keep their own NM text and raison so they do not alter the door
                    ' values in infosEntree and dateNmPorte, which the next door row still uses.
                    Dim infosEntree4 As String = ""
                    Dim dateNmPorte4 As String = ""

                    nomImageL4 = renvoiImageAssocie(xmlDocUnite, listeLocalisations.Text, typeElement.locaux)
                    nomImageElt4 = renvoiImageAssocie(xmlDocUnite, Traduit("Bati porte"), typeElement.elements)
                    nomImageSubstrat4 = renvoiImageAssocie(xmlDocUnite, subBatiporte.Text, typeElement.substrats)
                    nomImageRvt4 = renvoiImageAssocie(xmlDocUnite, rvtBatiPorte.Text, typeElement.revetements)
                    sTypeRvt4 = rvtBatiPorte.Text.Trim
                    If sTypeRvt4 = "" Then sTypeRvt4 = Resources.GetString("id163").ToString
                    If nomImageRvt4 = "" Then nomImageRvt4 = "Brut.png"

                    imageL4 = Nothing
                    imageElt4 = Nothing
                    imageSubstrat4 = Nothing
                    imageRvt4 = Nothing
                    If nomImageL4 <> "" Then
                        imageL4 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & nomImageL4))
                    End If
                    If nomImageElt4 <> "" Then
                        imageElt4 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & nomImageElt4))
                    End If
                    If nomImageSubstrat4 <> "" Then
                        imageSubstrat4 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & nomImageSubstrat4))
                    End If
                    If nomImageRvt4 <> "" Then
                        imageRvt4 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & nomImageRvt4))
                    End If

                    If CheckBox4.Checked = True Then
                        Try
                            CType(leclasseur.Cells(rowInfosPrj + 4, colInfosPrj + 1), Excel.Range).Value = rvtBatiPorte.Text
                            CType(leclasseur.Cells(rowInfosPrj + 4, colInfosPrj + 2), Excel.Range).Value = subBatiporte.Text
                        Catch ex As Exception
                        End Try
                    End If

                    If cbBatiPorteNM.Checked = True Then
                        infosEntree4 = Resources.GetString("id162").ToString
                        dateNmPorte4 = raisBatiPorte.Text
                    End If

                    Dim nomelt3 As String
                    ' Frame numbering follows the door count, so frame n pairs with door n by
                    ' number and by PosPortes(indfn1).
                    If nbPorte > 1 Then

                        nomelt3 = Traduit("Dormant porte") & " " & indfn1
                    Else
                        nomelt3 = Traduit("Dormant porte")
                    End If


                    If cbPorteIntExt.Checked Then
                        nomelt3 = nomelt3 & " (int.)"
                    End If

                    ' Uses the frame's own thumbnails and texts, but the door loop's position
                    ' slot.
                    Dim row4 As New DataGridViewRow()

                    row4.CreateCells(dgvUds, False, imageL4, descriptionNiveau & listeLocalisations.Text, imageElt4, nomelt3, PosPortes(indfn1), imageSubstrat4, subBatiporte.Text, imageRvt4, sTypeRvt4, My.Resources._20_acquisition, "", "", Traduit(infosEntree4), dateNmPorte4)

                    row4.Cells(indiceColVueMur).Style.BackColor = brosse.Color
                    row4.Cells(indiceColVueElt).Style.BackColor = brosse.Color
                    row4.Cells(indiceColVueSubstrat).Style.BackColor = brosse.Color
                    row4.Cells(indiceColVueRvt).Style.BackColor = brosse.Color

                    row4.Cells(indiceColVueMur).ToolTipText = nomImageL4
                    row4.Cells(indiceColVueElt).ToolTipText = nomImageElt4
                    row4.Cells(indiceColVueSubstrat).ToolTipText = nomImageSubstrat4
                    row4.Cells(indiceColVueRvt).ToolTipText = nomImageRvt4


                    ' gestion de l'option ajout en fin de liste ou pas

                    If CheckBoxAjouteEnFin.Checked = True OrElse dgvUds.CurrentCell Is Nothing Then
                        dgvUds.Rows.Add(row4)
                    Else
                        ligneIndex = dgvUds.CurrentCell.RowIndex
                        dgvUds.Rows.Insert(ligneIndex, row4)
                    End If

                    ' Mirrors the door int/ext pair: when the door option is on, a second frame
                    ' row marked " (ext.)" follows.
                    If cbPorteIntExt.Checked = True Then

                        If nbPorte > 1 Then
                            nomelt3 = Traduit("Dormant porte") & " " & indfn1
                        Else
                            nomelt3 = Traduit("Dormant porte")
                        End If
                        nomelt3 &= " (ext.)"

                        Dim row4E As New DataGridViewRow()
                        row4E.CreateCells(dgvUds, False, imageL4, descriptionNiveau & listeLocalisations.Text, imageElt4, nomelt3, PosPortes(indfn1), imageSubstrat4, subBatiporte.Text, imageRvt4, sTypeRvt4, My.Resources._20_acquisition, "", "", Traduit(infosEntree4), dateNmPorte4)

                        row4E.Cells(indiceColVueMur).Style.BackColor = brosse.Color
                        row4E.Cells(indiceColVueElt).Style.BackColor = brosse.Color
                        row4E.Cells(indiceColVueSubstrat).Style.BackColor = brosse.Color
                        row4E.Cells(indiceColVueRvt).Style.BackColor = brosse.Color

                        row4E.Cells(indiceColVueMur).ToolTipText = nomImageL4
                        row4E.Cells(indiceColVueElt).ToolTipText = nomImageElt4
                        row4E.Cells(indiceColVueSubstrat).ToolTipText = nomImageSubstrat4
                        row4E.Cells(indiceColVueRvt).ToolTipText = nomImageRvt4


                        ' gestion de l'option ajout en fin de liste ou pas
                        If CheckBoxAjouteEnFin.Checked = True OrElse dgvUds.CurrentCell Is Nothing Then
                            dgvUds.Rows.Add(row4E)
                        Else
                            ligneIndex = dgvUds.CurrentCell.RowIndex
                            dgvUds.Rows.Insert(ligneIndex, row4E)
                        End If

                    End If

                End If

                indfn1 += 1

            End While

        End If

        ' gestion des fenetres
        ' ----------------
        If cbFenetre.Checked = True Or cbDormFenetre.Checked = True Then

            ' gestion des imagesList
            ' gestion des thumbNails
            Dim imageL1, imageElt1, imageSubstrat1, imageRvt1, imagedesc1 As Bitmap
            Dim nomImageL1, nomImageElt1, nomImageSubstrat1, nomImageRvt1 As String
            Dim sTypeRvt1 As String

            nomImageL1 = renvoiImageAssocie(xmlDocUnite, listeLocalisations.Text, typeElement.locaux)
            nomImageElt1 = renvoiImageAssocie(xmlDocUnite, Traduit("Ouvrant fenêtre"), typeElement.elements)
            nomImageSubstrat1 = renvoiImageAssocie(xmlDocUnite, subFenetres.Text, typeElement.substrats)
            nomImageRvt1 = renvoiImageAssocie(xmlDocUnite, rvtFenetres.Text, typeElement.revetements)
            sTypeRvt1 = rvtFenetres.Text.Trim
            If sTypeRvt1 = "" Then sTypeRvt1 = Resources.GetString("id163").ToString
            If nomImageRvt1 = "" Then nomImageRvt1 = "Brut.png"

            imageL1 = Nothing
            imageElt1 = Nothing
            imageSubstrat1 = Nothing
            imageRvt1 = Nothing
            If nomImageL1 <> "" Then
                imageL1 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & nomImageL1))
            End If
            If nomImageElt1 <> "" Then
                imageElt1 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & nomImageElt1))
            End If

            If nomImageSubstrat1 <> "" Then
                imageSubstrat1 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & nomImageSubstrat1))
            End If
            If nomImageRvt1 <> "" Then
                imageRvt1 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & nomImageRvt1))
            End If
            imagedesc1 = imageElt1

            infosEntree = ""
            dateNmPorte = ""

            ' Window coating and substrate go six rows below infos_revetements.
            If CheckBox4.Checked = True Then
                Try
                    CType(leclasseur.Cells(rowInfosPrj + 6, colInfosPrj + 1), Excel.Range).Value = rvtFenetres.Text
                    CType(leclasseur.Cells(rowInfosPrj + 6, colInfosPrj + 2), Excel.Range).Value = subFenetres.Text
                Catch ex As Exception
                End Try
            End If

            If cbFenetreNM.Checked = True Then
                infosEntree = Resources.GetString("id162").ToString
                dateNmPorte = raisFenetres.Text
            End If

            ' nbPorte now holds the window count, and it is what numbers both sash and frame names
            ' below.
            nbPorte = CInt(nbFnetres.Value)
            Dim nbportemax3 As Integer = nbPorte
            Dim indfn3 As Integer = 1

            While indfn3 <= nbportemax3

                'attribution de la position des fenetres sur le mur
                '--------------------------
                If posFenMurs.Text <> "" AndAlso indfn3 <= posFenMurs.TextLength Then
                    For posiX As Integer = 1 To posFenMurs.TextLength
                        PosPortes(posiX) = posFenMurs.Text.Substring(posiX - 1, 1)
                    Next posiX

                Else

                    PosPortes(indfn3) = Chr(posX - 1 + indfn3)

                End If
                '-----------------

                If cbFenetre.Checked = True Then

                    ' Same numbering rule as doors: "Fenêtre 1", "Fenêtre 2" when more than one
                    ' window is entered, and plain "Fenêtre" otherwise.
                    If nbPorte > 1 Then
                        nomPorte = Traduit("Fenêtre") & " " & indfn3
                    Else
                        nomPorte = Traduit("Fenêtre")
                    End If

                    If cbFenetreIntExt.Checked Then
                        nomPorte &= " (int.)"
                    End If

                    Dim row3 As New DataGridViewRow()
                    row3.CreateCells(dgvUds, False, imageL1, descriptionNiveau & listeLocalisations.Text, imagedesc1, nomPorte, PosPortes(indfn3), imageSubstrat1, subFenetres.Text, imageRvt1, sTypeRvt1, My.Resources._20_acquisition, "", "", Traduit(infosEntree), dateNmPorte)

                    row3.Cells(indiceColVueMur).Style.BackColor = brosse.Color
                    row3.Cells(indiceColVueElt).Style.BackColor = brosse.Color
                    row3.Cells(indiceColVueSubstrat).Style.BackColor = brosse.Color
                    row3.Cells(indiceColVueRvt).Style.BackColor = brosse.Color

                    row3.Cells(indiceColVueMur).ToolTipText = nomImageL1
                    row3.Cells(indiceColVueElt).ToolTipText = nomImageElt1
                    row3.Cells(indiceColVueSubstrat).ToolTipText = nomImageSubstrat1
                    row3.Cells(indiceColVueRvt).ToolTipText = nomImageRvt1

                    ' gestion de l'option ajout en fin de liste ou pas
                    If CheckBoxAjouteEnFin.Checked = True OrElse dgvUds.CurrentCell Is Nothing Then
                        dgvUds.Rows.Add(row3)
                    Else
                        ligneIndex = dgvUds.CurrentCell.RowIndex
                        dgvUds.Rows.Insert(ligneIndex, row3)
                    End If

                    ' The " (ext.)" row follows the " (int.)" row for the same window, with
                    ' identical position and settings.
                    If cbFenetreIntExt.Checked = True Then

                        If nbPorte > 1 Then
                            nomPorte = Traduit("Fenêtre") & " " & indfn3
                        Else
                            nomPorte = Traduit("Fenêtre")
                        End If
                        nomPorte &= " (ext.)"

                        Dim row3E As New DataGridViewRow()
                        row3E.CreateCells(dgvUds, False, imageL1, descriptionNiveau & listeLocalisations.Text, imagedesc1, nomPorte, PosPortes(indfn3), imageSubstrat1, subFenetres.Text, imageRvt1, sTypeRvt1, My.Resources._20_acquisition, "", "", Traduit(infosEntree), dateNmPorte)

                        row3E.Cells(indiceColVueMur).Style.BackColor = brosse.Color
                        row3E.Cells(indiceColVueElt).Style.BackColor = brosse.Color
                        row3E.Cells(indiceColVueSubstrat).Style.BackColor = brosse.Color
                        row3E.Cells(indiceColVueRvt).Style.BackColor = brosse.Color

                        row3E.Cells(indiceColVueMur).ToolTipText = nomImageL1
                        row3E.Cells(indiceColVueElt).ToolTipText = nomImageElt1
                        row3E.Cells(indiceColVueSubstrat).ToolTipText = nomImageSubstrat1
                        row3E.Cells(indiceColVueRvt).ToolTipText = nomImageRvt1

                        ' gestion de l'option ajout en fin de liste ou pas
                        If CheckBoxAjouteEnFin.Checked = True OrElse dgvUds.CurrentCell Is Nothing Then
                            dgvUds.Rows.Add(row3E)
                        Else
                            ligneIndex = dgvUds.CurrentCell.RowIndex
                            dgvUds.Rows.Insert(ligneIndex, row3E)
                        End If

                    End If
                End If

                ' ajout des item des Dormant des Fenetres

                If cbDormFenetre.Checked = True Then

                    ' gestion des imagesList
                    ' gestion des thumbNails
                    Dim imageL2, imageElt2, imageSubstrat2, imageRvt2 As Bitmap
                    Dim nomImageL2, nomImageElt2, nomImageSubstrat2, nomImageRvt2 As String
                    Dim sTypeRvt2 As String
                    Dim infosEntree2 As String = ""
                    Dim dateNmPorte2 As String = ""

                    nomImageL2 = renvoiImageAssocie(xmlDocUnite, listeLocalisations.Text, typeElement.locaux)
                    nomImageElt2 = renvoiImageAssocie(xmlDocUnite, Traduit("Bati fenêtre"), typeElement.elements)
                    nomImageSubstrat2 = renvoiImageAssocie(xmlDocUnite, subDormFenetres.Text, typeElement.substrats)
                    nomImageRvt2 = renvoiImageAssocie(xmlDocUnite, rvtDormFenetres.Text, typeElement.revetements)
                    sTypeRvt2 = rvtDormFenetres.Text.Trim
                    If sTypeRvt2 = "" Then sTypeRvt2 = Resources.GetString("id163").ToString
                    If nomImageRvt2 = "" Then nomImageRvt2 = "Brut.png"

                    imageL2 = Nothing
                    imageElt2 = Nothing
                    imageSubstrat2 = Nothing
                    imageRvt2 = Nothing
                    If nomImageL2 <> "" Then
                        imageL2 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & nomImageL2))
                    End If
                    If nomImageElt2 <> "" Then
                        imageElt2 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & nomImageElt2))
                    End If
                    If nomImageSubstrat2 <> "" Then
                        imageSubstrat2 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & nomImageSubstrat2))
                    End If
                    If nomImageRvt2 <> "" Then
                        imageRvt2 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & nomImageRvt2))
                    End If

                    If CheckBox4.Checked = True Then
                        Try
                            ' Window-frame coating and substrate go seven rows below
                            ' infos_revetements.
                            CType(leclasseur.Cells(rowInfosPrj + 7, colInfosPrj + 1), Excel.Range).Value = rvtDormFenetres.Text
                            CType(leclasseur.Cells(rowInfosPrj + 7, colInfosPrj + 2), Excel.Range).Value = subDormFenetres.Text
                        Catch ex As Exception
                        End Try
                    End If

                    If cbDormFenetreNM.Checked = True Then
                        infosEntree2 = Resources.GetString("id162").ToString
                        dateNmPorte2 = raisDormFenetres.Text
                    End If

                    Dim nomelt3 As String
                    ' Frame names follow the window count, so frame n carries the same number and
                    ' position as window n.
                    If nbPorte > 1 Then

                        nomelt3 = Traduit("Dormant fenêtre") & " " & indfn3
                    Else

                        nomelt3 = Traduit("Dormant fenêtre")
                    End If

                    ' The int/ext choice for frames is taken from the window option
                    ' cbFenetreIntExt, not from a separate frame setting.
                    If cbFenetreIntExt.Checked Then
                        nomelt3 = nomelt3 & " (int.)"
                    End If

                    Dim row5 As New DataGridViewRow()
                    row5.CreateCells(dgvUds, False, imageL2, descriptionNiveau & listeLocalisations.Text, imageElt2, nomelt3, PosPortes(indfn3), imageSubstrat2, subDormFenetres.Text, imageRvt2, sTypeRvt2, My.Resources._20_acquisition, "", "", Traduit(infosEntree2), dateNmPorte2)

                    row5.Cells(indiceColVueMur).Style.BackColor = brosse.Color
                    row5.Cells(indiceColVueElt).Style.BackColor = brosse.Color
                    row5.Cells(indiceColVueSubstrat).Style.BackColor = brosse.Color
                    row5.Cells(indiceColVueRvt).Style.BackColor = brosse.Color

                    row5.Cells(indiceColVueMur).ToolTipText = nomImageL2
                    row5.Cells(indiceColVueElt).ToolTipText = nomImageElt2
                    row5.Cells(indiceColVueSubstrat).ToolTipText = nomImageSubstrat2
                    row5.Cells(indiceColVueRvt).ToolTipText = nomImageRvt2

                    ' gestion de l'option ajout en fin de liste ou pas
                    If CheckBoxAjouteEnFin.Checked = True OrElse dgvUds.CurrentCell Is Nothing Then
                        dgvUds.Rows.Add(row5)
                    Else
                        ligneIndex = dgvUds.CurrentCell.RowIndex
                        dgvUds.Rows.Insert(ligneIndex, row5)
                    End If

                    If cbFenetreIntExt.Checked = True Then

                        If nbPorte > 1 Then
                            nomelt3 = Traduit("Dormant fenêtre") & " " & indfn3
                        Else

                            nomelt3 = Traduit("Dormant fenêtre")
                        End If
                        nomelt3 &= " (ext.)"

                        Dim row5E As New DataGridViewRow()
                        row5E.CreateCells(dgvUds, False, imageL2, descriptionNiveau & listeLocalisations.Text, imageElt2, nomelt3, PosPortes(indfn3), imageSubstrat2, subDormFenetres.Text, imageRvt2, sTypeRvt2, My.Resources._20_acquisition, "", "", Traduit(infosEntree2), dateNmPorte2)

                        row5E.Cells(indiceColVueMur).Style.BackColor = brosse.Color
                        row5E.Cells(indiceColVueElt).Style.BackColor = brosse.Color
                        row5E.Cells(indiceColVueSubstrat).Style.BackColor = brosse.Color
                        row5E.Cells(indiceColVueRvt).Style.BackColor = brosse.Color

                        row5E.Cells(indiceColVueMur).ToolTipText = nomImageL2
                        row5E.Cells(indiceColVueElt).ToolTipText = nomImageElt2
                        row5E.Cells(indiceColVueSubstrat).ToolTipText = nomImageSubstrat2
                        row5E.Cells(indiceColVueRvt).ToolTipText = nomImageRvt2

                        ' gestion de l'option ajout en fin de liste ou pas
                        If CheckBoxAjouteEnFin.Checked = True OrElse dgvUds.CurrentCell Is Nothing Then
                            dgvUds.Rows.Add(row5E)
                        Else
                            ligneIndex = dgvUds.CurrentCell.RowIndex
                            dgvUds.Rows.Insert(ligneIndex, row5E)
                        End If

                    End If

                End If

                indfn3 += 1

            End While

        End If


        ' gestion des Volets
        ' ----------------
        If cbVolets.Checked = True Then
            ' gestion des imagesList
            ' gestion des thumbNails
            Dim imageL3, imageElt3, imageSubstrat3, imageRvt3 As Bitmap
            Dim nomImageL3, nomImageElt3, nomImageSubstrat3, nomImageRvt3 As String
            Dim sTypeRvt3 As String

            nomImageL3 = renvoiImageAssocie(xmlDocUnite, listeLocalisations.Text, typeElement.locaux)
            nomImageElt3 = renvoiImageAssocie(xmlDocUnite, Traduit("Volet"), typeElement.elements)
            nomImageSubstrat3 = renvoiImageAssocie(xmlDocUnite, subVolets.Text, typeElement.substrats)
            nomImageRvt3 = renvoiImageAssocie(xmlDocUnite, rvtVolets.Text, typeElement.revetements)
            sTypeRvt3 = rvtVolets.Text.Trim
            If sTypeRvt3 = "" Then sTypeRvt3 = Resources.GetString("id163").ToString
            If nomImageRvt3 = "" Then nomImageRvt3 = "Brut.png"

            imageL3 = Nothing
            imageElt3 = Nothing
            imageSubstrat3 = Nothing
            imageRvt3 = Nothing
            If nomImageL3 <> "" Then
                imageL3 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & nomImageL3))
            End If
            If nomImageElt3 <> "" Then
                imageElt3 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & nomImageElt3))
            End If
            If nomImageSubstrat3 <> "" Then
                imageSubstrat3 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & nomImageSubstrat3))
            End If
            If nomImageRvt3 <> "" Then
                imageRvt3 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & nomImageRvt3))
            End If

            infosEntree = ""
            dateNmPorte = ""

            If CheckBox4.Checked = True Then
                Try
                    ' Shutter coating and substrate go nine rows below infos_revetements.
                    CType(leclasseur.Cells(rowInfosPrj + 9, colInfosPrj + 1), Excel.Range).Value = rvtVolets.Text
                    CType(leclasseur.Cells(rowInfosPrj + 9, colInfosPrj + 2), Excel.Range).Value = subVolets.Text
                Catch ex As Exception
                End Try
            End If

            If cbVoletsNM.Checked = True Then
                infosEntree = Resources.GetString("id162").ToString
                dateNmPorte = raisVolets.Text
            End If


            ' The shutter count is read from the window count control nbFnetres, so there are as
            ' many shutter rows as windows.
            nbPorte = CInt(nbFnetres.Value)
            Dim nbportemax6 As Integer = nbPorte
            Dim indfn6 As Integer = 1

            While indfn6 <= nbportemax6

                'attribution de la position des volets sur le mur
                '--------------------------
                If posFenMurs.Text <> "" AndAlso indfn6 <= posFenMurs.TextLength Then
                    For posiX As Integer = 1 To posFenMurs.TextLength
                        PosPortes(posiX) = posFenMurs.Text.Substring(posiX - 1, 1)
                    Next posiX

                Else

                    PosPortes(indfn6) = Chr(posX - 1 + indfn6)

                End If
                '-----------------

                If nbPorte > 1 Then
                    nomPorte = Traduit("Volet") & " " & indfn6
                Else
                    nomPorte = Traduit("Volet")
                End If


                Dim row6 As New DataGridViewRow()

                row6.CreateCells(dgvUds, False, imageL3, descriptionNiveau & listeLocalisations.Text, imageElt3, nomPorte, PosPortes(indfn6), imageSubstrat3, subVolets.Text, imageRvt3, sTypeRvt3, My.Resources._20_acquisition, "", "", Traduit(infosEntree), dateNmPorte)

                row6.Cells(indiceColVueMur).Style.BackColor = brosse.Color
                row6.Cells(indiceColVueElt).Style.BackColor = brosse.Color
                row6.Cells(indiceColVueSubstrat).Style.BackColor = brosse.Color
                row6.Cells(indiceColVueRvt).Style.BackColor = brosse.Color

                row6.Cells(indiceColVueMur).ToolTipText = nomImageL3
                row6.Cells(indiceColVueElt).ToolTipText = nomImageElt3
                row6.Cells(indiceColVueSubstrat).ToolTipText = nomImageSubstrat3
                row6.Cells(indiceColVueRvt).ToolTipText = nomImageRvt3

                ' gestion de l'option ajout en fin de liste ou pas
                If CheckBoxAjouteEnFin.Checked = True OrElse dgvUds.CurrentCell Is Nothing Then
                    dgvUds.Rows.Add(row6)
                Else
                    ligneIndex = dgvUds.CurrentCell.RowIndex
                    dgvUds.Rows.Insert(ligneIndex, row6)
                End If

                indfn6 += 1

            End While
        End If


        ' gestion des plafonds
        ' ----------------
        If cbPlafond.Checked = True Then
            ' gestion des imagesList
            'gestion des thumbNails
            Dim imageL4, imageElt4, imageSubstrat4, imageRvt4 As Bitmap
            Dim nomImageL4, nomImageElt4, nomImageSubstrat4, nomImageRvt4 As String
            Dim sTypeRvt4 As String

            nomImageL4 = renvoiImageAssocie(xmlDocUnite, listeLocalisations.Text, typeElement.locaux)
            nomImageElt4 = renvoiImageAssocie(xmlDocUnite, Traduit("Plafond"), typeElement.elements)
            nomImageSubstrat4 = renvoiImageAssocie(xmlDocUnite, subPlafond.Text, typeElement.substrats)
            nomImageRvt4 = renvoiImageAssocie(xmlDocUnite, rvtPlafond.Text, typeElement.revetements)
            sTypeRvt4 = rvtPlafond.Text.Trim
            If sTypeRvt4 = "" Then sTypeRvt4 = Resources.GetString("id163").ToString
            If nomImageRvt4 = "" Then nomImageRvt4 = "Brut.png"

            imageL4 = Nothing
            imageElt4 = Nothing
            imageSubstrat4 = Nothing
            imageRvt4 = Nothing
            If nomImageL4 <> "" Then
                imageL4 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & nomImageL4))
            End If
            If nomImageElt4 <> "" Then
                imageElt4 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & nomImageElt4))
            End If
            If nomImageSubstrat4 <> "" Then
                imageSubstrat4 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & nomImageSubstrat4))
            End If
            If nomImageRvt4 <> "" Then
                imageRvt4 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & nomImageRvt4))
            End If

            infosEntree = ""
            dateNmPorte = ""

            If CheckBox4.Checked = True Then
                Try
                    ' Ceiling coating and substrate go three rows below infos_revetements.
                    CType(leclasseur.Cells(rowInfosPrj + 3, colInfosPrj + 1), Excel.Range).Value = rvtPlafond.Text
                    CType(leclasseur.Cells(rowInfosPrj + 3, colInfosPrj + 2), Excel.Range).Value = subPlafond.Text
                Catch ex As Exception
                End Try
            End If

            If cbPlafondNM.Checked = True Then
                infosEntree = Resources.GetString("id162").ToString
                dateNmPorte = raisPlafonds.Text
            End If

            Dim row6 As New DataGridViewRow()

            ' The element name column is filled straight from Traduit("Plafond"), the same key
            ' used for the image lookup.
            row6.CreateCells(dgvUds, False, imageL4, descriptionNiveau & listeLocalisations.Text, imageElt4, Traduit("Plafond"), "", imageSubstrat4, subPlafond.Text, imageRvt4, sTypeRvt4, My.Resources._20_acquisition, "", "", Traduit(infosEntree), dateNmPorte)

            row6.Cells(indiceColVueMur).Style.BackColor = brosse.Color
            row6.Cells(indiceColVueElt).Style.BackColor = brosse.Color
            row6.Cells(indiceColVueSubstrat).Style.BackColor = brosse.Color
            row6.Cells(indiceColVueRvt).Style.BackColor = brosse.Color

            row6.Cells(indiceColVueMur).ToolTipText = nomImageL4
            row6.Cells(indiceColVueElt).ToolTipText = nomImageElt4
            row6.Cells(indiceColVueSubstrat).ToolTipText = nomImageSubstrat4
            row6.Cells(indiceColVueRvt).ToolTipText = nomImageRvt4

            ' gestion de l'option ajout en fin de liste ou pas
            If CheckBoxAjouteEnFin.Checked = True OrElse dgvUds.CurrentCell Is Nothing Then
                dgvUds.Rows.Add(row6)
            Else
                ligneIndex = dgvUds.CurrentCell.RowIndex
                dgvUds.Rows.Insert(ligneIndex, row6)
            End If

        End If

        ' gestion des Plinthes
        ' ----------------
        If cbPlinthe.Checked = True Then
            ' gestion des imagesList
            'gestion des thumbNails
            Dim imageL5, imageElt5, imageSubstrat5, imageRvt5 As Bitmap
            Dim nomImageL5, nomImageElt5, nomImageSubstrat5, nomImageRvt5 As String
            Dim sTypeRvt5 As String

            nomImageL5 = renvoiImageAssocie(xmlDocUnite, listeLocalisations.Text, typeElement.locaux)
            nomImageElt5 = renvoiImageAssocie(xmlDocUnite, Traduit("Plinthe"), typeElement.elements)
            nomImageSubstrat5 = renvoiImageAssocie(xmlDocUnite, subPlinthes.Text, typeElement.substrats)
            nomImageRvt5 = renvoiImageAssocie(xmlDocUnite, rvtPlinthes.Text, typeElement.revetements)
            sTypeRvt5 = rvtPlinthes.Text.Trim
            If sTypeRvt5 = "" Then sTypeRvt5 = Resources.GetString("id163").ToString
            If nomImageRvt5 = "" Then nomImageRvt5 = "Brut.png"

            imageL5 = Nothing
            imageElt5 = Nothing
            imageSubstrat5 = Nothing
            imageRvt5 = Nothing
            If nomImageL5 <> "" Then
                imageL5 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & nomImageL5))
            End If
            If nomImageElt5 <> "" Then
                imageElt5 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & nomImageElt5))
            End If
            If nomImageSubstrat5 <> "" Then
                imageSubstrat5 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & nomImageSubstrat5))
            End If
            If nomImageRvt5 <> "" Then
                imageRvt5 = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & nomImageRvt5))
            End If

            infosEntree = ""
            dateNmPorte = ""

            If CheckBox4.Checked = True Then
                Try
                    ' Plinth coating and substrate go eight rows below infos_revetements.
                    CType(leclasseur.Cells(rowInfosPrj + 8, colInfosPrj + 1), Excel.Range).Value = rvtPlinthes.Text
                    CType(leclasseur.Cells(rowInfosPrj + 8, colInfosPrj + 2), Excel.Range).Value = subPlinthes.Text
                Catch ex As Exception
                End Try
            End If

            If cbPlintheNM.Checked = True Then
                infosEntree = Resources.GetString("id162").ToString
                dateNmPorte = raisPlinthes.Text
            End If

            Dim row5 As New DataGridViewRow()

            ' With its NM box checked, the plinth row carries the id162 text and the raisPlinthes
            ' value; otherwise both are cleared, as in the other blocks.
            row5.CreateCells(dgvUds, False, imageL5, descriptionNiveau & listeLocalisations.Text, imageElt5, Traduit("Plinthe"), "", imageSubstrat5, subPlinthes.Text, imageRvt5, sTypeRvt5, My.Resources._20_acquisition, "", "", Traduit(infosEntree), dateNmPorte)

            row5.Cells(indiceColVueMur).Style.BackColor = brosse.Color
            row5.Cells(indiceColVueElt).Style.BackColor = brosse.Color
            row5.Cells(indiceColVueSubstrat).Style.BackColor = brosse.Color
            row5.Cells(indiceColVueRvt).Style.BackColor = brosse.Color

            row5.Cells(indiceColVueMur).ToolTipText = nomImageL5
            row5.Cells(indiceColVueElt).ToolTipText = nomImageElt5
            row5.Cells(indiceColVueSubstrat).ToolTipText = nomImageSubstrat5
            row5.Cells(indiceColVueRvt).ToolTipText = nomImageRvt5

            ' gestion de l'option ajout en fin de liste ou pas
            If CheckBoxAjouteEnFin.Checked = True OrElse dgvUds.CurrentCell Is Nothing Then
                dgvUds.Rows.Add(row5)
            Else
                ligneIndex = dgvUds.CurrentCell.RowIndex
                dgvUds.Rows.Insert(ligneIndex, row5)
            End If

        End If
        '------------------------------------------------------------------------
        dgvUds.ResumeLayout()

        ' The row-count label is rebuilt from NewFrmUd.dgvUds after all additions: the row count
        ' followed by the localized id106 word.
        NewFrmUd.nbUds.Text = NewFrmUd.dgvUds.Rows.Count & " " & Resources.GetString("id106").ToString

        ' In append mode, the grid scrolls so the last row, the newest added, is visible. In
        ' insert mode the scroll position is left as is.
        If CheckBoxAjouteEnFin.Checked = True Then
            dgvUds.FirstDisplayedScrollingRowIndex = dgvUds.RowCount - 1
        End If

        ' The brush is freed only after every block has read its colour; the cells hold their own
        ' Color values.
        brosse.Dispose()
        ' Restores the cursor set to waiting near the start. The early GoTo path never reaches
        ' this line because it never changed the cursor.
        Cursor.Current = Cursors.Default

' Target of the early jump used when no location is selected; it ends the method without further
' work.
finAjout:
    End Sub

End Class
