// Tests des bibliothèques de l'analyseur (jobs L9, L10, L11) sur un dossier d'analyseur fait ici,
// servi par les stand-ins WinSCP, NativeWifi et nap-dotnet (PELTEVO_ANALYSEUR, PELTEVO_WIFI).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using dossierUDs2023;
using Xunit;

/// <summary>
/// The tests share process-wide environment variables, set by Analyseur and by AnalyseurAbsent, so
/// every test that reaches the analyser sets them first. xUnit runs the tests of one class one
/// after another, so one test's analyser folder is not swapped out under another.
/// </summary>
public class AnalyseurTests
{
    // La valeur que fonctions compare elle-même ; seul ce test la lui donne.
    const string MotDePasse = "!FEnX2016";
    /// <summary>
    /// Start dates of measures 1, 2 and 3 in rising order, so D1 is the oldest and D3 the newest.
    /// </summary>
    static readonly DateTime D1 = new DateTime(2024, 3, 5, 9, 10, 0), D2 = new DateTime(2024, 4, 10, 10, 0, 0), D3 = new DateTime(2024, 5, 20, 11, 30, 0);

    /// <summary>
    /// Creates any missing parent folders and returns the full path, so that Mesure can then set
    /// the file's write time.
    /// </summary>
    static string Ecrit(string racine, string chemin, string texte)
    {
        string f = Path.Combine(racine, chemin);
        Directory.CreateDirectory(Path.GetDirectoryName(f));
        File.WriteAllText(f, texte);
        return f;
    }

    // Une mesure au format XML de l'analyseur, datée (écriture) deux heures après son début, comme sur le fénx.
    static void Mesure(string racine, int id, string valeur, string sigma, int decision, DateTime debut, string spectre)
    {
        // The id is padded to six digits, so measure 2 becomes measure_000002, the name the id
        // search is expected to report.
        string f = Ecrit(racine, "data/cantor/data/measure/measure_" + id.ToString("000000"),
            "<t><i a=\"id\">" + id + "</i><t a=\"instrument\"/><t a=\"acqConditions\"/><t a=\"customData\"/>" +
            "<t a=\"detectionResult\"><d a=\"value\">" + valeur + "</d><d a=\"sigma\">" + sigma + "</d><i a=\"decision\">" + decision + "</i></t>" +
            "<t a=\"spectrumInformation\"><td a=\"startDate\">" + debut.ToString("yyyy:MM:dd'T'HH:mm:ss.fff") + "</td><tp a=\"duration\">3.5</tp>" +
            "<tp a=\"liveTime\">3.25</tp><d a=\"evChannel\">10.5</d><d a=\"offset\">-2</d></t><v a=\"spectrum\">" + spectre + "</v></t>");
        File.SetLastWriteTime(f, debut.AddHours(2));
    }

    // Chaque dossier (PC ou analyseur) sous un seul dossier temporaire propre au processus, vidé au départ.
    static readonly string Racine = Path.Combine(Path.GetTempPath(), "Analyseur.Tests-" + System.Diagnostics.Process.GetCurrentProcess().Id);
    /// <summary>
    /// Runs once per process and removes any folder left by an earlier run that had the same
    /// process id, before any test writes.
    /// </summary>
    static AnalyseurTests() { if (Directory.Exists(Racine)) Directory.Delete(Racine, true); }
    /// <summary>
    /// Each call makes a fresh GUID-named folder, so the PC and analyser folders of different tests
    /// never overlap.
    /// </summary>
    static string Local() { string d = Path.Combine(Racine, Guid.NewGuid().ToString("N")); Directory.CreateDirectory(d); return d; }

    // Un analyseur neuf : trois mesures, poussières, config, dossiers XML.
    static string Analyseur(string wifi = null)
    {
        string r = Local();
        Mesure(r, 1, "0.45", "0.05", 1, D1, "3 7 2");
        Mesure(r, 2, "1.8", "0.2", 0, D2, "5 6");
        Mesure(r, 3, "0.9", "0.1", 2, D3, "1");
        // The dust folder counts as an entry of the measure folder. With ".", ".." and the three
        // measures this gives 6 entries at first, and 3 once the measures are deleted.
        Directory.CreateDirectory(Path.Combine(r, "data/cantor/data/measure/dust"));
        Ecrit(r, "data/studiel/dust/0042.xml", "<dust/>");
        Ecrit(r, "data/studiel/dust/dustcount", "1");
        Ecrit(r, "data/studiel/config/config_unit", "<Dossier/>");
        Ecrit(r, "usr/lib/maj003.ok", "");
        Ecrit(r, "data/norvito/files/notes.txt", "");
        // Measure 2 in this file holds placeholder values (concentration 0, year 2000), so the
        // import can be seen replacing them with the analyser's 1.8, 0.2 and D2.
        Ecrit(r, "data/norvito/files/dossier1.xml", "<Dossier><Informations><Nom>D1</Nom></Informations><Uds><Ud id=\"1\"><Local>Salon</Local>" +
            "<Mesures><Mesure Id=\"2\"><Concentration>0</Concentration><Date>01-01-2000 01:00:00</Date></Mesure></Mesures></Ud></Uds></Dossier>");
        Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", r);
        Environment.SetEnvironmentVariable("PELTEVO_WIFI", wifi);
        return r;
    }

