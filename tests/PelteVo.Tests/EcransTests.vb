Imports System.IO
Imports System.Reflection
Imports Xunit

' Les écrans lisent l'état partagé de Module1 (CurrentCultureInfo, Resources) : pas de tests en parallèle.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Écrans de PelteVo créés depuis PelteVo.exe en français et en anglais (jobs J14, J16, J17, J23,
''' J28, J31, J32) : chaque fenêtre se construit sur ses ressources (.resx neutre et en-US) et porte
''' le libellé de la langue ; les listes et cases que le code compare ou masque partent comme il l'attend.
''' </summary>
Public Class EcransTests
    Implements IDisposable

    ' Les fenêtres règlent la culture du fil ; on la rend au suivant.
    Private ReadOnly culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = culture
        Threading.Thread.CurrentThread.CurrentUICulture = culture
    End Sub

    Private Shared ReadOnly Exe As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "002_PelteVo", "src", "bin", "Debug", "PelteVo.exe"))

    Private Shared ReadOnly asm As Assembly = Assembly.LoadFrom(Exe)

    Shared Sub New()
        ' Les .resources de PelteVo se lisent par System.Resources.Extensions, pris à côté de l'exe.
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, Function(s, e) If(e.Name.StartsWith("System.Resources.Extensions,"), Assembly.LoadFrom(Path.Combine(Path.GetDirectoryName(Exe), "System.Resources.Extensions.dll")), Nothing)
    End Sub

    ' Crée la fenêtre classe dans la langue donnée, comme PelteVo après accueil.New.
    Private Shared Function Cree(classe As String, langue As String) As Object
        Dim module1 As Type = asm.GetType("PelteVo.Module1")
        Dim statique As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static
        module1.GetField("CurrentCultureInfo", statique).SetValue(Nothing, New Globalization.CultureInfo(langue))
        module1.GetField("Resources", statique).SetValue(Nothing, New Resources.ResourceManager("PelteVo.lang-" & langue, asm))
        Return Activator.CreateInstance(asm.GetType("PelteVo." & classe))
    End Function

    Private Shared Function Ctl(f As Object, nom As String) As Object
        Return If(nom = "", f, f.Controls.Find(nom, True)(0))
    End Function

    <Theory>
    <InlineData("frmImportMesuresDirectes", "Button3", "Lire les dates", "Read dates")>
    <InlineData("frmListechoix", "Button2", "Annuler", "Cancel")>
    <InlineData("frmListeDossiersMesures", "", "Dossiers de mesures", "Measure folders")>
    <InlineData("frmMesures", "CheckBoxavantTrx", "Mesures avant travaux", "Measures before works")>
    <InlineData("frmPreferences", "TabPage2", "Rapport", "Report")>
    <InlineData("modifTables", "Button1", "Enregistrer", "Save")>
    <InlineData("mesuresEtalons", "Button1", "Ajouter", "Ajouter")>
    Public Sub Ecran_seCreeEnFrancaisEtEnAnglais(classe As String, controle As String, fr As String, en As String)
        For Each cas In {({"fr-FR", fr}), ({"en-US", en})}
            Using f As IDisposable = Cree(classe, cas(0))
                Assert.Equal(cas(1), Ctl(f, controle).Text)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Ecrans_listesComparees_etControlesQueLeCodeAffiche_partentMasques()
        For Each langue As String In {"fr-FR", "en-US"}
            ' OK compare le texte de la langue à "English" et "Français" exactement.
            Using pref As IDisposable = Cree("frmPreferences", langue)
                Assert.Equal({"Français", "English"}, CType(Ctl(pref, "langueUtilisee").Items, IEnumerable).Cast(Of Object).Select(Function(o) o.ToString()).ToArray())
            End Using
            ' Visibilité de départ appliquée par InitializeComponent (Visible ne se lit qu'une fois
            ' la fenêtre affichée) : le code ne fait qu'afficher ces contrôles.
            Dim depart = Function(classe As String, cle As String) New ComponentModel.ComponentResourceManager(asm.GetType("PelteVo." & classe)).GetObject(cle, New Globalization.CultureInfo(langue))
            ' Affichés seulement si « valeur positif alea » vaut OUI.
            Assert.Equal(False, depart("frmPreferences", "valMaxPositif.Visible"))
            ' La liste d'images ne couvre ListBox1 que pour une colonne d'images des UD.
            Assert.Equal(False, depart("frmListechoix", "ListView1.Visible"))
            ' La barre de progression n'apparaît que pendant une lecture ou un export.
            Assert.Equal(False, depart("frmMesures", "ProgressBar1.Visible"))
        Next
    End Sub

End Class
