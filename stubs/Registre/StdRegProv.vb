' Stand-in for WMI's registry provider, reached by oneDriveConvert's
' GetObject("winmgmts:...!\\.\root\default:StdRegProv"): this GetObject, compiled into
' oneDriveConvert, wins the name lookup over Interaction.GetObject and returns a provider with
' the two members the code calls, reading the registry through Microsoft.Win32.Registry.
Imports Microsoft.Win32

Friend Module WmiRegistre
    Friend Function GetObject(chemin As String) As Object
        If Not chemin.EndsWith(":StdRegProv") Then Return Interaction.GetObject(chemin)
        Return New StdRegProv
    End Function
End Module

Friend Class StdRegProv
    ' As WMI: 0 when done, 2 when the key or value is missing.
    Private Shared Function Ouvre(hDefKey As Integer, sSubKeyName As String) As RegistryKey
        Return If(hDefKey = &H80000001, Registry.CurrentUser, Registry.LocalMachine).OpenSubKey(sSubKeyName)
    End Function

    Public Function EnumKey(hDefKey As Integer, sSubKeyName As String, ByRef sNames As Object) As Integer
        Using k = Ouvre(hDefKey, sSubKeyName)
            If k Is Nothing Then Return 2
            sNames = k.GetSubKeyNames().Cast(Of Object)().ToArray()
        End Using
        Return 0
    End Function

    Public Function GetStringValue(hDefKey As Integer, sSubKeyName As String, sValueName As String, ByRef sValue As Object) As Integer
        Using k = Ouvre(hDefKey, sSubKeyName)
            Dim v = k?.GetValue(sValueName)
            If v Is Nothing Then Return 2
            sValue = v.ToString()
        End Using
        Return 0
    End Function
End Class
