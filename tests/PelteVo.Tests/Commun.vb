Imports System.Reflection

''' <summary>
''' Ferme les fenêtres modales que le code de PelteVo ouvre pendant un test (boîtes de message,
''' InputBox, dialogues), en notant le texte des boîtes de message : aucune ne reste ouverte.
''' Reponse est le bouton choisi dans les boîtes de message ; Dialogue, s'il est donné, reçoit les
''' autres fenêtres modales (le test les remplit et les valide), sinon elles sont fermées.
''' </summary>
Public Class Boites
    Implements IDisposable

    Public ReadOnly Textes As New List(Of String)
    Public Reponse As DialogResult = DialogResult.Yes
    Public Dialogue As Action(Of Form)
    Private ReadOnly minuterie As New Timer With {.Interval = 100}

    Public Sub New()
        AddHandler minuterie.Tick, AddressOf Tic
        minuterie.Start()
    End Sub

    Private Sub Tic(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse Not f.Visible Then Continue For
            Dim texte As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If texte IsNot Nothing Then
                Textes.Add(CStr(texte.GetValue(f)))
                f.DialogResult = Reponse
                f.Close()
            ElseIf Dialogue IsNot Nothing Then
                Dialogue(f)
            Else
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>Une réponse tapée dans une InputBox, puis OK.</summary>
    Public Shared Sub Repond(f As Form, texte As String)
        Dim t As Control = f
        While Not TypeOf t Is TextBox
            t = t.Controls.Cast(Of Control).FirstOrDefault(Function(c) TypeOf c Is TextBox OrElse c.Controls.Count > 0)
        End While
        t.Text = texte
        f.AcceptButton.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        minuterie.Dispose()
    End Sub
End Class

''' <summary>
''' PelteVo dans le processus de test. Son dossier d'application est celui des tests (ComINI et
''' My.Application.Info y mènent ; les catalogues, listes et images livrés y sont copiés par le
''' build) : on y écrit un peltevo.ini de départ dont les dossiers vont dans un dossier temporaire
''' neuf, puis la fenêtre d'accueil s'ouvre (instance par défaut, comme au lancement), détection
''' automatique de l'analyseur coupée.
''' </summary>
Public Class Programme
    Implements IDisposable

    ''' <summary>Le mot de passe que fonctions (006) compare lui-même : seuls les tests le donnent.</summary>
    Public Const MotDePasseFonctions As String = "!FEnX2016"

    ' Les programmes hôtes lancés par leur nom (explorer.exe, EXCEL.EXE) : le stand-in copié à côté, comme ./peltevo.sh
    Shared Sub New()
        Environment.SetEnvironmentVariable("PATH", PelteVo.ChemAppli & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    Public ReadOnly Dossiers As String = Path.Combine(Path.GetTempPath(), "peltevo-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly Boites As New Boites
    Private ReadOnly ini As String = Path.Combine(PelteVo.ChemAppli, "peltevo.ini")

    Public Sub New(Optional configuration As String = "type analyseur=FEnX")
        Directory.CreateDirectory(Dossiers)
        File.WriteAllText(ini, "[configuration]" & vbCrLf & "chemin enregistrement dossiers=" & Dossiers & vbCrLf & configuration.Replace(vbLf, vbCrLf) & vbCrLf)
        PelteVo.My.MySettings.Default("disableAutoDetectFenx") = True
        PelteVo.My.MyProject.Forms.accueil.Show()
        Application.DoEvents()
    End Sub

    Public ReadOnly Property Accueil As PelteVo.accueil
        Get
            Return PelteVo.My.MyProject.Forms.accueil
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Boites.Dispose()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        ' Les instances par défaut (My.Forms) sont oubliées : chaque test reconstruit les fenêtres
        ' dans sa langue.
        For Each instance In PelteVo.My.MyProject.Forms.GetType().GetProperties().Where(Function(x) GetType(Form).IsAssignableFrom(x.PropertyType))
            instance.SetValue(PelteVo.My.MyProject.Forms, Nothing)
        Next
        File.Delete(ini)
        Directory.Delete(Dossiers, True)
    End Sub
End Class

''' <summary>Fichiers que les tests écrivent (dossier d'analyseur, classeur, ini...).</summary>
Public Module Fichiers
    ''' <summary>Écrit texte dans racine/chemin, dossiers compris, et rend le chemin du fichier.</summary>
    Public Function Ecrit(racine As String, chemin As String, texte As String) As String
        Dim f As String = Path.Combine(racine, chemin)
        Directory.CreateDirectory(Path.GetDirectoryName(f))
        File.WriteAllText(f, texte)
        Return f
    End Function

    ''' <summary>Le journal d'un stand-in des programmes hôtes (plink, putty, explorer...), vidé après lecture.</summary>
    Public Function Journal(nom As String, Optional secondes As Integer = 0) As String
        Dim f As String = Path.Combine(PelteVo.ChemAppli, nom & ".log")
        ' Un programme lancé sans attente écrit son journal un peu après
        Dim fin As Date = Now.AddSeconds(secondes)
        While Not File.Exists(f) AndAlso Now < fin
            Threading.Thread.Sleep(50)
        End While
        If Not File.Exists(f) Then Return ""
        Dim texte As String = File.ReadAllText(f)
        File.Delete(f)
        Return texte
    End Function
End Module
