' Records check readings of reference standards as rows in the shared tableMesuresDt table. On
' load, the combo box is filled with the standard values listed in peltevo.ini. The radio buttons
' choose the label stored in each row's Localisation column. Button1 checks the typed reading,
' adds a row with mostly empty or zero fields at the top of the table, then calls
' numeroteMesuresDt. Choosing another combo entry clears the entry so the next reading can be
' typed.
Imports System.Windows.Forms.DataVisualization
Imports MesuresFEnX.ModuleFEnX
Imports dossierUDs2023.dossierUDs
Imports oneDriveConvert.OneDriveCvt
Imports renmeNix.comFicsEtFolders

Imports Microsoft.Win32
Imports System.Net.Mail
Public Class mesuresEtalons

    Dim mesureFaite As Boolean
    ''' <summary>
    ''' Label written to Localisation; it is set only by the radio button handlers and stays Nothing
    ''' until one of them is checked.
    ''' </summary>
    Dim typeEtal As String
    '******************************************************************************************************'
    ' Chargement de la fenêtre
    '*****************************************************************************************************'
    Private Sub mesuresEtalons_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim val As String = ""
        mesureFaite = False

        ' Reads keys valeur1 to valeur50 in the Etalons section and stops at the first missing or
        ' empty one, so a gap in the numbering hides every later value.
        For n = 1 To 50
            val = IniFile.GetCle("peltevo.ini", "Etalons", "valeur" + n.ToString, "", "")
            If val = "" Then
                Exit For
            End If
            ComboBox1.Items.Add(val)
        Next

    End Sub
    Private Sub mesuresEtalons_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub
    '****************************************************************************************************************
    ' saisie de la valeur de l'étalon
    '***************************************************************************************************************
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The reading must be present and numeric before any row is built, which keeps the CDbl
        ' conversion below from failing.
        ErrorProvider1.Clear()
        If TextBox1.Text = "" Then
            ErrorProvider1.SetError(TextBox1, "Valeur obligatoire")
            Exit Sub
        End If
        If Not IsNumeric(TextBox1.Text) Then
            ErrorProvider1.SetError(TextBox1, "Valeur numérique obligatoire")
            Exit Sub
        End If
        mesureFaite = True

        Dim Sta As String = String.Empty
        Dim Obs As String = String.Empty
        Dim elem As String = ""
        Dim substrat As String = ""
        Dim revetement As String = ""
        Dim niveau As String = ""
        Dim zone As String = ""
        Dim precison As Integer = 0
        Dim origine = ""
        Dim hauteur = ""
        Dim numMes As Integer = 0                             'mesures faites ensemble
        Dim numMesReg As Integer = 0
        Obs = ComboBox1.Text
        ' Only RST checks get a sequence number, one past the rows already present: with 3 rows
        ' the new row gets 4. DEBUT and FIN rows keep 0 in num and numMes.
        If typeEtal = "Verif Etal RST" Then
            numMes = tableMesuresDt.Rows.Count + 1
        End If
        Dim tableMesuresDtrow As DataRow = tableMesuresDt.NewRow()

        tableMesuresDtrow.Item("num") = numMes
        tableMesuresDtrow.Item("numMes") = numMes
        tableMesuresDtrow.Item("numUd") = "0"
        tableMesuresDtrow.Item("Localisation") = typeEtal
        tableMesuresDtrow.Item("niveau") = niveau
        tableMesuresDtrow.Item("zone") = zone
        tableMesuresDtrow.Item("élément") = elem
        tableMesuresDtrow.Item("substrat") = substrat
        tableMesuresDtrow.Item("Revêtement") = revetement

        ' Parsed with CDbl and stored as text with two decimals, so a reading of 1.5 is saved as
        ' "1.50".
        tableMesuresDtrow.Item("Teneur") = CDbl(TextBox1.Text).ToString("0.00")


        tableMesuresDtrow.Item("Etat") = ""
        tableMesuresDtrow.Item("dégradation") = ""
        tableMesuresDtrow.Item("pctDeg") = "0"


        tableMesuresDtrow.Item("Précision") = precison
        tableMesuresDtrow.Item("Origine") = origine
        tableMesuresDtrow.Item("Hauteur") = hauteur
        tableMesuresDtrow.Item("Statut") = Sta
        tableMesuresDtrow.Item("Observations") = Obs
        ' Only the current date, with no time, in the short date pattern "d" of
        ' CurrentCultureInfo.
        tableMesuresDtrow.Item("Date") = Now.Date.ToString("d", CurrentCultureInfo)
        tableMesuresDtrow.Item("UdPos") = ""
        tableMesuresDtrow.Item("nomUdComplet") = ""
        tableMesuresDtrow.Item("mes123") = 0
        tableMesuresDtrow.Item("nomUd") = ""

        tableMesuresDtrow.Item("OrdrePieceEtMesure") = 0
        tableMesuresDtrow.Item("OrdrePiece") = 0
        ' Inserted at index 0, so the newest standard reading is always the first row, before
        ' numeroteMesuresDt is called.
        tableMesuresDt.Rows.InsertAt(tableMesuresDtrow, 0)

        ' The check image shows the reading was saved; choosing another standard in the combo box
        ' removes it.
        Button1.Image = My.Resources.check20
        numeroteMesuresDt()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        mesureFaite = False
        TextBox1.Text = ""
        TextBox1.Focus()
        Button1.Image = Nothing
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the button being unchecked as well, so typeEtal is only set by the
    ''' button that becomes checked.
    ''' </summary>
    Private Sub RadioButtonDEBUT_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonDEBUT.CheckedChanged
        If RadioButtonDEBUT.Checked Then
            typeEtal = "Verif Etal DEBUT"
        End If
    End Sub

    Private Sub RadioButtonFIN_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonFIN.CheckedChanged
        If RadioButtonFIN.Checked Then
            typeEtal = "Verif Etal FIN"
        End If
    End Sub

    Private Sub RadioButtonRST_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonRST.CheckedChanged
        If RadioButtonRST.Checked Then
            typeEtal = "Verif Etal RST"
        End If
    End Sub
End Class
