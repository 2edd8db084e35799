#Disable Warning IDE1006 ' Styles d'affectation de noms

Public Class frmListeDossiersMesures

    Private lvwColumnSorter As PelteVo.ListViewSort.ListViewColumnSorter
#Enable Warning IDE1006 ' Styles d'affectation de noms

    ''' <summary>
    ''' Culture is set before InitializeComponent so that ApplyResources loads the resources for
    ''' CurrentCultureInfo.
    ''' </summary>
    Public Sub New()

        ' Set the value of the static Culture property.
        System.Threading.Thread.CurrentThread.CurrentCulture = CurrentCultureInfo
        System.Threading.Thread.CurrentThread.CurrentUICulture = CurrentCultureInfo

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private Sub frmListeDossiersMesures_Load(sender As Object, e As EventArgs) _
    Handles MyBase.Load

        Me.Text = String.Format(Resources.GetString("id178").ToString, ChemDossiers)

        ' Background folder monitoring stays off while this dialog is open. FormClosed restarts
        ' it, so every path out of the dialog must go through Close.
        accueil.StopSurveillance()

        lvwColumnSorter = New ListViewSort.ListViewColumnSorter()

        ' Column order matters: index 2 is the default date sort and index 3 is read by
        ' chargeDossierMesures to choose how a folder is read.
        With lvDossiers
            ' Créer les colonnes
            .Columns.Add(Resources.GetString("id164").ToString, 420, HorizontalAlignment.Left)
            .Columns.Add(Resources.GetString("id087").ToString, 170, HorizontalAlignment.Left)
            .Columns.Add(Resources.GetString("id165").ToString, 150, HorizontalAlignment.Left)
            .Columns.Add(Resources.GetString("id166").ToString, 150, HorizontalAlignment.Right)
            .Columns.Add(Resources.GetString("id167").ToString, 150, HorizontalAlignment.Right)

            ' Mise en forme de la liste
            .CheckBoxes = False
            .GridLines = True
            .View = View.Details

            ' sélection sur la ligne entière
            .FullRowSelect = True
            ' Create an instance of a column sorter and assign it 
            ' to the ListView control.
            .ListViewItemSorter = lvwColumnSorter
        End With

        actualiseListeDossiersMesures()

        ' Only "date" changes the initial order. "nom" and any other value keep the sorter's
        ' default.
        Select Case IniFile.GetCle(FichiniPelteVo, "configuration", "tri", "date", "").ToString
            Case "date"
                With lvDossiers
                    ' Assigning ListViewItemSorter sorts at once by column 2. SortColumn is then
                    ' set to 2 so that a later click on that header reverses the order instead of
                    ' restarting ascending.
                    .ListViewItemSorter = New ListViewSort.ListViewItemComparer(2)
                    lvwColumnSorter.SortColumn = 2
                    .ListViewItemSorter = lvwColumnSorter
                End With
            Case "nom"
        End Select
        WindowState = FormWindowState.Normal

    End Sub

    Private Sub lvDossiers_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvDossiers.ColumnClick
        With lvDossiers


            ' Determine si le tri se fait sur la colonne actuelle ;
            ' sinon on reviens à Ascending
            If e.Column = lvwColumnSorter.SortColumn Then
                ' Reverse the current sort direction for this column.
                If lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending Then
                    lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Descending
                Else
                    lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
                End If
            Else
                ' Set the column number that is to be sorted; default to ascending.
                lvwColumnSorter.SortColumn = e.Column
                ' A newly clicked column always starts ascending.
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
            End If

            ' Perform the sort with these new sort options.
            .Sort()
        End With

    End Sub
    ''' <summary>
    ''' lit un dossier de mesures
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub lvDossiers_MouseDoubleClick(sender As Object, e As MouseEventArgs) _
        Handles lvDossiers.MouseDoubleClick

        ' on lit le dossier en envoyant si "ctrl" est pressé
        chargeDossierMesures(My.Computer.Keyboard.CtrlKeyDown)

    End Sub

    ''' <summary>
    ''' Lecture des dossiers de mesures
    ''' </summary>
    ''' <param name="CtrlkeyPress"></param>
    Private Sub chargeDossierMesures(Optional ByVal CtrlkeyPress As Boolean = False)

        ' With an empty list, nothing is loaded and the status text is left untouched.
        If lvDossiers.Items.Count = 0 Then
            MessageBox.Show(Resources.GetString("id058").ToString, NomApp, MessageBoxButtons.OK)
            Exit Sub
        End If

        accueil.statusText.Text = Resources.GetString("id059").ToString

        ' chargement du dossier sélectionné
        creeFormMesures(False, False)

        Try
            ' Acts on the focused row, not the selection. If nothing has focus, FocusedItem is
            ' Nothing and the exception is shown by the outer Catch.
            If lvDossiers.Items(lvDossiers.FocusedItem.Index).SubItems(3).Text = Resources.GetString("id023").ToString _
            Or lvDossiers.Items(lvDossiers.FocusedItem.Index).SubItems(3).Text = Resources.GetString("id154").ToString Then
                lectureDesMesuresDirectesDuFichier(lvDossiers.Items(lvDossiers.FocusedItem.Index).Text)
            Else
                Try
                    LectureDesMesuresDuDossier(lvDossiers.Items(lvDossiers.FocusedItem.Index).Text, CtrlkeyPress)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Closes whatever the outcome, which also restarts monitoring.
        Me.Close()
        accueil.statusText.Text = ""
    End Sub

    Private Sub ActualisationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ActualisationToolStripMenuItem.Click
        accueil.statusText.Text = Resources.GetString("id011").ToString
        importeFichiersMesuresDuFenx("")
        accueil.statusText.Text = ""
    End Sub

    Private Sub OuvrirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OuvrirToolStripMenuItem.Click
        chargeDossierMesures()
    End Sub

    Private Sub SupprimerUnDossierToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SupprimerUnDossierToolStripMenuItem.Click

    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        chargeDossierMesures()
    End Sub

    Private Sub SupprimerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SupprimerToolStripMenuItem.Click
        If lvDossiers.Items.Count <> 0 Then
            For Each item As ListViewItem In lvDossiers.Items
                If item.Selected = True Then
                    SuprimeUnDossier(item)
                End If
            Next
        End If
    End Sub

    Private Sub frmListeDossiersMesures_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Pairs with StopSurveillance in Load and runs on every close, including the Me.Close
        ' after a folder is loaded.
        accueil.StartSurveillance()
    End Sub
End Class
