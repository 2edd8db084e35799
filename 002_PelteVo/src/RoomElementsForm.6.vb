' Builds the rows of a DataGridView that describe the surfaces of one room: one row per wall, then
' on each wall its doors, door frames, windows, window frames and shutters, and finally one
' ceiling row and one plinth row. For each element, the localisation, substrate and coating names
' picked on the form are looked up in an XML database by renvoiImageAssocie to get image file
' names. The bitmaps for those files are loaded from subfolders of the application folder and
' passed through ImageResize. When CheckBox4 is checked, the chosen coating and substrate texts
' are also written into the room's Excel worksheet, at fixed row offsets from the range
' infos_revetements. Values for the openings are prepared first in local variables and only read
' later inside the wall loop, so those preparation blocks must run before it.
Imports Microsoft.Office.Interop
Imports System.Xml
Imports renmeNix


Partial Public Class RoomElementsForm
    Inherits Form

    ''' <summary>
    ''' Adds rows to dgvUds, reading everything from the form's controls and returning nothing. Rows
    ''' are appended when CheckBoxAjouteEnFin is checked, otherwise inserted at the current row's
    ''' index. Opening rows (doors, frames, windows, shutters) are only created inside the wall
    ''' loop, so they appear only when cbMurs is checked and nbMurs is at least 1. A failed
    ''' worksheet lookup does not stop the method; a failed XML load does.
    ''' </summary>
    Private Sub ajouteAuDgvUd2()
        ' Holds the number of doors for each wall and is then reused for the number of windows.
        ' The same value decides whether labels get a number suffix.
        Dim nbporte As Integer = 0
        ' Serves two purposes: the insertion index for dgvUds and the loop counter that copies
        ' characters from the position lists. Each use assigns it before reading it, so the two
        ' never clash.
        Dim j As Integer
        ' A missing localisation shows message id073, marks the list with error id074 through
        ' ErrorProvider1, and exits before any row or Excel cell is touched.
        If listeLocalisations.Text = "" Then
            MessageBox.Show(Resources.GetString("id073").ToString, NomApp, MessageBoxButtons.OK)
            ErrorProvider1.SetError(listeLocalisations, Resources.GetString("id074").ToString)
            Exit Sub
        End If
        ' Unlike the localisation check above, this exit shows no message. It is also needed
        ' because Asc on an empty string cannot give the base code used for wall letters.
        If murDepart.Text = "" Then Exit Sub


        ' The wait cursor is set back to the default at the end of the method.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim i As Integer '1.33c
        Dim bc As SolidBrush '1.26
        '***********spécifie le niveau/emplacement en tête des localisations s'il existe*********************
        Dim ajout As String = ""
        ' When a level is chosen, it is put in front of the localisation with a semicolon. For
        ' example, level "R+1" and localisation "Cuisine" give "R+1;Cuisine" in cell 1 of every
        ' row. An empty or all-blank level adds nothing.
        ajout = listeNiveaux.Text.Trim
        If ajout <> "" Then
            ajout &= ";"
        End If
        '****************************************************************************************************

        Dim FileXmlDataBaseUd As New XmlDocument


        Dim itemDgvUd As DataGridViewRow
        ' Only the first character of murDepart counts. Its code is the base for wall letters:
        ' wall i is Chr(c - 1 + i). An empty murDepart stops the method earlier, before the wait
        ' cursor is set.
        Dim c As Integer = Asc(murDepart.Text.ToString)

        ' Only the brush's Color is used: it becomes the back colour of the four text cells of
        ' every row. It is RGB(30,107,176) when CurrentAnalyseur is 0 and white for any other
        ' value.
        If CurrentAnalyseur = 0 Then
            'utilise FXT330
            'les données viennent directement d'un dosser UD
            bc = New SolidBrush(Color.FromArgb(30, 107, 176))
        Else
            'les données viennent d'un fichier d'UD excel
            bc = New SolidBrush(Color.White)
        End If
        ' Column and row of the top-left cell of the range infos_revetements. If the worksheet or
        ' range is not found, they stay 0 and every Excel write below fails inside its own Try.
        Dim posCol As Integer = 0
        Dim posRowplus1 As Integer = 0
        Try
            ' If the database file cannot be loaded, message id080 is shown with the path and the
            ' method exits before any row is added.
            FileXmlDataBaseUd.Load(FileXmlDataBaseUnit)
        Catch ex As Exception
            MessageBox.Show(Resources.GetString("id080").ToString & "  " & FileXmlDataBaseUnit, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        '******charge le fichier xml********

        Dim ExWs As Excel.Worksheet = Nothing
        ' Label text for an opening row. It is built from Traduit of the element name, plus the
        ' opening number when there is more than one, plus " (int.)" or " (ext.)" when the
        ' matching IntExt box is checked.
        Dim locaux As String

        '*****************murs, plafonds et plinthes*****************
        Dim ImageLocal As String = ""
        ' These file names, bitmaps, descriptions and not-measured strings are shared by the wall,
        ' ceiling and plinth blocks. Each block clears and refills them before building its rows.
        Dim ImageElement As String = ""
        Dim ImageSubstrat As String = ""
        Dim ImageRevetement As String = ""
        Dim laDescription As String = ""

        ' bmpLoc holds the localisation image loaded in the wall block. Every opening row created
        ' inside the wall loop also uses it in cell 0.
        Dim bmpLoc As Bitmap
        Dim bmpElm As Bitmap
        Dim bmpSbt As Bitmap
        Dim bmRvtMur As Bitmap

        Dim nmrevetementMur As String = String.Empty
        Dim niveau As String = String.Empty

        '*****************portes*****************
        Dim localisationPorte As String = ""
        Dim elementPorte As String = ""
        Dim substratPorte As String = ""
        Dim revetementPorte As String = ""
        Dim laDescriptionPorte As String = ""

        ' The door values are filled once before the wall loop and reused for every door row on
        ' every wall. The same holds for the frame, window and shutter groups below.
        Dim bmpElmPorte As Bitmap = Nothing
        Dim bmpEmpPorte As Bitmap = Nothing
        Dim bmpSbtPorte As Bitmap = Nothing
        Dim bmpRvtPorte As Bitmap = Nothing

        Dim nmrevetementPorte As String = String.Empty
        Dim niveauPorte As String = String.Empty

        '*****************dormants de portes*****************
        Dim localisationBatiPorte As String = ""
        Dim elementBatiPorte As String = ""
        Dim substratBatiPorte As String = ""
        Dim revetementBatiPorte As String = ""
        Dim laDescriptionBatiPorte As String = ""

        Dim bmpElmBatiPorte As Bitmap = Nothing
        Dim bmpSbtBatiPorte As Bitmap = Nothing
        Dim bmpRvtBatiPorte As Bitmap = Nothing

        Dim nmrevetementBatiPorte As String = String.Empty
        Dim niveauBatiPorte As String = String.Empty

        '*****************fenêtres*****************
        Dim localisationFenetre As String = ""
        Dim elementFenetre As String = ""
        Dim substratFenetre As String = ""
        Dim revetementFenetre As String = ""
        Dim laDescriptionFenetre As String = ""

        Dim bmpElmFenetre As Bitmap = Nothing
        Dim bmpEmpFenetre As Bitmap = Nothing
        Dim bmpSbtFenetre As Bitmap = Nothing
        Dim bmpRvtFenetre As Bitmap = Nothing

        Dim nmrevetementFenetre As String = String.Empty
        Dim niveauFenetre As String = String.Empty

        '*****************dormants de fenêtres*****************
        Dim localisationDormFenetre As String = ""
        Dim elementDormFenetre As String = ""
        Dim substratDormFenetre As String = ""
        Dim revetementDormFenetre As String = ""
        Dim laDescriptionDormFenetre As String = ""

        Dim bmpElmDormFenetre As Bitmap = Nothing
        Dim bmpSbtDormFenetre As Bitmap = Nothing
        Dim bmpRvtDormFenetre As Bitmap = Nothing

        Dim nmrevetementDormFenetre As String = String.Empty
        Dim niveauDormFenetre As String = String.Empty

        '*****************volets*****************
        Dim localisationVolet As String = ""
        Dim elementVolet As String = ""
        Dim substratVolet As String = ""
        Dim revetementVolet As String = ""
        Dim laDescriptionVolet As String = ""

        Dim bmpElmVolet As Bitmap = Nothing
        Dim bmpSbtVolet As Bitmap = Nothing
        Dim bmpRvtVolet As Bitmap = Nothing

        Dim nmrevetementVolet As String = String.Empty
        Dim niveauVolet As String = String.Empty

        ' Descriptions for the ceiling and plinth rows. They fall back to resource id163 when the
        ' coating box is blank.
        Dim laDescriptionPLafond As String
        Dim laDescriptionPlinthe As String

        ' The room's worksheet is named "P_" followed by the localisation text, and is looked up
        ' in the active workbook of ExObj. Any failure here is swallowed: ExWs may stay Nothing
        ' and both positions stay 0.
        Try
            '*********recupère le dossier de travail***********
            ExWs = ExObj.ActiveWorkbook.Worksheets("P_" & listeLocalisations.Text)
            'positions dans la feuille excel du tableau d'infos sup
            posRowplus1 = ExWs.Range("infos_revetements").Row
            ' The Excel writes below put the coating text at posCol + 1 and the substrate text at
            ' posCol + 2. They use row offsets from this range: wall +1, ceiling +3, door and door
            ' frame +4, window +6, window frame +7, plinth +8, shutter +9.
            posCol = ExWs.Range("infos_revetements").Column
        Catch ex As Exception
        End Try

        ' Counting the values passed to CreateCells from 0, cells 1, 3, 6 and 8 hold the
        ' localisation text, the element label, the substrate text and the description. These four
        ' cells are coloured and carry the image file names as tooltips.
        Dim col0 As Integer = 1 '**********numéros de colonne dans DataGridViewRow++
        Dim col1 As Integer = 3
        Dim col2 As Integer = 6
        Dim col3 As Integer = 8

        ' The same 21-slot array holds door positions and window positions. It is cleared before
        ' each wall's doors and before its windows, so a slot beyond the current list's length is
        ' empty. Slots 1 to 20 are used, so a position list longer than 20 characters, or more
        ' than 20 doors or windows without a list, runs past its end.
        Dim portesFenetresMur As String() = New String(20) {}
        ' Letter of the wall being built. Each position slot is compared with it to decide whether
        ' an opening belongs to this wall.
        Dim lettreMur As String

        '*********************************************************
        'si aucune upr sélectionnées dans la liste on arrête
        '*********************************************************
        VerifieListBoxLocaux(ajout & listeLocalisations.Text)

        '***************************** portes    ********************************
        If cbPorte.Checked Then
            ' Four lookups in the XML database give the image file names for the localisation, the
            ' element (the Traduit of "Porte"), the chosen substrate and the chosen coating.
            localisationPorte = renvoiImageAssocie(FileXmlDataBaseUd, listeLocalisations.Text, typeElement.locaux)
            elementPorte = renvoiImageAssocie(FileXmlDataBaseUd, Traduit("Porte"), typeElement.elements)
            substratPorte = renvoiImageAssocie(FileXmlDataBaseUd, subPortes.Text, typeElement.substrats) '1.28e 
            revetementPorte = renvoiImageAssocie(FileXmlDataBaseUd, rvtPortes.Text, typeElement.revetements)
            laDescriptionPorte = rvtPortes.Text.Trim
            ' A blank coating box gives the resource string id163 as the row description instead
            ' of an empty cell.
            If laDescriptionPorte = "" Then laDescriptionPorte = Resources.GetString("id163").ToString()
            ' When no coating image is found, "Brut.png" is used. The coating image is therefore
            ' always loaded from repRevetements, and the tooltip of cell 8 always shows a file
            ' name.
            If revetementPorte = "" Then
                revetementPorte = "Brut.png"
            End If

            '******charger l'image de localisation associé au revetement****
            '1.33c 
            bmpElmPorte = Nothing
            ' Clearing first means that an empty file name leaves the cell image as Nothing.
            bmpSbtPorte = Nothing
            bmpRvtPorte = Nothing

            '*************récupération des 4 images associés à l'upr*************
            If localisationPorte <> "" Then
                ' The file is opened only if it exists under the application folder, RepDataBase
                ' and RepLocaux. The resized copy is disposed as soon as it is made.
                If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & localisationPorte) Then
                    Using b As New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & localisationPorte)

                        ImageResize(b).Dispose()
                    End Using
                End If


            End If
            '*************charger l'image d'element associé***********

            If elementPorte <> "" Then
                ' Each image path is built as application folder \ RepDataBase \ subfolder \ file
                ' name. The element image comes from repElements, the substrate from repSubstrats
                ' and the coating from repRevetements.
                bmpElmPorte = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & elementPorte))
            End If
            '**************charger l'image de substrat associé***********
            If substratPorte <> "" Then
                bmpSbtPorte = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & substratPorte))
            End If
            '**************charger l'image de revetement associé*****************
            If revetementPorte <> "" Then
                bmpRvtPorte = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & revetementPorte))
            End If
            '************l'image d'emplacement est celle de l'element******
            bmpEmpPorte = bmpElmPorte

            ' Not-measured text and level are reset first, so they stay empty unless cbPorteNM is
            ' checked.
            nmrevetementPorte = ""
            niveauPorte = ""

            '******sauvegarde le revetement dans la colone*****
            If CheckBox4.Checked Then
                Try
                    ' Door texts go to row offset 4 of the infos_revetements table. The door frame
                    ' block writes the same two cells afterwards.
                    ExWs.Cells(posRowplus1 + 4, posCol + 1).Value = rvtPortes.Text
                    ExWs.Cells(posRowplus1 + 4, posCol + 2).Value = subPortes.Text
                Catch ex As Exception

                End Try


            End If

            '****************recup les chaines de caractères pour les pas mesurés****************
            If cbPorteNM.Checked Then
                ' When checked, the not-measured text (resource id162, passed through Traduit when
                ' the row is built) and the raisPortes text fill the last two cells of each door
                ' row.
                nmrevetementPorte = Resources.GetString("id162").ToString()
                niveauPorte = raisPortes.Text
            End If

        End If
        '***************************** dormants de portes    ********************************

        If cbBatiPorte.Checked Then
            ' Same preparation as the doors, for door frames: the element lookup uses Traduit of
            ' "Bati porte", and the substrate and coating come from subBatiporte and rvtBatiPorte.
            localisationBatiPorte = renvoiImageAssocie(FileXmlDataBaseUd, listeLocalisations.Text, typeElement.locaux)
            elementBatiPorte = renvoiImageAssocie(FileXmlDataBaseUd, Traduit("Bati porte"), typeElement.elements)
            substratBatiPorte = renvoiImageAssocie(FileXmlDataBaseUd, subBatiporte.Text, typeElement.substrats) '1.28e 
            revetementBatiPorte = renvoiImageAssocie(FileXmlDataBaseUd, rvtBatiPorte.Text, typeElement.revetements)
            laDescriptionBatiPorte = rvtBatiPorte.Text.Trim
            If laDescriptionBatiPorte = "" Then laDescriptionBatiPorte = Resources.GetString("id163").ToString()
            If revetementBatiPorte = "" Then
                revetementBatiPorte = "Brut.png"
            End If


            bmpElmBatiPorte = Nothing
            bmpSbtBatiPorte = Nothing
            bmpRvtBatiPorte = Nothing


            If localisationBatiPorte <> "" Then
                Using b As New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & localisationBatiPorte)
                    ImageResize(b).Dispose()
                End Using
            End If
            '*************charger l'image d'element associé***********

            If elementBatiPorte <> "" Then
                bmpElmBatiPorte = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & elementBatiPorte))
            End If
            '**************charger l'image de substrat associé***********
            If substratBatiPorte <> "" Then
                bmpSbtBatiPorte = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & substratBatiPorte))
            End If
            '**************charger l'image de revetement associé*****************
            If revetementBatiPorte <> "" Then
                bmpRvtBatiPorte = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & revetementBatiPorte))
            End If

            ' Reset so the frame rows carry not-measured text only when cbBatiPorteNM is checked.
            nmrevetementBatiPorte = ""
            niveauBatiPorte = ""

            If CheckBox4.Checked Then
                Try
                    ' Same row offset 4 as the doors. When both boxes are checked, the frame texts
                    ' written here are the ones left in the sheet.
                    ExWs.Cells(posRowplus1 + 4, posCol + 1).Value = rvtBatiPorte.Text
                    ExWs.Cells(posRowplus1 + 4, posCol + 2).Value = subBatiporte.Text
                Catch ex As Exception

                End Try

            End If

            '****************recup les chaines de caractères pour les pas mesurés****************
            If cbBatiPorteNM.Checked Then
                nmrevetementBatiPorte = Resources.GetString("id162").ToString()
                niveauBatiPorte = raisBatiPorte.Text
            End If

        End If
        '******************************************fenêtres******************************************
        '********************************************************************************************
        If cbFenetre.Checked Then
            ' Window preparation. The element lookup uses Traduit of "Ouvrant fenêtre", while the
            ' row label later uses "Fenêtre".
            localisationFenetre = renvoiImageAssocie(FileXmlDataBaseUd, listeLocalisations.Text, typeElement.locaux)
            elementFenetre = renvoiImageAssocie(FileXmlDataBaseUd, Traduit("Ouvrant fenêtre"), typeElement.elements)
            substratFenetre = renvoiImageAssocie(FileXmlDataBaseUd, subFenetres.Text, typeElement.substrats) '1.28e 
            revetementFenetre = renvoiImageAssocie(FileXmlDataBaseUd, rvtFenetres.Text, typeElement.revetements)
            laDescriptionFenetre = rvtFenetres.Text.Trim
            If laDescriptionFenetre = "" Then laDescriptionFenetre = Resources.GetString("id163").ToString()
            If revetementFenetre = "" Then
                revetementFenetre = "Brut.png"
            End If

            '******charger l'image de localisation associé au revetement****
            '1.33c 
            bmpLoc = Nothing
            bmpElmFenetre = Nothing
            bmpSbtFenetre = Nothing
            bmpRvtFenetre = Nothing

            '*************récupération des 4 images associés à l'upr*************
            If localisationFenetre <> "" Then
                Using b As New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & localisationFenetre)
                    ImageResize(b).Dispose()
                End Using
            End If
            '*************charger l'image d'element associé***********

            If elementFenetre <> "" Then
                bmpElmFenetre = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & elementFenetre))

            End If
            '**************charger l'image de substrat associé***********
            If substratFenetre <> "" Then
                bmpSbtFenetre = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & substratFenetre))
            End If
            '**************charger l'image de revetement associé*****************
            If revetementFenetre <> "" Then
                bmpRvtFenetre = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & revetementFenetre))
            End If

            ' Window rows show the element image in the element cell, in the same way as the doors
            ' use bmpEmpPorte.
            bmpEmpFenetre = bmpElmFenetre

            nmrevetementFenetre = ""
            niveauFenetre = ""

            If CheckBox4.Checked Then
                Try
                    ' Window texts go to row offset 6 of the infos_revetements table.
                    ExWs.Cells(posRowplus1 + 6, posCol + 1).Value = rvtFenetres.Text
                    ExWs.Cells(posRowplus1 + 6, posCol + 2).Value = subFenetres.Text
                Catch ex As Exception

                End Try


            End If

            '****************recup les chaines de caractères pour les pas mesurés****************
            If cbFenetreNM.Checked Then
                ' The not-measured text and raisFenetres fill the last two cells of every window
                ' row when cbFenetreNM is checked.
                nmrevetementFenetre = Resources.GetString("id162").ToString()
                niveauFenetre = raisFenetres.Text
            End If

        End If
        '***************************** dormants de fenêtres    ********************************
        If cbDormFenetre.Checked Then
            ' Window frame preparation, with the element lookup on Traduit of "Bati fenêtre". The
            ' frame rows later use the label "Dormant fenêtre".
            localisationDormFenetre = renvoiImageAssocie(FileXmlDataBaseUd, listeLocalisations.Text, typeElement.locaux)
            elementDormFenetre = renvoiImageAssocie(FileXmlDataBaseUd, Traduit("Bati fenêtre"), typeElement.elements)
            substratDormFenetre = renvoiImageAssocie(FileXmlDataBaseUd, subDormFenetres.Text, typeElement.substrats) '1.28e 
            revetementDormFenetre = renvoiImageAssocie(FileXmlDataBaseUd, rvtDormFenetres.Text, typeElement.revetements)
            laDescriptionDormFenetre = rvtDormFenetres.Text.Trim
            If laDescriptionDormFenetre = "" Then laDescriptionDormFenetre = Resources.GetString("id163").ToString()
            If revetementDormFenetre = "" Then
                revetementDormFenetre = "Brut.png"
            End If

            '******charger l'image de localisation associé au revetement****
            '1.33c 
            bmpLoc = Nothing
            bmpElm = Nothing
            bmpSbtDormFenetre = Nothing
            bmpRvtDormFenetre = Nothing

            '*************récupération des 4 images associés à l'upr*************
            If localisationDormFenetre <> "" Then
                Using b As New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & localisationDormFenetre)
                    ImageResize(b).Dispose()
                End Using


            End If
            '*************charger l'image d'element associé***********

            If elementDormFenetre <> "" Then
                bmpElmDormFenetre = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & elementDormFenetre))

            End If
            '**************charger l'image de substrat associé***********
            If substratDormFenetre <> "" Then
                bmpSbtDormFenetre = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & substratDormFenetre))
            End If
            '**************charger l'image de revetement associé*****************
            If revetementDormFenetre <> "" Then
                bmpRvtDormFenetre = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & revetementDormFenetre))
            End If

            nmrevetementDormFenetre = ""
            niveauDormFenetre = ""

            If CheckBox4.Checked Then
                Try
                    ' Window frame texts go to row offset 7.
                    ExWs.Cells(posRowplus1 + 7, posCol + 1).Value = rvtDormFenetres.Text
                    ExWs.Cells(posRowplus1 + 7, posCol + 2).Value = subDormFenetres.Text
                Catch ex As Exception

                End Try


            End If

            '****************recup les chaines de caractères pour les pas mesurés****************
            If cbDormFenetreNM.Checked Then
                ' Not-measured values for window frames come from resource id162 and
                ' raisDormFenetres.
                nmrevetementDormFenetre = Resources.GetString("id162").ToString()
                niveauDormFenetre = raisDormFenetres.Text
            End If
        End If
        '******************************************************************************************
        '***************************** volets    ********************************
        If cbVolets.Checked Then
            ' Shutter preparation, with the element lookup on Traduit of "Volet". Shutters follow
            ' the window positions and have no int./ext. split.
            localisationVolet = renvoiImageAssocie(FileXmlDataBaseUd, listeLocalisations.Text, typeElement.locaux)
            elementVolet = renvoiImageAssocie(FileXmlDataBaseUd, Traduit("Volet"), typeElement.elements)
            substratVolet = renvoiImageAssocie(FileXmlDataBaseUd, subVolets.Text, typeElement.substrats) '1.28e 
            revetementVolet = renvoiImageAssocie(FileXmlDataBaseUd, rvtVolets.Text, typeElement.revetements)
            laDescriptionVolet = rvtVolets.Text.Trim
            If laDescriptionVolet = "" Then laDescriptionVolet = Resources.GetString("id163").ToString()
            If revetementVolet = "" Then
                revetementVolet = "Brut.png"
            End If

            '******charger l'image de localisation associé au revetement****
            '1.33c 
            bmpLoc = Nothing

            bmpElmVolet = Nothing
            bmpSbtVolet = Nothing
            bmpRvtVolet = Nothing

            '*************récupération des 4 images associés à l'upr*************
            If localisationVolet <> "" Then
                Using b As New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & localisationVolet)
                    ImageResize(b).Dispose()
                End Using


            End If
            '*************charger l'image d'element associé***********

            If elementVolet <> "" Then
                bmpElmVolet = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & elementVolet))

            End If
            '**************charger l'image de substrat associé***********
            If substratVolet <> "" Then
                bmpSbtVolet = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & substratVolet))
            End If
            '**************charger l'image de revetement associé*****************
            If revetementVolet <> "" Then
                bmpRvtVolet = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & revetementVolet))
            End If

            nmrevetementVolet = ""
            niveauVolet = ""

            If CheckBox4.Checked Then
                Try
                    ' Shutter texts go to row offset 9.
                    ExWs.Cells(posRowplus1 + 9, posCol + 1).Value = rvtVolets.Text
                    ExWs.Cells(posRowplus1 + 9, posCol + 2).Value = subVolets.Text
                Catch ex As Exception

                End Try


            End If

            '****************recup les chaines de caractères pour les pas mesurés****************
            If cbVoletsNM.Checked Then
                nmrevetementVolet = Resources.GetString("id162").ToString()
                niveauVolet = raisVolets.Text
            End If
        End If

        '**************************************************************************************

        If cbMurs.Checked Then
            '************Lit les infos associés au mur de la fiche*********

            ImageLocal = renvoiImageAssocie(FileXmlDataBaseUd, listeLocalisations.Text, typeElement.locaux)
            ' Wall values are looked up here; the openings prepared above are placed on walls
            ' inside the loop below.
            ImageElement = renvoiImageAssocie(FileXmlDataBaseUd, Traduit("Mur"), typeElement.elements)
            ImageSubstrat = renvoiImageAssocie(FileXmlDataBaseUd, SubMurs.Text, typeElement.substrats) '1.28e 
            ImageRevetement = renvoiImageAssocie(FileXmlDataBaseUd, rvtMurs.Text, typeElement.revetements)
            laDescription = rvtMurs.Text.Trim
            If laDescription = "" Then laDescription = Resources.GetString("id163").ToString()
            If ImageRevetement = "" Then
                ImageRevetement = "Brut.png"
            End If

            '******charger l'image de localisation associé au revetement****
            '1.33c
            bmpLoc = Nothing
            bmpElm = Nothing
            bmpSbt = Nothing
            bmRvtMur = Nothing
            '*************récupération des 4 images associés à l'upr*************
            If ImageLocal <> "" Then
                ' This localisation bitmap is also used in cell 0 of every door, frame, window and
                ' shutter row on the walls.
                bmpLoc = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & ImageLocal))


            End If
            '*************charger l'image d'element associé***********

            If ImageElement <> "" Then
                bmpElm = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & ImageElement))
            End If
            '**************charger l'image de substrat associé***********
            If ImageSubstrat <> "" Then
                bmpSbt = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & ImageSubstrat))
            End If
            '**************charger l'image de revetement associé*****************
            If ImageRevetement <> "" Then
                bmRvtMur = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & ImageRevetement))
            End If

            nmrevetementMur = ""
            niveau = ""

            '******sauvegarde le revetement dans la colone*****
            If CheckBox4.Checked Then
                Try
                    ' Wall texts go to row offset 1 of the infos_revetements table.
                    ExWs.Cells(posRowplus1 + 1, posCol + 1).Value = rvtMurs.Text
                    ExWs.Cells(posRowplus1 + 1, posCol + 2).Value = SubMurs.Text
                Catch ex As Exception

                End Try
            End If

            '****************recup les chaines de caractères pour les pas mesurés****************
            If cbMursNM.Checked Then
                nmrevetementMur = Resources.GetString("id162").ToString()
                ' raisMurs is passed as is, while the not-measured text goes through Traduit when
                ' the cells are created.
                niveau = raisMurs.Text
            End If

            ' Layout stays suspended while rows are added and is resumed after the ceiling and
            ' plinth rows.
            dgvUds.SuspendLayout()
            '******ajoute nbmurs avec les chaines de caractères portes fenetres*******
            For i = 1 To nbMurs.Value


                '**********créé la nouvelle ditgvcell**********
                itemDgvUd = New DataGridViewRow
                ' For example, murDepart "A" gives c = 65, so i = 3 gives "C". With three walls
                ' the letters are A, B and C.
                lettreMur = CStr(Chr(c - 1 + i))

                ' The sixteen values fill the cells in grid column order: localisation image and
                ' text, element image and label, wall letter, substrate image and text, coating
                ' image and description, the acquisition icon, two empty cells, the not-measured
                ' text and the level.
                itemDgvUd.CreateCells(dgvUds, False, bmpLoc, ajout & listeLocalisations.Text, bmpElm, Traduit("Mur"), lettreMur, bmpSbt, SubMurs.Text, bmRvtMur, laDescription, My.Resources._20_acquisition, "", "", Traduit(nmrevetementMur), niveau)

                '************color code les cols location element emplacement substrat revetement*******

                itemDgvUd.Cells(col0).Style.BackColor = bc.Color

                itemDgvUd.Cells(col1).Style.BackColor = bc.Color

                itemDgvUd.Cells(col2).Style.BackColor = bc.Color

                itemDgvUd.Cells(col3).Style.BackColor = bc.Color

                ' Tooltips show the image file names found in the database, so an empty lookup
                ' gives an empty tooltip, except on the coating cell, which has the "Brut.png"
                ' fallback.
                itemDgvUd.Cells(col0).ToolTipText = ImageLocal
                itemDgvUd.Cells(col1).ToolTipText = ImageElement
                itemDgvUd.Cells(col2).ToolTipText = ImageSubstrat
                itemDgvUd.Cells(col3).ToolTipText = ImageRevetement

                ' When appending, rows for one wall come in this order: the wall, then for each
                ' door its door rows and frame rows, then for each window its window rows, frame
                ' rows and shutter row.
                If CheckBoxAjouteEnFin.Checked Then
                    dgvUds.Rows.Add(itemDgvUd)
                Else
                    'ajoute au debut
                    j = If(dgvUds.CurrentCell Is Nothing, 0, dgvUds.CurrentCell.RowIndex)
                    ' With no current cell, the first insertion goes to index 0. The opening,
                    ' ceiling and plinth insertions below read CurrentCell.RowIndex directly.
                    dgvUds.Rows.Insert(j, itemDgvUd)
                End If


                '*******ajoute les*****
                nbporte = nbPortes.Value
                Array.Clear(portesFenetresMur, 0, portesFenetresMur.Length)
                '**ajoute les portes devant les murs cochés
                For p = 1 To nbporte
                    '************Portes UD liés au mur posé**************
                    If cbPorte.Checked = True Then
                        '**********s'il y a une liste de mur avec portes et fenetres => la respecte, sinon ajoute la porte après chaque mur
                        If posPorteMurs.Text <> "" Then
                            ' With a position list, character k places door k. For example, "ACC"
                            ' with three doors puts door 1 on wall A and doors 2 and 3 on wall C.
                            ' A door numbered past the list's length finds an empty slot and gets
                            ' no row.
                            For j = 1 To posPorteMurs.TextLength
                                portesFenetresMur(j) = posPorteMurs.Text.Substring(j - 1, 1)
                            Next
                        Else
                            ' Without a list, door p goes on wall p: with murDepart "A", door 2
                            ' goes on "B". With more doors than walls, the extra doors match no
                            ' wall letter and get no row.
                            portesFenetresMur(p) = Chr(c - 1 + p).ToString
                        End If
                        'ajoute une porte si ce mur là a une porte
                        If portesFenetresMur(p) = lettreMur Then
                            ' The number is added only when several doors exist, and it is the
                            ' door's own index p. So a wall holding only door 2 shows "Porte 2".
                            If nbporte > 1 Then
                                locaux = Traduit("Porte") & " " & p
                            Else
                                locaux = Traduit("Porte")
                            End If
                            ' With the int./ext. box checked, each door gives two rows: this one
                            ' marked " (int.)" and a second one marked " (ext.)" below.
                            If cbPorteIntExt.Checked Then
                                locaux &= " (int.)"
                            End If
                            itemDgvUd = New DataGridViewRow
                            ' Door rows use the wall's localisation image, the door element image,
                            ' the door substrate and coating, and the door's wall letter in cell
                            ' 4.
                            itemDgvUd.CreateCells(dgvUds, False, bmpLoc, ajout & listeLocalisations.Text, bmpEmpPorte, locaux, portesFenetresMur(p), bmpSbtPorte, subPortes.Text, bmpRvtPorte, laDescriptionPorte, My.Resources._20_acquisition, "", "", Traduit(nmrevetementPorte), niveauPorte)
                            itemDgvUd.Cells(col0).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col1).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col2).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col3).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col0).ToolTipText = localisationPorte
                            itemDgvUd.Cells(col1).ToolTipText = elementPorte
                            itemDgvUd.Cells(col2).ToolTipText = substratPorte
                            itemDgvUd.Cells(col3).ToolTipText = revetementPorte
                            If CheckBoxAjouteEnFin.Checked Then
                                dgvUds.Rows.Add(itemDgvUd)
                            Else
                                'ajoute au debut
                                j = dgvUds.CurrentCell.RowIndex
                                ' Inserted at the current row's index, like the wall row.
                                dgvUds.Rows.Insert(j, itemDgvUd)
                            End If
                            ' The exterior row is built from the same values as the interior one;
                            ' only the suffix differs.
                            If cbPorteIntExt.Checked Then
                                If nbporte > 1 Then
                                    locaux = Traduit("Porte") & " " & p
                                Else
                                    locaux = Traduit("Porte")
                                End If
                                locaux &= " (ext.)"
                                itemDgvUd = New DataGridViewRow
                                itemDgvUd.CreateCells(dgvUds, False, bmpLoc, ajout & listeLocalisations.Text, bmpEmpPorte, locaux, portesFenetresMur(p), bmpSbtPorte, subPortes.Text, bmpRvtPorte, laDescriptionPorte, My.Resources._20_acquisition, "", "", Traduit(nmrevetementPorte), niveauPorte)
                                itemDgvUd.Cells(col0).Style.BackColor = bc.Color

                                itemDgvUd.Cells(col1).Style.BackColor = bc.Color

                                itemDgvUd.Cells(col2).Style.BackColor = bc.Color

                                itemDgvUd.Cells(col3).Style.BackColor = bc.Color

                                itemDgvUd.Cells(col0).ToolTipText = localisationPorte
                                itemDgvUd.Cells(col1).ToolTipText = elementPorte
                                itemDgvUd.Cells(col2).ToolTipText = substratPorte
                                itemDgvUd.Cells(col3).ToolTipText = revetementPorte
                                If CheckBoxAjouteEnFin.Checked Then
                                    dgvUds.Rows.Add(itemDgvUd)
                                Else
                                    'ajoute au debut
                                    j = dgvUds.CurrentCell.RowIndex
                                    dgvUds.Rows.Insert(j, itemDgvUd)
                                End If
                            End If

                        End If

                    End If
                    '************Dormants de portes UD liés au mur posé**************
                    If cbBatiPorte.Checked = True Then
                        ' The list or default placement is rebuilt exactly as for the doors, so
                        ' each frame lands on the same wall as the door with the same number.
                        If posPorteMurs.Text <> "" Then
                            For j = 1 To posPorteMurs.TextLength
                                portesFenetresMur(j) = posPorteMurs.Text.Substring(j - 1, 1)
                            Next
                        Else
                            portesFenetresMur(p) = Chr(c - 1 + p).ToString
                        End If
                        'ajoute un dormant si ce mur là a une porte
                        If portesFenetresMur(p) = lettreMur Then
                            If nbporte > 1 Then
                                ' The label uses "Dormant porte", while the image lookup used
                                ' "Bati porte".
                                locaux = Traduit("Dormant porte") & " " & p
                            Else
                                locaux = Traduit("Dormant porte")
                            End If
                            ' Frames follow the doors' int./ext. box, not a box of their own.
                            If cbPorteIntExt.Checked Then
                                locaux &= " (int.)"
                            End If
                            itemDgvUd = New DataGridViewRow
                            itemDgvUd.CreateCells(dgvUds, False, bmpLoc, ajout & listeLocalisations.Text, bmpElmBatiPorte, locaux, portesFenetresMur(p), bmpSbtBatiPorte, subBatiporte.Text, bmpRvtBatiPorte, laDescriptionBatiPorte, My.Resources._20_acquisition, "", "", Traduit(nmrevetementBatiPorte), niveauBatiPorte)
                            itemDgvUd.Cells(col0).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col1).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col2).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col3).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col0).ToolTipText = localisationBatiPorte
                            itemDgvUd.Cells(col1).ToolTipText = elementBatiPorte
                            itemDgvUd.Cells(col2).ToolTipText = substratBatiPorte
                            itemDgvUd.Cells(col3).ToolTipText = revetementBatiPorte
                            If CheckBoxAjouteEnFin.Checked Then
                                dgvUds.Rows.Add(itemDgvUd)
                            Else
                                'ajoute au debut
                                j = dgvUds.CurrentCell.RowIndex
                                dgvUds.Rows.Insert(j, itemDgvUd)
                            End If
                            If cbPorteIntExt.Checked Then
                                If nbporte > 1 Then
                                    locaux = Traduit("Dormant porte") & " " & p
                                Else
                                    locaux = Traduit("Dormant porte")
                                End If
                                locaux &= " (ext.)"
                                itemDgvUd = New DataGridViewRow
                                itemDgvUd.CreateCells(dgvUds, False, bmpLoc, ajout & listeLocalisations.Text, bmpElmBatiPorte, locaux, portesFenetresMur(p), bmpSbtBatiPorte, subBatiporte.Text, bmpRvtBatiPorte, laDescriptionBatiPorte, My.Resources._20_acquisition, "", "", Traduit(nmrevetementBatiPorte), niveauBatiPorte)
                                itemDgvUd.Cells(col0).Style.BackColor = bc.Color

                                itemDgvUd.Cells(col1).Style.BackColor = bc.Color

                                itemDgvUd.Cells(col2).Style.BackColor = bc.Color

                                itemDgvUd.Cells(col3).Style.BackColor = bc.Color

                                itemDgvUd.Cells(col0).ToolTipText = localisationBatiPorte
                                itemDgvUd.Cells(col1).ToolTipText = elementBatiPorte
                                itemDgvUd.Cells(col2).ToolTipText = substratBatiPorte
                                itemDgvUd.Cells(col3).ToolTipText = revetementBatiPorte
                                If CheckBoxAjouteEnFin.Checked Then
                                    dgvUds.Rows.Add(itemDgvUd)
                                Else
                                    'ajoute au debut
                                    j = dgvUds.CurrentCell.RowIndex
                                    dgvUds.Rows.Insert(j, itemDgvUd)
                                End If
                            End If

                        End If

                    End If
                Next
                ' Windows use their own count, and the slots are cleared again so that door
                ' letters cannot match a window.
                nbporte = nbFnetres.Value
                Array.Clear(portesFenetresMur, 0, portesFenetresMur.Length)

                '************Fenetres UD liés à un mur**************
                For p = 1 To nbporte
                    If cbFenetre.Checked = True Then
                        '**********s'il y a une liste de mur avec portes et fenetres => la respecte, sinon ajoute la fenetre après chaque mur
                        If posFenMurs.Text <> "" Then
                            ' The window list works like the door list. For example, "BD" with two
                            ' windows puts window 1 on wall B and window 2 on wall D.
                            For j = 1 To posFenMurs.TextLength
                                portesFenetresMur(j) = posFenMurs.Text.Substring(j - 1, 1)
                            Next
                        Else
                            portesFenetresMur(p) = Chr(c - 1 + p).ToString
                        End If
                        'ajoute une fenetre si ce mur là a une fenetre
                        If portesFenetresMur(p) = lettreMur Then
                            ' The number suffix depends on the window count, which is now held in
                            ' nbporte.
                            If nbporte > 1 Then
                                locaux = Traduit("Fenêtre") & " " & p
                            Else
                                locaux = Traduit("Fenêtre")
                            End If
                            ' cbFenetreIntExt controls the int./ext. split for windows and their
                            ' frames.
                            If cbFenetreIntExt.Checked Then
                                locaux &= " (int.)"
                            End If
                            itemDgvUd = New DataGridViewRow
                            ' Window rows use bmpEmpFenetre, which is the window element image.
                            itemDgvUd.CreateCells(dgvUds, False, bmpLoc, ajout & listeLocalisations.Text, bmpEmpFenetre, locaux, portesFenetresMur(p), bmpSbtFenetre, subFenetres.Text, bmpRvtFenetre, laDescriptionFenetre, My.Resources._20_acquisition, "", "", Traduit(nmrevetementFenetre), niveauFenetre)
                            itemDgvUd.Cells(col0).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col1).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col2).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col3).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col0).ToolTipText = localisationFenetre
                            itemDgvUd.Cells(col1).ToolTipText = elementFenetre
                            itemDgvUd.Cells(col2).ToolTipText = substratFenetre
                            itemDgvUd.Cells(col3).ToolTipText = revetementFenetre
                            If CheckBoxAjouteEnFin.Checked Then
                                dgvUds.Rows.Add(itemDgvUd)
                            Else
                                'ajoute au debut
                                j = dgvUds.CurrentCell.RowIndex
                                dgvUds.Rows.Insert(j, itemDgvUd)
                            End If
                            If cbFenetreIntExt.Checked Then

                                If nbporte > 1 Then
                                    locaux = Traduit("Fenêtre") & " " & p
                                Else
                                    locaux = Traduit("Fenêtre")
                                End If
                                locaux &= " (ext.)"
                                itemDgvUd = New DataGridViewRow
                                itemDgvUd.CreateCells(dgvUds, False, bmpLoc, ajout & listeLocalisations.Text, bmpEmpFenetre, locaux, portesFenetresMur(p), bmpSbtFenetre, subFenetres.Text, bmpRvtFenetre, laDescriptionFenetre, My.Resources._20_acquisition, "", "", Traduit(nmrevetementFenetre), niveauFenetre)
                                itemDgvUd.Cells(col0).Style.BackColor = bc.Color

                                itemDgvUd.Cells(col1).Style.BackColor = bc.Color

                                itemDgvUd.Cells(col2).Style.BackColor = bc.Color

                                itemDgvUd.Cells(col3).Style.BackColor = bc.Color

                                itemDgvUd.Cells(col0).ToolTipText = localisationFenetre
                                itemDgvUd.Cells(col1).ToolTipText = elementFenetre
                                itemDgvUd.Cells(col2).ToolTipText = substratFenetre
                                itemDgvUd.Cells(col3).ToolTipText = revetementFenetre
                                If CheckBoxAjouteEnFin.Checked Then
                                    dgvUds.Rows.Add(itemDgvUd)
                                Else
                                    'ajoute au debut
                                    j = dgvUds.CurrentCell.RowIndex
                                    dgvUds.Rows.Insert(j, itemDgvUd)
                                End If
                            End If

                        End If

                    End If
                    '************dormants de fenetres*********************************************
                    '**********s'il y a une liste de mur avec portes et fenetres => la respecte, sinon ajoute le dormant après chaque mur
                    If cbDormFenetre.Checked = True Then
                        ' Window frames follow the same window positions, so each frame lands on
                        ' the wall of the window with the same number.
                        If posFenMurs.Text <> "" Then
                            For j = 1 To posFenMurs.TextLength
                                portesFenetresMur(j) = posFenMurs.Text.Substring(j - 1, 1)
                            Next
                        Else
                            portesFenetresMur(p) = Chr(c - 1 + p).ToString
                        End If
                        'ajoute un dormant si ce mur là a une fenetre
                        If portesFenetresMur(p) = lettreMur Then
                            If nbporte > 1 Then
                                locaux = Traduit("Dormant fenêtre") & " " & p
                            Else
                                locaux = Traduit("Dormant fenêtre")
                            End If
                            ' Window frames are split into int./ext. rows when the window box is
                            ' checked.
                            If cbFenetreIntExt.Checked Then
                                locaux &= " (int.)"
                            End If
                            itemDgvUd = New DataGridViewRow
                            itemDgvUd.CreateCells(dgvUds, False, bmpLoc, ajout & listeLocalisations.Text, bmpElmDormFenetre, locaux, portesFenetresMur(p), bmpSbtDormFenetre, subDormFenetres.Text, bmpRvtDormFenetre, laDescriptionDormFenetre, My.Resources._20_acquisition, "", "", Traduit(nmrevetementDormFenetre), niveauDormFenetre)
                            itemDgvUd.Cells(col0).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col1).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col2).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col3).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col0).ToolTipText = localisationDormFenetre
                            itemDgvUd.Cells(col1).ToolTipText = elementDormFenetre
                            itemDgvUd.Cells(col2).ToolTipText = substratDormFenetre
                            itemDgvUd.Cells(col3).ToolTipText = revetementDormFenetre
                            If CheckBoxAjouteEnFin.Checked Then
                                dgvUds.Rows.Add(itemDgvUd)
                            Else
                                'ajoute au debut
                                j = dgvUds.CurrentCell.RowIndex
                                dgvUds.Rows.Insert(j, itemDgvUd)
                            End If
                            If cbFenetreIntExt.Checked Then
                                If nbporte > 1 Then
                                    locaux = Traduit("Dormant fenêtre") & " " & p
                                Else
                                    locaux = Traduit("Dormant fenêtre")
                                End If
                                locaux &= " (ext.)"
                                itemDgvUd = New DataGridViewRow
                                itemDgvUd.CreateCells(dgvUds, False, bmpLoc, ajout & listeLocalisations.Text, bmpElmDormFenetre, locaux, portesFenetresMur(p), bmpSbtDormFenetre, subDormFenetres.Text, bmpRvtDormFenetre, laDescriptionDormFenetre, My.Resources._20_acquisition, "", "", Traduit(nmrevetementDormFenetre), niveauDormFenetre)
                                itemDgvUd.Cells(col0).Style.BackColor = bc.Color

                                itemDgvUd.Cells(col1).Style.BackColor = bc.Color

                                itemDgvUd.Cells(col2).Style.BackColor = bc.Color

                                itemDgvUd.Cells(col3).Style.BackColor = bc.Color

                                itemDgvUd.Cells(col0).ToolTipText = localisationDormFenetre
                                itemDgvUd.Cells(col1).ToolTipText = elementDormFenetre
                                itemDgvUd.Cells(col2).ToolTipText = substratDormFenetre
                                itemDgvUd.Cells(col3).ToolTipText = revetementDormFenetre
                                If CheckBoxAjouteEnFin.Checked Then
                                    dgvUds.Rows.Add(itemDgvUd)
                                Else
                                    'ajoute au debut
                                    j = dgvUds.CurrentCell.RowIndex
                                    dgvUds.Rows.Insert(j, itemDgvUd)
                                End If
                            End If

                        End If
                    End If
                    '*********************ajout des volets*****************
                    If cbVolets.Checked = True Then
                        ' Shutters follow the window positions too.
                        If posFenMurs.Text <> "" Then
                            For j = 1 To posFenMurs.TextLength
                                portesFenetresMur(j) = posFenMurs.Text.Substring(j - 1, 1)
                            Next
                        Else
                            portesFenetresMur(p) = Chr(c - 1 + p).ToString
                        End If
                        'ajoute un volet si ce mur là a une fenetre
                        If portesFenetresMur(p) = lettreMur Then
                            itemDgvUd = New DataGridViewRow
                            ' Each matching window slot gives exactly one shutter row, numbered
                            ' like the windows.
                            If nbporte > 1 Then
                                locaux = Traduit("Volet") & " " & p
                            Else
                                locaux = Traduit("Volet")
                            End If

                            itemDgvUd.CreateCells(dgvUds, False, bmpLoc, ajout & listeLocalisations.Text, bmpElmVolet, locaux, portesFenetresMur(p), bmpSbtVolet, subVolets.Text, bmpRvtVolet, laDescriptionVolet, My.Resources._20_acquisition, "", "", Traduit(nmrevetementVolet), niveauVolet)
                            itemDgvUd.Cells(col0).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col1).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col2).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col3).Style.BackColor = bc.Color

                            itemDgvUd.Cells(col0).ToolTipText = localisationVolet
                            itemDgvUd.Cells(col1).ToolTipText = elementVolet
                            itemDgvUd.Cells(col2).ToolTipText = substratVolet
                            itemDgvUd.Cells(col3).ToolTipText = revetementVolet
                            If CheckBoxAjouteEnFin.Checked Then
                                dgvUds.Rows.Add(itemDgvUd)
                            Else
                                'ajoute au debut
                                j = dgvUds.CurrentCell.RowIndex
                                dgvUds.Rows.Insert(j, itemDgvUd)
                            End If
                        End If

                    End If

                Next

            Next
        End If

        '*****************************************************************************************************
        '***************************** plafond    ********************************
        If cbPlafond.Checked = True Then
            ' The ceiling reuses the wall variables. It gives a single row that is not tied to any
            ' wall, and is added whether or not walls were built.
            ImageLocal = renvoiImageAssocie(FileXmlDataBaseUd, listeLocalisations.Text, typeElement.locaux)
            ImageElement = renvoiImageAssocie(FileXmlDataBaseUd, Traduit("Plafond"), typeElement.elements)
            ImageSubstrat = renvoiImageAssocie(FileXmlDataBaseUd, subPlafond.Text, typeElement.substrats) '1.28e 
            ImageRevetement = renvoiImageAssocie(FileXmlDataBaseUd, rvtPlafond.Text, typeElement.revetements)

            laDescriptionPLafond = rvtPlafond.Text.Trim
            If laDescriptionPLafond = "" Then
                laDescriptionPLafond = Resources.GetString("id163").ToString
            End If
            If ImageRevetement = "" Then
                ImageRevetement = "Brut.png"
            End If

            '******charger l'image de localisation associé au revetement****
            '1.33c
            bmpLoc = Nothing
            ' Clearing the shared bitmaps keeps the wall images out of the ceiling row when a
            ' lookup returns no file name.
            bmpElm = Nothing
            bmpSbt = Nothing
            bmRvtMur = Nothing
            '*************récupération des 4 images associés à l'upr*************
            If ImageLocal <> "" Then
                bmpLoc = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & ImageLocal))


            End If
            '*************charger l'image d'element associé***********

            If ImageElement <> "" Then
                bmpElm = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & ImageElement))
            End If
            '**************charger l'image de substrat associé***********
            If ImageSubstrat <> "" Then
                bmpSbt = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & ImageSubstrat))
            End If
            '**************charger l'image de revetement associé*****************
            If ImageRevetement <> "" Then
                bmRvtMur = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & ImageRevetement))
            End If

            ' Resetting the shared not-measured values keeps the wall's choice from carrying over
            ' to the ceiling.
            nmrevetementMur = ""
            niveau = ""

            '******sauvegarde le revetement dans la colone*****
            If CheckBox4.Checked Then
                Try
                    ' Ceiling texts go to row offset 3.
                    ExWs.Cells(posRowplus1 + 3, posCol + 1).Value = rvtPlafond.Text
                    ExWs.Cells(posRowplus1 + 3, posCol + 2).Value = subPlafond.Text
                Catch ex As Exception

                End Try


            End If


            '****************recup les chaines de caractères pour les pas mesurés****************


            If cbPlafondNM.Checked Then
                nmrevetementMur = Resources.GetString("id162").ToString()
                niveau = raisPlafonds.Text
            End If


            itemDgvUd = New DataGridViewRow


            ' The wall letter cell is left empty for the ceiling.
            itemDgvUd.CreateCells(dgvUds, False, bmpLoc, ajout & listeLocalisations.Text, bmpElm, Traduit("Plafond"), "", bmpSbt, subPlafond.Text, bmRvtMur, laDescriptionPLafond, My.Resources._20_acquisition, "", "", Traduit(nmrevetementMur), niveau)

            itemDgvUd.Cells(col0).Style.BackColor = bc.Color

            itemDgvUd.Cells(col1).Style.BackColor = bc.Color

            itemDgvUd.Cells(col2).Style.BackColor = bc.Color

            itemDgvUd.Cells(col3).Style.BackColor = bc.Color

            itemDgvUd.Cells(col0).ToolTipText = ImageLocal
            itemDgvUd.Cells(col1).ToolTipText = ImageElement
            itemDgvUd.Cells(col2).ToolTipText = ImageSubstrat
            itemDgvUd.Cells(col3).ToolTipText = ImageRevetement
            If CheckBoxAjouteEnFin.Checked Then
                dgvUds.Rows.Add(itemDgvUd)
            Else
                'ajoute au debut
                j = dgvUds.CurrentCell.RowIndex
                ' Inserted at the current row's index, like the other rows.
                dgvUds.Rows.Insert(j, itemDgvUd)
            End If
        End If
        '*****************************************************************************************************
        '***************************** plinthes    ********************************
        If cbPlinthe.Checked = True Then
            ' The plinth gives one row with the same steps as the ceiling, with the element lookup
            ' on Traduit of "Plinthe".
            ImageLocal = renvoiImageAssocie(FileXmlDataBaseUd, listeLocalisations.Text, typeElement.locaux)
            ImageElement = renvoiImageAssocie(FileXmlDataBaseUd, Traduit("Plinthe"), typeElement.elements)
            ImageSubstrat = renvoiImageAssocie(FileXmlDataBaseUd, subPlinthes.Text, typeElement.substrats) '1.28e 
            ImageRevetement = renvoiImageAssocie(FileXmlDataBaseUd, rvtPlinthes.Text, typeElement.revetements)
            laDescriptionPlinthe = rvtPlinthes.Text.Trim
            If laDescriptionPlinthe = "" Then laDescriptionPlinthe = Resources.GetString("id163").ToString()
            If ImageRevetement = "" Then
                ImageRevetement = "Brut.png"
            End If

            '******charger l'image de localisation associé au revetement****
            '1.33c 
            bmpLoc = Nothing
            ' These are cleared again so the ceiling images are not reused for the plinth.
            bmpElm = Nothing
            bmpSbt = Nothing
            bmRvtMur = Nothing
            '*************récupération des 4 images associés à l'upr*************
            If ImageLocal <> "" Then
                bmpLoc = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & RepLocaux & "\" & ImageLocal))


            End If
            '*************charger l'image d'element associé***********

            If ImageElement <> "" Then
                bmpElm = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repElements & "\" & ImageElement))
            End If
            '**************charger l'image de substrat associé***********
            If ImageSubstrat <> "" Then
                bmpSbt = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repSubstrats & "\" & ImageSubstrat))
            End If
            '**************charger l'image de revetement associé*****************
            If ImageRevetement <> "" Then
                bmRvtMur = ImageResize(New Bitmap(My.Application.Info.DirectoryPath & "\" & RepDataBase & "\" & repRevetements & "\" & ImageRevetement))
            End If

            ' Reset so the plinth row carries not-measured values only when cbPlintheNM is
            ' checked.
            nmrevetementMur = ""
            niveau = ""

            '******sauvegarde le revetement dans la colone*****
            If CheckBox4.Checked Then
                Try
                    ' Plinth texts go to row offset 8.
                    ExWs.Cells(posRowplus1 + 8, posCol + 1).Value = rvtPlinthes.Text
                    ExWs.Cells(posRowplus1 + 8, posCol + 2).Value = subPlinthes.Text
                Catch ex As Exception

                End Try


            End If

            '****************recup les chaines de caractères pour les pas mesurés****************

            If cbPlintheNM.Checked Then
                nmrevetementMur = Resources.GetString("id162").ToString()
                niveau = raisPlinthes.Text
            End If


            itemDgvUd = New DataGridViewRow


            ' The plinth row also leaves the wall letter cell empty.
            itemDgvUd.CreateCells(dgvUds, False, bmpLoc, ajout & listeLocalisations.Text, bmpElm, Traduit("Plinthe"), "", bmpSbt, subPlinthes.Text, bmRvtMur, laDescriptionPlinthe, My.Resources._20_acquisition, "", "", Traduit(nmrevetementMur), niveau)

            itemDgvUd.Cells(col0).Style.BackColor = bc.Color

            itemDgvUd.Cells(col1).Style.BackColor = bc.Color

            itemDgvUd.Cells(col2).Style.BackColor = bc.Color

            itemDgvUd.Cells(col3).Style.BackColor = bc.Color

            itemDgvUd.Cells(col0).ToolTipText = ImageLocal
            itemDgvUd.Cells(col1).ToolTipText = ImageElement
            itemDgvUd.Cells(col2).ToolTipText = ImageSubstrat
            itemDgvUd.Cells(col3).ToolTipText = ImageRevetement
            If CheckBoxAjouteEnFin.Checked Then
                dgvUds.Rows.Add(itemDgvUd)
            Else
                'ajoute au debut
                j = dgvUds.CurrentCell.RowIndex
                dgvUds.Rows.Insert(j, itemDgvUd)
            End If
        End If
        ' Resumes the layout of dgvUds after all new rows, whichever element boxes were checked.
        dgvUds.ResumeLayout()


        '*************compte et affiches le nombre d'uds*****************
        NewFrmUd.nbUds.Text = NewFrmUd.dgvUds.Rows.Count & " " & Resources.GetString("id106").ToString

        itemDgvUd = Nothing

        If CheckBoxAjouteEnFin.Checked Then
            ' In append mode the new rows are at the bottom, so the grid scrolls to show its last
            ' row.
            dgvUds.FirstDisplayedScrollingRowIndex = dgvUds.RowCount - 1
        End If
        ' Puts back the default cursor set aside at the start.
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

End Class