    static fonctions Connecte(string wifi = null, bool sansDetection = false)
    {
        Analyseur(wifi);
        fonctions f = new fonctions(MotDePasse);
        // The flag is passed on to connexion, which must return 0 for the test to continue.
        Assert.Equal(0, f.connexion(sansDetection));
        return f;
    }

    [Fact]
    public void L9_ConversionsDuTempsNapServer2023()
    {
        // 1970-01-02 00:00:01.600 is 86401.6 s after the epoch and is expected as 86402, not
        // 86401. Then 10009 ticks, which is 1000.9 µs, is expected as 1000, so periods are in
        // microseconds with the fraction dropped, and 3000 reads back as 3 ms.
        Assert.Equal(86402, NapServer2023.toNapServerTimeDate(new DateTime(1970, 1, 2, 0, 0, 1, 600)));
        Assert.Equal(new DateTime(1970, 1, 2), NapServer2023.fromNapServerTimeDate(86400));
        Assert.Equal(1000, NapServer2023.toNapServerTimePeriod(TimeSpan.FromTicks(10009)));
        Assert.Equal(TimeSpan.FromMilliseconds(3), NapServer2023.fromNapServerTimePeriod(3000));
    }

    [Fact]
    public void L10_FilaireImportDUnDossierMisAJourDepuisLesMesures()
    {
        fonctions f = Connecte();
        Assert.True(f.isConnected);
        Assert.Equal(fonctions.TypeConnection.filaire, f.ConnexionType);
        Assert.Equal(6, f.nbr_measures()); // ".", "..", 3 mesures et dust
        Assert.True(f.ExistFileSurFenx("/usr/lib/maj003.ok"));
        string pc = Local();
        Assert.Equal(0, f.importFile("dossier1.xml", pc, "", "", "", "", false, false));
        fonctions.mesureindexee m = f.readFile("dossier1.xml", pc).ud[0].mesures[0];
        Assert.Equal(1.8, m.concentration);
        Assert.Equal(0.2, m.sigma); // écrite en Precision, relue en sigma
        Assert.Equal(D2, m.date);
        // Une justesse et une mesure dont l'analyseur n'a pas la mesure 9 : leurs valeurs restent.
        Ecrit(Environment.GetEnvironmentVariable("PELTEVO_ANALYSEUR"), "data/norvito/files/dossier2.xml", "<Dossier><Justesses><Justesse Id=\"9\"><Concentration>1.05</Concentration></Justesse></Justesses>" +
            "<Uds><Ud id=\"1\"><Mesures><Mesure Id=\"9\"><Concentration>0.7</Concentration></Mesure></Mesures></Ud></Uds></Dossier>");
        // Neither Id 9 has a measure_000009 on the analyser, so the import must leave 1.05 and 0.7
        // unchanged.
        Assert.Equal(0, f.importFile("dossier2.xml", pc, "", "", "", "", false, false));
        Assert.Equal(new[] { "1.05", "0.7" }, System.Xml.Linq.XDocument.Load(Path.Combine(pc, "dossier2.xml")).Descendants("Concentration").Select(x => x.Value));
        Assert.Equal(0, f.killProcessWinscp());
        Assert.Equal(0, f.Deconnexion());
        Assert.False(f.isConnected);
        // Après la déconnexion, une recherche se reconnecte.
        Assert.Equal(1.8, f.recherche(2, false, false).concentration);
    }

