Public Class OneDrivePathConverter

    ReadOnly Property GetCheminLocal(cheminOneDrive As String) As String
        Get
            Return GetLocalPathFromOnedrive(cheminOneDrive)
        End Get
    End Property

    Public _chemLocal As String


    Private Function GetLocalPathFromOnedrive(Path As String) As String
        'if no onedrive url then exit function with input param

        'replace these url part with what is found in onedrive Reg keys

        Const HKEY_CURRENT_USER As Integer = &H80000001
        Dim objReg2 As Object 'StdRegProv
        If InStr(Path, "https://") = 0 Then
            'the path has no url, so probably already converted
            Return Path
        End If
        Dim originalPath As String = Path
        Try
            Dim Repvalue As String
            Dim oneDrivePath As String
            Dim MountPoint As String

            objReg2 = GetObject("winmgmts:{impersonationLevel=impersonate}!\\.\root\default:StdRegProv")
            Dim strPath As String = "Software\SyncEngines\Providers\OneDrive\"
            Dim subkeys() As Object 'get list of our subkeys

            objReg2.EnumKey(HKEY_CURRENT_USER, strPath, subkeys)

            ' When EnumKey finds no keys, subkeys stays Nothing and this loop throws, so the
            ' original path is returned.
            For Each subkey As Object In subkeys ' there will be one subkey named with a GUID

                objReg2.GetStringValue(HKEY_CURRENT_USER, strPath & subkey, "UrlNamespace", oneDrivePath)
                If InStr(Path, oneDrivePath) > 0 Then
                    'using UrlNamespace
                    objReg2.GetStringValue(HKEY_CURRENT_USER, strPath & subkey, "MountPoint", MountPoint)
                    ' Mid is 1-based, so starting at Len keeps the namespace's last character;
                    ' when that is "/", it becomes the leading "\" of the relative part.
                    Repvalue = Replace(Mid(Path, Len(oneDrivePath)), "/", "\")
                    Path = MountPoint & Repvalue 'body

                    ' Drop the first folder of the relative part until Dir finds the path or one
                    ' segment is left, e.g. "\Site\Docs\a.txt" becomes "\Docs\a.txt".
                    While Dir(Path, vbDirectory) = vbNullString And InStr(2, Repvalue, "\") <> 0
                        Repvalue = Mid(Repvalue, InStr(2, Repvalue, "\"))  'clean the first part of string if sharepoint/ms teams folder is opened in explorer
                        Path = MountPoint & Repvalue
                    End While
                    Exit For
                End If
            Next
            GetLocalPathFromOnedrive = Path
        Catch ex As Exception
            GetLocalPathFromOnedrive = originalPath
        End Try
        objReg2 = Nothing

    End Function
End Class
