Imports System.ComponentModel
Imports System.Globalization
Imports Xunit

' Les écrans lisent l'état partagé de Module1 (CurrentCultureInfo, Resources) : pas de tests en parallèle.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Écrans de PelteVo créés en français et en anglais :
''' chaque fenêtre se construit sur ses ressources (.resx neutre et en-US) et porte le libellé de la
''' langue ; les listes et contrôles que le code compare ou affiche partent comme il l'attend.
''' </summary>
Public Class EcransTests
    Implements IDisposable

    ' Les fenêtres règlent la culture du fil ; on la rend au test suivant.
    Private ReadOnly culture As CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = culture
        Threading.Thread.CurrentThread.CurrentUICulture = culture
    End Sub

    ' Crée la fenêtre classe dans la langue donnée, comme PelteVo après accueil.New.
    Private Shared Function Cree(classe As String, langue As String) As Form
        PelteVo.Module1.CurrentCultureInfo = New CultureInfo(langue)
        PelteVo.Module1.Resources = New Resources.ResourceManager("PelteVo.lang-" & langue, GetType(PelteVo.Module1).Assembly)
        Return CType(Activator.CreateInstance(GetType(PelteVo.Module1).Assembly.GetType("PelteVo." & classe)), Form)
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
            Using f As Form = Cree(classe, cas(0))
                Assert.Equal(cas(1), If(controle = "", f, f.Controls.Find(controle, True)(0)).Text)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Ecrans_listesComparees_etControlesQueLeCodeAffiche_partentMasques()
        For Each langue As String In {"fr-FR", "en-US"}
            ' OK compare le texte de la langue à "English" et "Français" exactement.
            Using pref As PelteVo.frmPreferences = CType(Cree("frmPreferences", langue), PelteVo.frmPreferences)
                Assert.Equal({"Français", "English"}, pref.langueUtilisee.Items.Cast(Of String).ToArray())
            End Using
            ' Visibilité de départ appliquée par InitializeComponent (Visible ne se lit qu'une fois
            ' la fenêtre affichée) : le code ne fait qu'afficher ces contrôles.
            Dim depart = Function(t As Type, cle As String) New ComponentResourceManager(t).GetObject(cle, New CultureInfo(langue))
            ' Affichés seulement si « valeur positif alea » vaut OUI.
            Assert.Equal(False, depart(GetType(PelteVo.frmPreferences), "valMaxPositif.Visible"))
            ' La liste d'images ne couvre ListBox1 que pour une colonne d'images des UD.
            Assert.Equal(False, depart(GetType(PelteVo.frmListechoix), "ListView1.Visible"))
            ' La barre de progression n'apparaît que pendant une lecture ou un export.
            Assert.Equal(False, depart(GetType(PelteVo.frmMesures), "ProgressBar1.Visible"))
        Next
    End Sub

End Class