    [Fact]
    public void L10_WifiSelonLeProfilEtLaDetection()
    {
        // A profile naming the analyser gives the Wi-Fi link. The same profile with detection
        // turned off, or an unrelated profile such as "Maison", falls back to the wire.
        fonctions f = Connecte("FEnX-0042");
        Assert.Equal(fonctions.TypeConnection.WiFiDirecte, f.ConnexionType);
        Assert.Equal(1.8, f.recherche(2, false, false).concentration);
        Assert.Equal(fonctions.TypeConnection.filaire, Connecte("FEnX-0042", true).ConnexionType);
        Assert.Equal(fonctions.TypeConnection.filaire, Connecte("Maison").ConnexionType);
    }

    [Fact]
    public void L10_MesuresParIdParDatesEtPlageDeDates()
    {
        fonctions f = Connecte();
        fonctions.mesure m = f.recherche(2, false, false);
        // Expected fields of measure 2: decision 0 in its XML is read as "POSITIVE", the duration
        // 3.5 is kept as is, and the liveTime 3.25 comes back as 3250000.
        Assert.Equal(new object[] { "measure_000002", 1.8, 0.2, "POSITIVE", D2, 3.5, 3250000L, 10.5, -2.0 },
            new object[] { m.nomFichier, m.concentration, m.sigma, m.resultat, m.date, m.duréeMesure, m.livetime, m.evchannel, m.offset });
        // The missing measure is expected as a measure left at its default values, with no
        // exception thrown.
        Assert.Equal(0, f.recherche(9, false, false).livetime); // pas de measure_000009

        // Measure 2 started at 10:00 on 10 April, before the 23:00 lower bound, and is still
        // expected. Measure 3, dated 20 May, lies past the 19 May upper bound and is not.
        List<fonctions.mesure> l = f.recherche(new DateTime(2024, 4, 10, 23, 0, 0), new DateTime(2024, 5, 19), true, false);
        Assert.Equal("2", string.Join(" ", l.Select(x => x.idNap)));
        // The spectrum "5 6" of measure 2 comes back comma-separated and followed by zeros.
        Assert.StartsWith("5,6,0,", l[0].spectre);
        // With D1 and D3 as bounds, the measures at both ends are included, so all three come
        // back; their order is not relied on.
        Assert.Equal("1 2 3", string.Join(" ", f.recherche(D1, D3, false, false).Select(x => x.idNap).OrderBy(x => x)));

        // The expected dates are the start dates D1 and D3, not the file write times set two hours
        // later.
        fonctions.dates d = f.recherche(false);
        Assert.Equal(new[] { D1, D3 }, new[] { d.date_mesure_ancienne, d.date_mesure_recente });
    }

