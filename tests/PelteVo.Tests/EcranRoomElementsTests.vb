Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Écran « Préparer un dossier » (RoomElementsForm) créé depuis PelteVo.exe en français et en
''' anglais : libellés de RoomElementsForm(.en-US).resx, et razChamps, qui ne décoche que les cases
''' dont le libellé contient le texte id162 de la langue.
''' </summary>
Public Class EcranRoomElementsTests

    Private Shared ReadOnly Exe As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "002_PelteVo", "src", "bin", "Debug", "PelteVo.exe"))

    <Fact>
    Public Sub RoomElementsForm_enFrancaisEtEnAnglais_libellesEtRazChamps()
        Dim asm As Assembly = Assembly.LoadFrom(Exe)
        ' Les .resources de PelteVo se lisent par System.Resources.Extensions, pris à côté de l'exe.
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, Function(s, e) If(e.Name.StartsWith("System.Resources.Extensions,"), Assembly.LoadFrom(Path.Combine(Path.GetDirectoryName(Exe), "System.Resources.Extensions.dll")), Nothing)
        Dim module1 As Type = asm.GetType("PelteVo.Module1")
        Dim statique As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
        Try
            For Each cas In {({"fr-FR", "Préparer un dossier", "Non mesurée", "Plafond"}), ({"en-US", "Prepare a folder", "Not measured", "Ceiling"})}
                module1.GetField("CurrentCultureInfo", statique).SetValue(Nothing, New Globalization.CultureInfo(cas(0)))
                module1.GetField("Resources", statique).SetValue(Nothing, New Resources.ResourceManager("PelteVo.lang-" & cas(0), asm))
                ' Liaison tardive : le projet de tests ne référence pas System.Windows.Forms.
                Dim f As Object = Activator.CreateInstance(asm.GetType("PelteVo.RoomElementsForm"))
                Try
                    Dim ctl = Function(nom As String) f.Controls.Find(nom, True)(0)
                    Assert.Equal(cas(1), f.Text)
                    Assert.Equal(cas(3), ctl("listeZone").Items(26))
                    ' Load : SplitterDistance = 335, et ComboBox1.Text = "2" avec /DT.
                    ctl("SplitContainer1").SplitterDistance = 335
                    Assert.Equal(335, ctl("SplitContainer1").SplitterDistance)
                    ctl("ComboBox1").Text = "2"
                    Assert.Equal(1, ctl("ComboBox1").SelectedIndex)

                    Dim cases As New List(Of Object)
                    For Each c As Object In ctl("TabPage1").Controls
                        If c.GetType().Name = "CheckBox" AndAlso c.Name <> "traiterOuvertureAvecLesMurs" Then c.Checked = True : cases.Add(c)
                    Next
                    f.GetType().GetMethod("razChamps", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                    Assert.Equal(8, cases.Where(Function(c) c.Name.EndsWith("NM")).Count)
                    For Each c As Object In cases
                        If c.Name.EndsWith("NM") Then Assert.Equal(cas(2), c.Text)
                        Assert.Equal(Not c.Name.EndsWith("NM"), CBool(c.Checked))
                    Next
                Finally
                    f.Dispose()
                End Try
            Next
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
            Threading.Thread.CurrentThread.CurrentUICulture = culture
        End Try
    End Sub

End Class
