Imports System.Reflection
Imports Xunit

''' <summary>
''' Chaque écran ouvert depuis son menu de l'accueil, en français puis en anglais, sur un petit dossier
''' d'analyseur (PELTEVO_ANALYSEUR) : son titre dans la langue, chaque bouton, case, étiquette et
''' onglet affiché porte un libellé et tient dans son parent, et aucune exception ne s'échappe
''' (ni ThreadExceptionDialog ni boîte au texte d'exception).
''' </summary>
Public Class MenusEcransTests
    Implements IDisposable

    ' Le mot de passe que fonctions (006) compare lui-même : donné ici seulement, dans ce test.
    Private Const MotDePasse As String = Programme.MotDePasseFonctions
    Private ReadOnly analyseur As String = Path.Combine(Path.GetTempPath(), "fenx-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture

    Public Sub New()
        PelteVo.Echange_FENX.MdpAcces = MotDePasse
        Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", analyseur)
        Environment.SetEnvironmentVariable("PELTEVO_WIFI", Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        PelteVo.Echange_FENX.MdpAcces = "<ACCESS_PASSWORD>"
        Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", Nothing)
        PelteVo.Module1.NewFrmUd = Nothing : PelteVo.Module1.NewFrmMesures = Nothing
        PelteVo.Module1.CurrentLang = PelteVo.langue.fr : PelteVo.Module1.FichiniListes = "listes.ini"
        PelteVo.Module1.CurrentCultureInfo = New Globalization.CultureInfo("fr-FR")
        Threading.Thread.CurrentThread.CurrentCulture = culture
        Threading.Thread.CurrentThread.CurrentUICulture = culture
        If Directory.Exists(analyseur) Then Directory.Delete(analyseur, True)
    End Sub

    Private Sub Ecrit(chemin As String, texte As String)
        Fichiers.Ecrit(analyseur, chemin, texte)
    End Sub

    ' Un analyseur du modèle donné : deux mesures, un dossier préparé, une poussière, la capture d'écran.
    Private Sub Branche(modele As String)
        If Directory.Exists(analyseur) Then Directory.Delete(analyseur, True)
        Ecrit("data/studiel/info.txt", modele & vbLf & "Serial Number" & vbTab & "0042" & vbLf & "Controller version" & vbTab & "v4.2.1" & vbLf & "Cantor version" & vbTab & "v1.5.2")
        Ecrit("usr/lib/maj003.ok", "")
        Ecrit("usr/lib/maj_FENXV2_001.ok", "")
        Ecrit("usr/bin/screenshot", "")
        Ecrit("data/studiel/config/config_unit", "<Data><Config_Unit><SN_Analyzer>FENX0042</SN_Analyzer></Config_Unit></Data>")
        For i As Integer = 1 To 2
            Ecrit("data/cantor/data/measure/measure_00000" & i, "<t><i a=""id"">" & i & "</i><t a=""detectionResult""><d a=""value"">1." & i & "</d><d a=""sigma"">0.1</d><i a=""decision"">1</i></t>" &
                  "<t a=""spectrumInformation""><td a=""startDate"">2024:05:0" & i & "T09:10:00.000</td><tp a=""duration"">3.5</tp><tp a=""liveTime"">3.25</tp><d a=""evChannel"">10</d><d a=""offset"">0</d></t><v a=""spectrum"">3 7 2</v></t>")
        Next
        Ecrit("data/norvito/files/Dupont.xml", "<Dossier><Informations><Date>01-06-2024 09:05:00</Date><Nom>Dupont</Nom><Localisation>Lyon</Localisation></Informations><Uds>" &
              "<Ud id=""1""><Local>Salon</Local><Element>Mur</Element><Statut>à mesurer</Statut><Mesures><Mesure Id=""1""><Resultat>Positive</Resultat></Mesure><Mesure Id=""2""><Resultat>Positive</Resultat></Mesure></Mesures></Ud></Uds></Dossier>")
        Ecrit("data/studiel/dust/dustcount", "1")
        Ecrit("data/studiel/dust/0007.xml", "<Dust><Date>2024-05-20 11:30:00</Date><Moyenne><Concentration>12.5</Concentration><Sigma>1.5</Sigma><Resultat>POSITIVE</Resultat></Moyenne></Dust>")
    End Sub

    ' Les contrôles affichés sans libellé (vide ou nom du designer) ou hors de leur parent.
    Private Shared Function Defauts(f As Control) As IEnumerable(Of String)
        Dim r As New List(Of String)
        For Each c As Control In f.Controls
            If Not c.Visible Then Continue For
            ' Un bouton à image (placeholder vierge) porte son libellé en info-bulle ; un parent défilant montre tout.
            Dim dehors As Boolean = Not (TypeOf f Is ScrollableControl AndAlso CType(f, ScrollableControl).AutoScroll) AndAlso Not New Rectangle(Point.Empty, f.ClientSize).IntersectsWith(c.Bounds)
            If (TypeOf c Is ButtonBase AndAlso CType(c, ButtonBase).Image Is Nothing OrElse TypeOf c Is GroupBox OrElse TypeOf c Is TabPage OrElse TypeOf c Is Label AndAlso CType(c, Label).AutoSize) AndAlso
               (c.Text.Trim = "" OrElse c.Text = c.Name OrElse dehors) Then r.Add(f.Name & "." & c.Name)
            r.AddRange(Defauts(c))
        Next
        Return r
    End Function

    ' Titres dans l'ordre d'ouverture ; mesuresEtalons et frmScreenShot n'ont que leurs textes français (Designer).
    Private Const Francais As String = "Modèle de l'analyseur|Préférences|Modification des listes|À propos de PelteVo|Notes de version|Mesures d'étalonnage|Préparer un dossier|" &
        "Dossiers à importer|Mot de passe|Dossiers de mesures|Mesures de poussières|Ecran FEnX|Mesures|Spectre de la mesure 1|Impression du rapport|Import des mesures directes"
    Private Const Anglais As String = "Analyser model|Preferences|Modification of the lists|About PelteVo|Release notes|Mesures d'étalonnage|Prepare a folder|" &
        "Folders to import|Password|Measure folders|Dust measures|Ecran FEnX|Measures|Spectrum of measure 1|Report printing|Import direct measures"

    <Fact>
    Public Sub Ecrans_ouvertsDepuisLeursMenus_enFrancaisEtEnAnglais()
        For Each langue As String In {"fr", "en"}
            Branche(If(langue = "fr", "FENXV1", "FENXV2"))
            PelteVo.Module1.verificationTypeFenx = False
            PelteVo.Module1.NewFrmUd = Nothing : PelteVo.Module1.NewFrmMesures = Nothing
            ' Les dialogues refermés restent dans My.Forms, faits dans la langue du lancement précédent.
            With PelteVo.My.MyProject.Forms
                .typeFenx = Nothing : .AboutBox1 = Nothing : .releaseNotes = Nothing : .impression = Nothing
                .listeDossierToImport = Nothing : .motdepasse = Nothing : .frmImportMesuresDirectes = Nothing
            End With
            Dim vus As New List(Of String), manques As New List(Of String)
            Dim voit As Action(Of Form) = Sub(f As Form)
                           If Not f.Modal Then f.Show() : Application.DoEvents() ' un dialogue est déjà affiché ; pas de boucle imbriquée dans le tic des Boites
                           vus.Add(f.GetType().Name & "=" & f.Text.Split({" - ", " ("}, StringSplitOptions.None)(0))
                           manques.AddRange(Defauts(f))
                       End Sub
            Using p As New Programme(If(langue = "fr", "type analyseur=FEnX", "type analyseur=FEnX2" & vbLf & "langue=English") & vbLf & "importation spectres=OUI")
                p.Boites.Dialogue = Sub(f As Form)
                                        voit(f)
                                        If TypeOf f Is PelteVo.listeDossierToImport Then CType(f, PelteVo.listeDossierToImport).CheckedListBox1.SetItemChecked(0, True)
                                        If TypeOf f Is PelteVo.motdepasse Then CType(f, PelteVo.motdepasse).TextBox1.Text = MotDePasse
                                        f.DialogResult = If(TypeOf f Is PelteVo.listeDossierToImport OrElse TypeOf f Is PelteVo.motdepasse, DialogResult.OK, DialogResult.Cancel)
                                        f.Close()
                                    End Sub
                Dim a As PelteVo.accueil = p.Accueil
                GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(a.PictureBoxLogoConnexion, {EventArgs.Empty})
                For Each menu As ToolStripMenuItem In {a.ModèleDeLanalyseurToolStripMenuItem1, a.ParamètresToolStripMenuItem, a.ModificationDesListesToolStripMenuItem,
                                                       a.AProposToolStripMenuItem, a.ToolStripMenuItem4, a.MesuresDétalonnageToolStripMenuItem, a.PréparerUnDossierToolStripMenuItem,
                                                       a.ImporterDepuisLanalyseurToolStripMenuItem, a.IMmporterLesMesuresDePoussièresToolStripMenuItem, a.ScreenshotToolStripMenuItem}
                    menu.PerformClick()
                    For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot a AndAlso Not vus.Any(Function(v) v.StartsWith(x.GetType().Name & "="))).ToList()
                        voit(f)
                        If TypeOf f Is PelteVo.frmScreenShot Then f.Close()
                    Next
                Next
                ' Le dossier importé ouvert, son spectre, puis son rapport ; les mesures directes.
                Dim l As PelteVo.frmListeDossiersMesures = PelteVo.My.MyProject.Forms.frmListeDossiersMesures
                l.lvDossiers.Items(0).Selected = True : l.lvDossiers.Items(0).Focused = True
                l.OuvrirToolStripMenuItem.PerformClick()
                Dim m As PelteVo.frmMesures = PelteVo.Module1.NewFrmMesures
                m.dgvMesures.CurrentCell = m.dgvMesures.Rows(0).Cells("num")
                GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(m.dgvMesures, {New DataGridViewCellEventArgs(m.dgvMesures.Columns("num").Index, 0)})
                voit(m) : voit(PelteVo.Module1.NewFrmSpectre)
                a.ImprimerLeRapportDeMesuresToolStripMenuItem.PerformClick()
                a.DepuisLanalyseurToolStripMenuItem.PerformClick()
                Assert.Equal("", String.Join(vbLf, manques))
                ' La fenêtre d'état d'impression de Mono, cachée mais gardée pour les aperçus suivants : hors
                ' d'OpenForms (que Programme.Dispose dispose), sinon le prochain aperçu la trouve disposée.
                For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "PrintingDialog").ToList()
                    GetType(Control).GetMethod("DestroyHandle", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                Next
                Assert.All(p.Boites.Textes, Sub(t) Assert.Equal("No printers are installed.", t)) ' message d'aperçu sans imprimante, parfois après
                ' Une exception échappée montrerait un ThreadExceptionDialog, noté ici parmi les fenêtres vues.
                Assert.Equal(If(langue = "fr", Francais, Anglais), String.Join("|", vus.Select(Function(v) v.Substring(v.IndexOf("=") + 1))))
            End Using
        Next
    End Sub

End Class