    [Fact]
    public void L10_FichiersSurLAnalyseur()
    {
        fonctions f = Connecte();
        string pc = Local();
        File.WriteAllText(Path.Combine(pc, "export.xml"), "<Dossier/>");
        Assert.Equal(0, f.exportFile("export.xml", pc, "/data/norvito/files/", "", "192.168.10.2", "", false));
        // With an empty path, the analyser's /data/norvito/files/ is listed and notes.txt is left
        // out, so only the .xml files are expected. The same holds for the dust folder, where
        // dustcount is not listed.
        Assert.Equal("dossier1.xml export.xml", string.Join(" ", f.ListFile(true, "", "").OrderBy(x => x)));
        Assert.Equal("0042.xml", string.Join(" ", f.ListFile(true, "", "/data/studiel/dust/")));
        Assert.Equal("export.xml", string.Join(" ", f.ListFile(false, pc, "")));
        Assert.Equal(0, f.Rename_File("/data/norvito/files/export.xml", "/data/norvito/files/export.xml.bak"));
        Assert.True(f.ExistFileSurFenx("/data/norvito/files/export.xml.bak"));
        Assert.Equal(0, f.Add_Folder("/data/studiel/shock/"));
        Assert.Equal(-1, f.Add_Folder("/data/studiel/shock/"));
        Assert.Equal(0, f.suppressionDossier("dossier1.xml"));
        Assert.False(f.ExistFileSurFenx("/data/norvito/files/dossier1.xml"));
        // fichierBrut : copié tel quel, sans mise à jour par les mesures
        Assert.Equal(0, f.importFile("config_unit", pc, "/data/studiel/config/", "", "", "", false, true));
        Assert.Equal("<Dossier/>", File.ReadAllText(Path.Combine(pc, "config_unit")));
        // A missing remote file gives -1 and leaves no file behind on the PC.
        Assert.Equal(-1, f.importFile("absent.xml", pc, "", "", "", "", false, false));
        Assert.False(File.Exists(Path.Combine(pc, "absent.xml")));
        // Deletes the measure files but keeps the dust folder, which is why 3 entries remain.
        Assert.Equal(0, f.Delete_Folders_Measures());
        Assert.Equal(3, f.nbr_measures()); // ".", ".." et dust
        // Un dossier de spectres absent : faux, sans exception.
        foreach (Type t in new[] { typeof(NapServer2023).Assembly.GetType("dossierUDs2023.file"), typeof(fonctions).Assembly.GetType("dossierUDs.file") })
            Assert.False((bool)t.GetMethod("Exist_MeasureFile", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(Activator.CreateInstance(t, true), new object[] { 1, Path.Combine(pc, "absent") }));
    }

    [Fact]
    public void L10_DossierXmlEcritPuisRelu()
    {
        // No connection is made: creating and reading a dossier work on the PC folder alone.
        fonctions f = new fonctions(MotDePasse);
        string pc = Local();
        fonctions.dossier d = new fonctions.dossier { nom = "Dupont", adresse = "1 rue Haute", localisation = "Lyon", date = new DateTime(2024, 6, 1, 9, 5, 0) };
        d.degradation.humidite = true;
        d.ud = new List<fonctions.ud> { new fonctions.ud { local = "Salon", zone = "A", element = "Mur", imageElement = "mur.png", statut = "à mesurer" } };
        d.lnv = new List<fonctions.lnv> { new fonctions.lnv { libelle = "Cave", raison = "fermée" } };
        // The "FEnX2" given at creation is expected back as "FEnXv2" in appareil.
        Assert.Equal(0, f.creationDossier(d, "d.xml", pc, "FEnX2"));
        Assert.Equal(0, f.creationUd(new fonctions.ud { local = "Cuisine", element = "Porte" }, "d.xml", pc));
        fonctions.dossier lu = f.readFile("d.xml", pc);
        Assert.Equal(new object[] { "Dupont", "1 rue Haute", "Lyon", "FEnXv2", d.date, true, false },
            new object[] { lu.nom, lu.adresse, lu.localisation, lu.appareil, lu.date, lu.degradation.humidite, lu.degradation.coulures });
        // The UDs get ids 1 and 2 in order of creation. Cuisine has no image, hence the trailing
        // space.
        Assert.Equal("1 Salon Mur mur.png|2 Cuisine Porte ", string.Join("|", lu.ud.Select(u => u.id + " " + u.local + " " + u.element + " " + u.imageElement)));
        Assert.Equal("Cave fermée", lu.lnv[0].libelle + " " + lu.lnv[0].raison);
        // A missing file gives a dossier whose ud list is null, and adding a UD to that file gives
        // -1.
        Assert.Null(f.readFile("absent.xml", pc).ud);
        Assert.Equal(-1, f.creationUd(new fonctions.ud(), "absent.xml", pc));
    }

    [Fact]
    public void MotDePasseRefuseParUnMessage()
    {
        bool vu = false;
        // The Windows Forms timer ticks through the thread's message loop, so it can fire while
        // the constructor's window is shown. It closes every open form and records in vu that at
        // least one was open.
        using (Timer t = new Timer { Interval = 200 })
        {
            t.Tick += (s, e) => { foreach (Form b in Application.OpenForms.Cast<Form>().ToList()) { vu = true; b.Close(); } };
            t.Start();
            new fonctions("mauvais");
        }
        Assert.True(vu);
    }

    [Fact]
    public void AnalyseurAbsent()
    {
        Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", Path.Combine(Path.GetTempPath(), "aucun-analyseur"));
        fonctions f = new fonctions(MotDePasse);
        Assert.Equal(-2, f.connexion(false));
        // Without a connection, the existence check gives false rather than throwing.
        Assert.False(f.ExistFileSurFenx("/usr/lib/maj003.ok"));
        Assert.Equal(-1, new MesuresFEnX.fonctions().connexion());
    }

    [Fact]
    public void L11_DerniereMesureDuFenxV1()
    {
        string r = Analyseur();
        MesuresFEnX.fonctions f = new MesuresFEnX.fonctions();
        Assert.Equal(0, f.connexion());
        // The latest measure is measure 3, with 0.9, 0.1 and its start date D3.
        MesuresFEnX.fonctions.mesure m = f.derniereMesure;
        Assert.Equal(new object[] { 0.9, 0.1, D3 }, new object[] { m.concentration, m.sigma, m.date });
        // With the measure folder gone there is no last measure, so the property returns its
        // zeroed struct, whose default date of year 1 falls before 1970.
        Directory.Delete(Path.Combine(r, "data/cantor/data/measure"), true);
        Assert.True(f.derniereMesure.date.Year < 1970);
    }
}
