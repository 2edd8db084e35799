' Un dossier temporaire par test, effacé à la fin.
Public MustInherit Class AvecDossier
    Implements IDisposable
    Protected ReadOnly dossier As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(dossier, True)
    End Sub
End Class
