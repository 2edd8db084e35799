Imports Xunit
Public Class Essai
    <Fact> Public Sub CheminLocalInchange()
        Dim c As New oneDriveConvert.OneDrivePathConverter
        Assert.Equal("/tmp/x", c.GetCheminLocal("/tmp/x"))
    End Sub
End Class
