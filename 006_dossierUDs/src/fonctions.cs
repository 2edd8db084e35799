/*
 * Connects a Windows client to an instrument over SFTP through a WinSCP session, and to a
 * measurement server through NapServer calls on the same host. It also builds, extends, reads and
 * refreshes "dossier" XML files on the PC. The connection objects and flags are static, so every
 * instance shares one session, one NapServer link and one access check. The constructor must
 * succeed before anything else works: it fills _password, and each public entry point compares
 * _password against the constructor's literal. A typical import runs in this order: connexion
 * picks Wi-Fi or wired, then opens SFTP and NapServer. Import_File copies the file to the PC, and
 * updateFileXML writes the measure values fetched by id into that file. readFile turns a dossier
 * file into the nested structs declared in the class.
 */
using System;
using System.IO;
using System.Diagnostics;
using System.Xml;
using System.Windows.Forms;
using System.Collections.Generic;
using WinSCP;
using dossierUDs;

namespace dossierUDs2023
{
    /// <summary>
    /// Holds per-instance helpers (session options, file helper, logger, remote paths) next to
    /// static connection state. Two instances therefore share _Session_Connexion and its flags, but
    /// each instance keeps its own mySessionOptions and paths. Most methods catch every exception,
    /// log it through msgLog and return a negative code: -1 for a failed operation, -2 for an
    /// exception or a refused access. The collection methods return an empty or default value
    /// instead.
    /// </summary>
    public class fonctions
    {
        #region global
        /// <summary>
        /// Reused by every connect method. Each one overwrites protocol, host, user, port,
        /// fingerprint and password just before Session.Open, so no value from a previous
        /// connection survives into the next one.
        /// </summary>
        private SessionOptions mySessionOptions;
        /// <summary>
        /// The one remote session for the whole process. connexionUSB, connexionwithoutnapserver
        /// and connectWifi dispose it and put a new Session in its place. Every remote list,
        /// transfer, rename and delete reads this field at call time.
        /// </summary>
        private static Session _Session_Connexion;
        /// <summary>
        /// Helper for local file checks, file deletion and measure file names. It is used by
        /// creationDossier, creationUd, readFile, updateFileXML, ListFile, Add_Folder and the
        /// single-id recherche.
        /// </summary>
        private @file classfile;
        /// <summary>
        /// Destination for every caught exception. Because errors are logged here rather than
        /// thrown, callers learn of failures only through return codes and empty results.
        /// </summary>
        private logerror msgLog;
        /// <summary>
        /// Default file name for init. creationDossier always passes its own name, so this value is
        /// used only when init is called without a second argument.
        /// </summary>
        private const string nomFichier = "napFichierMesures.xml";
        /// <summary>
        /// Static, so one accepted construction unlocks every instance. A rejected construction
        /// leaves the earlier value in place.
        /// </summary>
        private static string _password = "";
        /// <summary>
        /// NapServer link state: -1 when not connected or when nap_connect returned -1, 0 after a
        /// successful connectNapServer, -2 after it threw. connectWifi skips the NapServer step
        /// while this is 0, and the constructor and Deconnexion set it back to -1.
        /// </summary>
        private static int statutConnectCantor = -1;
        /// <summary>
        /// The measure, dust and Uds paths end with "/" because import, exportFile and
        /// suppressionDossier append file names to them directly. The sequence path has no trailing
        /// slash and is only ever passed whole to RemoveFiles.
        /// </summary>
        private string cheminFEnXFileMeasures;
        private string cheminFEnXFileMeasuresDust;
        private string cheminFEnXFileSequence;
        private string cheminFEnXFileUds;

        //variable utilisée pour l'import-export des fichiers sur fénx.
        //permet de d'assurer la connexion et la non deconnexion avec hote.
        private static bool statutConnexion;
        /// <summary>
        /// Set by the connect methods and exposed through ConnexionType. Before any connection it
        /// holds filaire, the enum's first value and the default of a static field.
        /// </summary>
        private static TypeConnection typeConnexion;
        /// <summary>
        /// Wired or Wi-Fi. connectWifi and a Wi-Fi match in connexionwithoutnapserver set
        /// WiFiDirecte, and connexionUSB sets filaire.
        /// </summary>
        public enum TypeConnection { filaire, WiFiDirecte }
        /// <summary>liaison (filaire ou Wi-Fi) de la connexion en cours</summary>
        public TypeConnection ConnexionType { get { return typeConnexion; } }
        /// <summary>une session est-elle ouverte avec le fénx ?</summary>
        public bool isConnected { get { return _Session_Connexion != null && _Session_Connexion.Opened; } }

        /// <summary>
        /// setup des paramètres pour la dll
        /// </summary>
        public fonctions(string password)
        {
            // With a wrong password only a message box appears. Every instance field of this
            // object stays null and _password keeps its previous value.
            if (password == "!FEnX2016")
            {
                // Stored in the static field. From here on, every access check in every instance
                // passes.
                _password = password;
                // Options are filled only at connect time. The object must exist before
                // connexionUSB, connexionwithoutnapserver or connectWifi writes into it.
                this.mySessionOptions = new SessionOptions();
                // Puts a fresh, unopened session in the shared static field. Every existing
                // instance now sees a session whose Opened is false, so the next connect call
                // opens it again.
                _Session_Connexion = new Session();
                this.classfile = new @file();
                // Cleared so that the next connectWifi also connects NapServer instead of assuming
                // an earlier link.
                statutConnectCantor = -1;
                msgLog = new logerror();
                // Host key fingerprint that every connect method copies into
                // SshHostKeyFingerprint. Session.Open fails when the server's key does not match
                // it, and the connect methods then return -2.
                this.sshKeygen = "ssh-rsa 2048 e8:e0:ea:97:de:c5:6a:c6:e6:00:04:df:9d:1f:17:68";

                //chemin par défaut
                this.cheminFEnXFileUds = "/data/norvito/files/";
                // Listing this folder gives nbr_measures its count. recherche reads the same
                // folder through a literal path without the trailing slash.
                this.cheminFEnXFileMeasures = "/data/cantor/data/measure/";
                this.cheminFEnXFileSequence = "/data/cantor/data/sequences";
                this.cheminFEnXFileMeasuresDust = "/data/cantor/data/measure/dust/";
            }
            else
                System.Windows.Forms.MessageBox.Show("Votre mot de passe est erroné. Accès à la DLL refusé.");
        }
        /// <summary>
        /// Writes an XML skeleton whose only element is an empty Dossier root, joining folder and
        /// name with a backslash. An existing file of that name is overwritten, so the caller then
        /// loads the file and appends to the root.
        /// </summary>
        private void init(string chemin, string nomFichier = fonctions.nomFichier)
        {
            // The root element name must stay "Dossier": creationDossier, creationUd, readFile and
            // updateFileXML all locate it with SelectSingleNode("Dossier") and fail when it is
            // absent.
            string xml = "<?xml version=\"1.0\" encoding=\"utf-8\" standalone=\"yes\"?> \n <Dossier> \n</Dossier>";
            System.IO.File.WriteAllText(chemin + "\\" + nomFichier, xml);
        }
        /// <summary>
        /// Fingerprint string filled by the constructor and read only when a session is opened.
        /// </summary>
        private string sshKeygen;
        #endregion

        #region Mes fonctions
        /// <summary>
        /// Retourne le nombre de mesure du porteur
        /// </summary>
        /// <returns></returns>
        public int nbr_measures()
        {
            // Does not connect on its own. The shared session must already be open, or
            // ListDirectory throws and the method returns -1.
            if (_password == "!FEnX2016")
            {
                try
                {
                    // Counts every entry the listing returns for the measures folder. No name
                    // filter is applied, unlike ListFile.
                    RemoteDirectoryInfo directory = _Session_Connexion.ListDirectory(this.cheminFEnXFileMeasures);
                    return directory.Files.Count;
                }
                catch (Exception except)
                {
                    msgLog.Log("Prob lecture nbr de mesures : " + except.ToString());
                    // -1 stands for a listing failure, and -2 (below) for a refused access.
                    // Callers can therefore tell both apart from a real count of 0.
                    return -1;
                }
            }
            else
            {
                MessageBox.Show("Accès aux instructions de la fonction \" nbr_measures()\" refusé.");
                return -2;
            }
        }

        /// <summary>
        /// Fonction qui crée un dossier sur le fénx (non récurrsif sinon =>ErreurGrave)
        /// </summary>
        /// <param name="nomFolder">nom du dossier à créer</param>
        /// <returns> 
        /// 0 si OK 
        /// -1 si le dossier existe déja ou si erreur dans l'écriture du fichier
        /// </returns>
        public int Add_Folder(string nomFolder)
        {
            // Returns 0 when the folder was created, -1 when classfile reports it already exists
            // or when any exception occurs, and -2 when access is refused.
            if (_password == "!FEnX2016")
            {
                try
                {
                    // The existence test goes through classfile, not through the remote session.
                    // CreateDirectory is only reached when that test returns false.
                    if (classfile.Exist_Directory(nomFolder) == false)
                    {
                        _Session_Connexion.CreateDirectory(nomFolder);
                        return 0;
                    }
                    else
                        return -1;
                }
                catch (Exception exp)
                {
                    msgLog.Log("Prob dans Add_Folder()  : " + exp.ToString());
                    return -1;
                }
            }
            else
            {
                MessageBox.Show("Accès aux instructions de la fonction \" Add_Folder()\" refusé.");
                return -2;
            }
        }

        /// <summary>
        /// Function qui test si un fichier existe sur le fénx, en indiquant le nom complet du fichier (chemin/nomfichier)
        /// </summary>
        public bool ExistFileSurFenx(string SourceFile)
        {
            try
            {
                // Uses the session as it is, with no access check and no connect attempt. A closed
                // session throws, and the method then reports false, the same as a missing file.
                if (_Session_Connexion.FileExists(SourceFile))
                    return true;
                else
                    return false;
            }
            catch (Exception exp)
            {
                msgLog.Log("Erreur dans la fonction Exist_File :" + exp.ToString());
                return false;
            }

        }

        /// <summary>
        /// Fonction qui supprime les dossiers d'import,d'export et de mesures du fenx
        /// </summary>
        /// <returns>
        /// 0 ok 
        /// -1 erreur 
        /// </returns>
        public int Delete_Folders_Measures()
        {
            // Empties the measure, sequence, dust and Uds folders on the remote side, in that
            // order.
            if (_password == "!FEnX2016")
            {
                try
                {
                    // With a folder path, RemoveFiles deletes the folder itself. CreateDirectory
                    // then restores an empty folder with the same path, so later listings and
                    // transfers still find it.
                    _Session_Connexion.RemoveFiles(this.cheminFEnXFileMeasures);
                    _Session_Connexion.CreateDirectory(this.cheminFEnXFileMeasures);

                    // Unlike the other three, the sequence folder is removed and not created
                    // again.
                    _Session_Connexion.RemoveFiles(this.cheminFEnXFileSequence);

                    _Session_Connexion.RemoveFiles(this.cheminFEnXFileMeasuresDust);
                    _Session_Connexion.CreateDirectory(this.cheminFEnXFileMeasuresDust);

                    _Session_Connexion.RemoveFiles(this.cheminFEnXFileUds);
                    _Session_Connexion.CreateDirectory(this.cheminFEnXFileUds);
                    // 0 only when all seven remote steps ran. An exception at any step stops the
                    // sequence, leaves the later folders untouched and returns -1.
                    return 0;

                }
                catch (Exception exp)
                {
                    msgLog.Log("Prob dans Delete_Folders_Measures()  : " + exp.ToString());
                    return -1;
                }
            }
            else
            {
                MessageBox.Show("Accès aux instructions de la fonction \" Delete_Folders_Measures()\" refusé.");
                return -2;
            }
        }

        /// <summary>
        /// Structure des dates de dernières et anciennes mesures
        /// </summary>
        public struct dates
        {
            /// <summary>
            /// Filled by the parameterless recherche. Each field is left at DateTime.MinValue when
            /// no measure file could be parsed.
            /// </summary>
            public DateTime date_mesure_ancienne;
            public DateTime date_mesure_recente;
        }
        /// <summary>
        /// fonction qui retourne les dates de dernières et anciennes mesures
        /// </summary>
        /// <param name="spectre">sans effet : les dates ne portent pas de spectre</param>
        /// <returns>Structure de dates</returns>
        public dates recherche(bool spectre = false)
        {
            // The spectre argument is never read. Dates come only from the remote file list.
            dates dates_ = new dates();
            if (_password == "!FEnX2016")
            {
                // Stays 0 when statutConnexion is already true, so the listing below then uses the
                // existing session without testing it.
                int connectReturn = 0;
                int id = 0;
                // Starts above any value a six-character id can have, so the first parsed file
                // always becomes the oldest.
                int idAncien = 1000000;
                // connexion only runs while statutConnexion is false. A session reused from an
                // earlier call is not checked here.
                if (statutConnexion == false)//default
                {
                    connectReturn = connexion();
                }
                if (connectReturn == 0)
                {
                    // Same folder as cheminFEnXFileMeasures, written here as a literal without the
                    // trailing slash.
                    RemoteDirectoryInfo directory = _Session_Connexion.ListDirectory("/data/cantor/data/measure");

                    // For each entry, the six characters from index 8 are parsed as the measure
                    // id. Example: a name with "000042" at indexes 8 to 13 gives id 42. Names that
                    // are too short or not numeric throw, and the empty catch skips them.
                    foreach (RemoteFileInfo info in directory.Files)
                    {
                        try
                        {
                            //date récente
                            if (id < Convert.ToInt16(info.Name.Substring(8, 6)))
                            {
                                // The same two-hour shift is applied in the date-range recherche,
                                // so the dates returned here line up with the bounds that method
                                // uses.
                                dates_.date_mesure_recente = info.LastWriteTime.AddHours(-2);
                                id = Convert.ToInt16(info.Name.Substring(8, 6));
                            }
                            //date la plus ancienne
                            if (idAncien > Convert.ToInt16(info.Name.Substring(8, 6)))
                            {
                                dates_.date_mesure_ancienne = info.LastWriteTime.AddHours(-2);
                                idAncien = Convert.ToInt16(info.Name.Substring(8, 6));
                            }
                        }
                        catch (Exception)
                        {
                        }
                    }
                }
                // When connexion returned non-zero, the struct is returned with both dates at
                // DateTime.MinValue.
                return dates_;
            }
            else
            {
                MessageBox.Show("Accès aux instructions de la fonction \" dates recherche()\" refusé.");
                return dates_;
            }
        }

        /// <summary>
        /// Structure qui permet de contenir le résultat de la recherche
        /// </summary>
        public struct mesure
        {
            public int idNap;
            public DateTime date;
            public double sigma;
            public double concentration;
            public string resultat;
            public string spectre;
            public double evchannel;
            public double offset;
            public long livetime;
            public bool Fenx2;
            public string nomFichier;
            public double duréeMesure; // secondes
            public double valeurRaieL;
            public double valeurRaieK;
        }

        /// <summary>
        /// Find the measure between 2 dates in the interval and add to list
        /// </summary>
        /// <param name="date_depart">start datetime</param>
        /// <param name="date_fin">end datetime</param>
        /// <returns>list of measure</returns>
        public List<mesure> recherche(DateTime date_depart, DateTime date_fin, bool spectre = false, bool disableAutoFenxDetection = false)
        {
            // Returned empty when access is refused or the connection fails. Callers cannot tell
            // those cases from a range with no measure.
            List<mesure> mesures = new List<mesure>();
            if (_password == "!FEnX2016")
            {
                // The range is widened to whole days. A start at 14:30 becomes 00:00:00 of the
                // same day, and an end at 08:00 becomes 23:59:59 of its day.
                DateTime date_depart_min = new DateTime(date_depart.Year, date_depart.Month, date_depart.Day, 0, 0, 0);
                DateTime date_fin_max = new DateTime(date_fin.Year, date_fin.Month, date_fin.Day, 23, 59, 59);
                string spectretxt = "";
                DotNetMeasureDetail dataAboutMeasure = new DotNetMeasureDetail();
                mesure mesure_;
                int connectReturn = 0;
                if (statutConnexion == false)//default
                {
                    // disableAutoFenxDetection is passed on, so callers can force the wired path
                    // and skip the Wi-Fi profile scan.
                    connectReturn = connexion(disableAutoFenxDetection);
                }
                if (connectReturn == 0)
                {
                    RemoteDirectoryInfo directory = _Session_Connexion.ListDirectory("/data/cantor/data/measure");

                    foreach (RemoteFileInfo info in directory.Files)
                    {
                        try
                        {
                            // Both comparisons are strict and use the write time shifted back two
                            // hours. A file whose shifted time is exactly 00:00:00 on the start
                            // day, or 23:59:59 on the end day, is left out.
                            if (DateTime.Compare(date_depart_min, info.LastWriteTime.AddHours(-2)) < 0 && DateTime.Compare(date_fin_max, info.LastWriteTime.AddHours(-2)) > 0)
                            {
                                // Reset for each file so that one spectrum is not appended to the
                                // text of the previous measure.
                                spectretxt = "";
                                mesure_ = new mesure();
                                // The id comes from the file name at the same six-character
                                // position as in the parameterless recherche. The measure detail
                                // is then fetched from NapServer by that id.
                                NapServer.nap_get_measure(Convert.ToInt16(info.Name.Substring(8, 6)), out dataAboutMeasure);

                                mesure_.idNap = Convert.ToInt16(info.Name.Substring(8, 6));
                                mesure_.nomFichier = info.Name;
                                // The measure duration is converted from the NapServer period into
                                // seconds for duréeMesure.
                                mesure_.duréeMesure = NapServer.fromNapServerTimePeriod(dataAboutMeasure.spectrumInformation.duration).TotalSeconds;
                                mesure_.concentration = dataAboutMeasure.detectionResult.value;
                                mesure_.sigma = dataAboutMeasure.detectionResult.sigma;
                                // The decision is kept as the text of its value. Fenx2,
                                // valeurRaieL and valeurRaieK are not set and keep their defaults.
                                mesure_.resultat = dataAboutMeasure.detectionResult.decision.ToString();
                                mesure_.date = NapServer.fromNapServerTimeDate(dataAboutMeasure.spectrumInformation.startDate);
                                mesure_.evchannel = dataAboutMeasure.spectrumInformation.evChannel;
                                mesure_.offset = dataAboutMeasure.spectrumInformation.offset;
                                mesure_.livetime = dataAboutMeasure.spectrumInformation.liveTime;
                                if (spectre == true)
                                {
                                    // Every channel is followed by a comma, so the text keeps a
                                    // trailing comma. Example: channels 3, 5 and 8 give "3,5,8,".
                                    for (int i = 0; i < dataAboutMeasure.spectrum.Length; i++)
                                    {
                                        spectretxt = spectretxt + dataAboutMeasure.spectrum[i].ToString() + ",";
                                    }
                                    mesure_.spectre = spectretxt;
                                }

                                // Added only when every step above succeeded. A file whose fetch
                                // or parsing throws is logged and skipped, and the loop goes on
                                // with the next file.
                                mesures.Add(mesure_);
                            }
                        }
                        catch (Exception exception)
                        {
                            this.msgLog.Log("Function recherche :" + exception.ToString());
                        }
                    }
                }
                return mesures;
            }
            else
            {
                MessageBox.Show("Accès aux instructions de la fonction \" List<mesure> recherche(date_depart, date_fin,spectre) \" refusé.");
                return mesures;
            }
        }

        /// <summary>
        /// Find the measure of the NAP
        /// </summary>
        /// <param name="id">the nap id</param>
        /// <returns>La mesure recherchée</returns>
        public mesure recherche(int id, bool spectre = false, bool disableAutoFenxDetection = false)
        {
            // Has no try/catch. An exception from connexion's callees is caught inside connexion,
            // but one from nap_get_measure or name_measure_file reaches the caller.
            mesure mesure_ = new mesure();
            if (_password == "!FEnX2016")
            {
                DotNetMeasureDetail dataAboutMeasure = new DotNetMeasureDetail();

                // Stays 0 when statutConnexion is already true, so the fetch below uses the
                // current NapServer link.
                int connectReturn = 0;
                string spectretxt = "";
                if (statutConnexion == false)//default
                {
                    connectReturn = connexion(disableAutoFenxDetection);
                }
                if (connectReturn == 0)
                {
                    // The measure is fetched by the given id without any listing. Unlike the range
                    // search, the remote folder is not read.
                    NapServer.nap_get_measure(id, out dataAboutMeasure);

                    mesure_.idNap = id;
                    // The file name comes from classfile.name_measure_file for this id, not from a
                    // directory entry.
                    mesure_.nomFichier = classfile.name_measure_file(id);
                    mesure_.duréeMesure = NapServer.fromNapServerTimePeriod(dataAboutMeasure.spectrumInformation.duration).TotalSeconds;
                    mesure_.concentration = dataAboutMeasure.detectionResult.value;
                    mesure_.sigma = dataAboutMeasure.detectionResult.sigma;
                    mesure_.resultat = dataAboutMeasure.detectionResult.decision.ToString();
                    mesure_.date = NapServer.fromNapServerTimeDate(dataAboutMeasure.spectrumInformation.startDate);
                    mesure_.evchannel = dataAboutMeasure.spectrumInformation.evChannel;
                    mesure_.offset = dataAboutMeasure.spectrumInformation.offset;
                    mesure_.livetime = dataAboutMeasure.spectrumInformation.liveTime;
                    if (spectre == true)
                    {
                        // Uses the same trailing-comma format as the range search: channels 3, 5
                        // and 8 give "3,5,8,".
                        for (int i = 0; i < dataAboutMeasure.spectrum.Length; i++)
                        {
                            spectretxt = spectretxt + dataAboutMeasure.spectrum[i].ToString() + ",";
                        }
                        mesure_.spectre = spectretxt;
                    }
                }
                // With a failed connection the struct comes back with default fields and idNap 0.
                return mesure_;
            }
            else
            {
                MessageBox.Show("Accès aux instructions de la fonction \" mesure recherche(id,spectre)\" refusé.");
                return mesure_;
            }
        }

        /// <summary>
        /// Function permet de convertir un bool en français
        /// </summary>
        private string BoolFr(bool value)
        {
            // Writes "Vrai" or "Faux". BoolEn reads these texts back when readFile parses the
            // degradation flags.
            if (value == true)
                return "Vrai";
            else
                return "Faux";
        }
        /// <summary>
        /// Function permet de convertir un string en bool
        /// </summary>
        private bool BoolEn(string value)
        {
            // Case-insensitive, and only "vrai" gives true. "Faux", "true" or an empty text all
            // give false. A null value throws, which readFile catches and logs.
            if (value.ToLower() == "vrai")
                return true;
            else
                return false;
        }

        #region struct
        /// <summary>
        /// In-memory form of a dossier file. readFile fills every list. creationDossier writes nom,
        /// date, localisation, adresse, degradation, ud and lnv, but writes Justesses empty and
        /// ignores justesse and appareil.
        /// </summary>
        public struct dossier
        {
            public DateTime date;
            public string localisation;
            public string adresse;
            public string nom;
            public string appareil;
            public List<ud> ud;
            public List<justesse> justesse;
            public degradation degradation;
            public List<lnv> lnv;
        }
        /// <summary>
        /// One UD entry. creationDossier numbers UDs by their position and creationUd uses the
        /// highest existing id plus one, so the id field is only filled by readFile. mesures is
        /// never written by either creator.
        /// </summary>
        public struct ud
        {
            public int id;
            public string imageLocal;
            public string local;
            public string zone;
            public string element;
            public string imageElement;
            public string substrat;
            public string imageSubstrat;
            public string revetement;
            public string imageRevetement;
            public string statut;
            public string observation;
            public List<mesureindexee> mesures;
        }

        /// <summary>
        /// Read from Justesse elements under Justesses. The NapServer id and the statut come from
        /// the element's first and second attributes. livetime stays text as it is read.
        /// </summary>
        public struct justesse
        {
            public string statut;
            public string resultat;
            public int idNap;
            public DateTime date;
            public double sigma;
            public double concentration;
            public string spectre;
            public double evchannel;
            public double offset;
            public string livetime;
            public double valeurRaieL;
            public double valeurRaieK;
        }
        /// <summary>
        /// A measure under a UD's Mesures element. sigma is filled from either a Precision or a
        /// Sigma child, and livetime is kept as text.
        /// </summary>
        public struct mesureindexee
        {
            public int idNap;
            public DateTime date;
            public double sigma;
            public double concentration;
            public string resultat;
            public string localisation;
            public string naturedegradation;
            public string etatConservation;
            public string spectre;
            public double evchannel;
            public double offset;
            public string livetime;
            public double valeurRaieL;
            public double valeurRaieK;
        }
        /// <summary>
        /// One local that was not visited. creationDossier writes it as a Local element with
        /// Libelle and Raison children, and readFile reads it back the same way.
        /// </summary>
        public struct lnv
        {
            public string libelle;
            public string raison;
        }
        /// <summary>
        /// Written as "Vrai"/"Faux" through BoolFr and read back through BoolEn.
        /// </summary>
        public struct degradation
        {
            public bool effondrement;
            public bool coulures;
            public bool humidite;
        }

        #endregion
        /// <summary>
        /// Fonction qui permet de créer un dossier
        /// </summary>
        /// <param name="dossier">Les informations du dossier</param>
        /// <param name="nomFichier">Le nom du fichier créé</param>
        /// <param name="cheminFichier">Le chemin du fichier</param>
        /// <returns>0 si ok, -1 ou -2 si erreur</returns>
        public int creationDossier(dossier dossier, string nomFichier, string cheminFichier = "", string typeFenx = "FEnX2")
        {
            // Returns 0 on success, -1 when the name test fails, and -2 on any exception or a
            // refused access.
            if (_password == "!FEnX2016")
            {
                try
                {
                    // An empty path means the application's startup folder. readFile, creationUd
                    // and import use the same default.
                    if (cheminFichier == "")
                    {
                        cheminFichier = System.Windows.Forms.Application.StartupPath;
                    }
                    string fileName = cheminFichier + "\\" + nomFichier;
                    int currentUd = 0;
                    if (fileName != "" || fileName != null)
                    {
                        // An existing file is deleted and rebuilt from the skeleton. Any earlier
                        // contents, including justesses and measures, are lost on each call.
                        if (classfile.Exist_File(fileName))
                        {
                            classfile.File_Delete(fileName);
                        }
                        if (classfile.Exist_File(fileName) == false)
                        {
                            this.init(cheminFichier, nomFichier);
                        }
                    }
                    else
                        return -1;

                    // Loads the skeleton written by init. The elements below are appended to its
                    // Dossier root.
                    XmlDocument doc = new XmlDocument();
                    doc.Load(fileName);
                    XmlNode root = doc.SelectSingleNode("Dossier");

                    XmlElement infos = doc.CreateElement("Informations");
                    XmlElement justesses = doc.CreateElement("Justesses");

                    XmlElement nom = doc.CreateElement("Nom");
                    nom.InnerText = dossier.nom;

                    XmlElement date = doc.CreateElement("Date");
                    // This format puts the day before the month. convertDate parses it with the
                    // fr-FR culture, which reads day before month, so readFile gets the same date
                    // back.
                    date.InnerText = dossier.date.ToString("dd-MM-yyyy HH:mm:ss");

                    infos.AppendChild(date);
                    infos.AppendChild(nom);
                    // Only the exact text "FEnX" selects the short layout with Localisation alone.
                    // Any other value, including the default, writes Adresse, Localisation and a
                    // fixed Appareil text, ignoring dossier.appareil.
                    if (typeFenx == "FEnX")
                    {
                        XmlElement localisationfenx = doc.CreateElement("Localisation");
                        localisationfenx.InnerText = dossier.localisation;
                        infos.AppendChild(localisationfenx);
                    }
                    else
                    {
                        XmlElement adresse = doc.CreateElement("Adresse");
                        adresse.InnerText = dossier.adresse;
                        infos.AppendChild(adresse);

                        XmlElement localisation = doc.CreateElement("Localisation");
                        localisation.InnerText = dossier.localisation;
                        infos.AppendChild(localisation);

                        XmlElement appareil = doc.CreateElement("Appareil");
                        appareil.InnerText = "FEnXv2";
                        infos.AppendChild(appareil);
                    }

                    XmlElement uds = doc.CreateElement("Uds");
                    // A null UD list writes an empty Uds element. readFile then returns an empty
                    // UD list.
                    if (dossier.ud != null)
                    {
                        // Stops at the first UD whose local is null or empty. Later UDs are not
                        // written even if they are filled. Example: locals "A", "", "C" write only
                        // UD "A".
                        for (int i = 0; i < dossier.ud.Count && dossier.ud[i].local != null && dossier.ud[i].local != ""; i++)
                        {
                            XmlElement ud = doc.CreateElement("Ud");
                            // ids follow the list position starting at 1. The struct's own id
                            // field is not used.
                            ud.SetAttribute("id", (i + 1).ToString());

                            XmlElement local = doc.CreateElement("Local");
                            local.InnerText = dossier.ud[i].local;
                            local.SetAttribute("Image", dossier.ud[i].imageLocal);
                            XmlElement zone = doc.CreateElement("Zone");
                            zone.InnerText = dossier.ud[i].zone;
                            XmlElement element = doc.CreateElement("Element");
                            element.SetAttribute("Image", dossier.ud[i].imageElement);
                            element.InnerText = dossier.ud[i].element;
                            XmlElement substrat = doc.CreateElement("Substrat");
                            substrat.InnerText = dossier.ud[i].substrat;
                            substrat.SetAttribute("Image", dossier.ud[i].imageSubstrat);
                            XmlElement revetement = doc.CreateElement("Revetement");
                            revetement.InnerText = dossier.ud[i].revetement;
                            revetement.SetAttribute("Image", dossier.ud[i].imageRevetement);
                            XmlElement statut = doc.CreateElement("Statut");
                            statut.InnerText = dossier.ud[i].statut;
                            XmlElement observation = doc.CreateElement("Observation");
                            observation.InnerText = dossier.ud[i].observation;
                            // Written empty. updateFileXML only refreshes measure elements that
                            // already exist under Mesures.
                            XmlElement mesures = doc.CreateElement("Mesures");

                            ud.AppendChild(local);
                            ud.AppendChild(zone);
                            ud.AppendChild(element);
                            ud.AppendChild(substrat);
                            ud.AppendChild(revetement);
                            ud.AppendChild(statut);
                            ud.AppendChild(observation);
                            ud.AppendChild(mesures);
                            uds.AppendChild(ud);
                        }
                    }

                    // Root children come in this order: Informations, Justesses, Uds,
                    // DegradationBatiment, then LocauxNonVisites when present. readFile matches by
                    // name, so it does not depend on this order.
                    root.AppendChild(infos);
                    root.AppendChild(justesses);
                    root.AppendChild(uds);
                    //Ajout des degradations
                    XmlElement degradations = doc.CreateElement("DegradationBatiment");
                    XmlElement effondrement = doc.CreateElement("Effondrement");
                    // Each flag is written as "Vrai" or "Faux", the only texts BoolEn maps back.
                    effondrement.InnerText = this.BoolFr(dossier.degradation.effondrement);
                    degradations.AppendChild(effondrement);
                    XmlElement coulures = doc.CreateElement("Coulures");
                    coulures.InnerText = this.BoolFr(dossier.degradation.coulures);
                    degradations.AppendChild(coulures);
                    XmlElement humiditee = doc.CreateElement("Humidite");
                    humiditee.InnerText = this.BoolFr(dossier.degradation.humidite);
                    degradations.AppendChild(humiditee);
                    root.AppendChild(degradations);

                    //ajout des LNV
                    if (dossier.lnv != null)
                    {
                        // Only created when the list is not null. A null list means the file has
                        // no LocauxNonVisites element at all.
                        XmlElement lnvs = doc.CreateElement("LocauxNonVisites");
                        try
                        {
                            // Stops at the first entry whose libelle is null. Entries after it are
                            // not written. Each Local gets an Id from its position starting at 1.
                            for (int i = 0; i < dossier.lnv.Count && dossier.lnv[i].libelle != null; i++)
                            {
                                XmlElement lnv = doc.CreateElement("Local");
                                lnv.SetAttribute("Id", (i + 1).ToString());
                                XmlElement libelle = doc.CreateElement("Libelle");
                                libelle.InnerText = dossier.lnv[i].libelle;
                                XmlElement raison = doc.CreateElement("Raison");
                                raison.InnerText = dossier.lnv[i].raison;
                                lnv.AppendChild(libelle);
                                lnv.AppendChild(raison);
                                lnvs.AppendChild(lnv);
                            }
                        }
                        catch (Exception except)
                        {
                            // An error inside the loop is only logged. The element still gets
                            // appended with the entries built before the error.
                            this.msgLog.Log("Function Create DossierUds - Probleme dans la création des LNV :" + except.ToString());
                        }
                        root.AppendChild(lnvs);
                    }


                    // The file is written once, after all elements are in place. An exception
                    // before this point leaves only the empty skeleton from init on disk.
                    doc.Save(fileName);
                    doc = null;//bug ci fénx purge la mémoire
                    // currentUd is never changed in this method, so success always returns 0.
                    return currentUd;
                }
                catch (Exception exp)
                {
                    // Any failure, for example an unreadable skeleton or an IO error on save,
                    // returns -2.
                    msgLog.Log("Function Create DossierUds :" + exp.ToString());
                    return -2;
                }

            }
            else
            {
                MessageBox.Show("Accès aux instructions de la fonction \"int creationDossier( dossier,  nomFichier, cheminFichier)\" refusé.");
                return -2;
            }
        }

        /// <summary>
        /// Fonction qui permet de créer un Ud a la suite d'un fichier
        /// </summary>
        /// <param name="newUd">Les informations du Ud</param>
        /// <param name="nomFichier">Le nom du fichier dossier</param>
        /// <param name="cheminFichier">Le chemin du fichier dossier</param>
        /// <returns></returns>
        public int creationUd(ud newUd, string nomFichier, string cheminFichier = "")
        {
            // Appends one UD to an existing dossier file. Returns 0 when the UD was added, -1 when
            // the file was not found, and -2 on an exception or a refused access.
            if (_password == "!FEnX2016")
            {
                try
                {
                    if (cheminFichier == "")
                        cheminFichier = System.Windows.Forms.Application.StartupPath;
                    string fileName = cheminFichier + "\\" + nomFichier;
                    int currentUd = 0;
                    if (fileName != "" || fileName != null)
                    {
                        // The file is opened only if it already exists. Otherwise the method falls
                        // through to return -1 without creating anything.
                        if (classfile.Exist_File(fileName))
                        {
                            XmlDocument doc = new XmlDocument();
                            doc.Load(fileName);
                            XmlNode root = doc.SelectSingleNode("Dossier");
                            // The UD is appended to the first Uds element. When the file has none,
                            // AppendChild below throws and the method returns -2.
                            XmlNode uds = root.SelectSingleNode("Uds");


                            // Finds the highest UD id by reading the first attribute of every
                            // child of every Uds element. Example: ids 1, 2 and 5 give currentUd
                            // 5, so the new UD gets id 6.
                            foreach (XmlNode node in root.ChildNodes)
                            {
                                if (node.Name.ToString() == "Uds")
                                {
                                    foreach (XmlNode node_ in node.ChildNodes)
                                    {
                                        // Depends on id being each Ud element's first attribute,
                                        // as creationDossier writes it. An element without
                                        // attributes, or with a non-numeric first one, throws and
                                        // the method returns -2.
                                        if (currentUd < Convert.ToInt16(node_.Attributes[0].Value.ToString()))
                                        {
                                            currentUd = Convert.ToInt16(node_.Attributes[0].Value.ToString());
                                        }
                                    }
                                }
                            }


                            XmlElement ud = doc.CreateElement("Ud");
                            // With no existing UDs currentUd stays 0, so the first UD gets id 1,
                            // the same start as creationDossier.
                            ud.SetAttribute("id", (currentUd + 1).ToString());

                            XmlElement local = doc.CreateElement("Local");
                            local.InnerText = newUd.local;
                            local.SetAttribute("Image", newUd.imageLocal);
                            XmlElement zone = doc.CreateElement("Zone");
                            zone.InnerText = newUd.zone;
                            XmlElement element = doc.CreateElement("Element");
                            element.InnerText = newUd.element;
                            element.SetAttribute("Image", newUd.imageElement);
                            XmlElement substrat = doc.CreateElement("Substrat");
                            substrat.InnerText = newUd.substrat;
                            substrat.SetAttribute("Image", newUd.imageSubstrat);
                            XmlElement revetement = doc.CreateElement("Revetement");
                            revetement.InnerText = newUd.revetement;
                            revetement.SetAttribute("Image", newUd.imageRevetement);
                            XmlElement statut = doc.CreateElement("Statut");
                            statut.InnerText = newUd.statut;
                            XmlElement observation = doc.CreateElement("Observation");
                            observation.InnerText = newUd.observation;
                            // Left empty, like in creationDossier. A new UD therefore starts with
                            // no measures for updateFileXML to refresh.
                            XmlElement mesures = doc.CreateElement("Mesures");

                            ud.AppendChild(local);
                            ud.AppendChild(zone);
                            ud.AppendChild(element);
                            ud.AppendChild(substrat);
                            ud.AppendChild(revetement);
                            ud.AppendChild(statut);
                            ud.AppendChild(observation);
                            ud.AppendChild(mesures);
                            uds.AppendChild(ud);

                            // The whole document is saved back in place. Elements that were
                            // already in the file are written out unchanged.
                            doc.Save(fileName);
                            doc = null;//bug ci fénx purge la mémoire
                            return 0;
                        }
                    }
                    return -1;
                }
                catch (Exception exp)
                {
                    msgLog.Log("Function create Ud :" + exp.ToString());
                    return -2;
                }

            }
            else
            {
                MessageBox.Show("Accès aux instructions de la fonction \"int creationUd(newUd,nomFichier,cheminFichier)\" refusé.");
                return -2;
            }
        }

        /// <summary>
        /// Fonction pour se connecter au FEnX pour SFTP ou USB et connexion au Cantor
        /// </summary>
        /// <param name="disableAutoFenxDetection">true : pas de recherche du profil Wi-Fi, connexion filaire directe</param>
        /// <returns>0 si connecter -1 si connexion échouée -2 Exception n'est pas passée.</returns>
        public int connexion(bool disableAutoFenxDetection = false)
        {
            // Returns whatever connectWifi or connexionUSB returns: 0 when connected, -1 when
            // NapServer refused, -2 on an exception.
            if (_password == "!FEnX2016")
            {
                try
                {
                    bool wifi = false;
                    // The Wi-Fi scan runs unless the caller disabled it. Any exception here, for
                    // example no wireless service or an interface without a current connection, is
                    // swallowed, and the method falls back to the wired host.
                    if (disableAutoFenxDetection == false) try
                    {
                        NativeWifi.WlanClient wclient1 = new NativeWifi.WlanClient();
                        foreach (NativeWifi.WlanClient.WlanInterface wlanIface in wclient1.Interfaces)
                        {
                            // An interface matches when its current profile name contains "fenx"
                            // in any letter case.
                            if (wlanIface.CurrentConnection.profileName.ToString().ToLower().IndexOf("fenx") != -1)
                            {
                                wifi = true;
                                // Returns at the first matching interface. connectWifi then opens
                                // both SFTP and, when needed, NapServer on the fixed Wi-Fi host.
                                return this.connectWifi("192.168.42.1");
                            }
                        }
                    }
                    catch (Exception)
                    {
                    }
                    if (wifi == false)
                    {

                        // Reached when no Wi-Fi profile matched or the scan failed. The wired host
                        // is used for both SFTP and NapServer.
                        return this.connexionUSB("192.168.10.2");
                    }
                    return -2;
                }
                catch (Exception exp)
                {
                    msgLog.Log("Connexion : ......." + exp.ToString());
                    return -2;
                }
            }
            else
            {
                MessageBox.Show("Accès aux instructions de la fonction \"int connexion()\" refusé.");
                return -2;
            }
        }
        /// <summary>
        /// Opens SFTP on the given host only when the shared session is closed, then always
        /// connects NapServer. An already open session is kept as it is, and only NapServer is
        /// connected again.
        /// </summary>
        private int connexionUSB(string hostName)
        {
            try
            {
                // An already open session is reused here, whichever host it was opened on.
                if (_Session_Connexion.Opened == false)
                {
                    // The closed session is disposed and a new one created. Only the new object is
                    // opened, so settings or state from the old session cannot carry over.
                    _Session_Connexion.Dispose();
                    _Session_Connexion = new WinSCP.Session();
                    mySessionOptions.Protocol = WinSCP.Protocol.Sftp;
                    mySessionOptions.HostName = hostName;
                    mySessionOptions.UserName = "root";
                    mySessionOptions.PortNumber = 22;
                    mySessionOptions.SshHostKeyFingerprint = sshKeygen;
                    mySessionOptions.Password = "<SSH_PASSWORD>";
                    // Open throws when the host is unreachable or the fingerprint does not match.
                    // Control then goes to the catch, which returns -2 and leaves statutConnexion
                    // unchanged.
                    _Session_Connexion.Open(mySessionOptions);
                    if (_Session_Connexion.Opened == true)
                        statutConnexion = true;
                    typeConnexion = TypeConnection.filaire;
                }
                // The result of this step is the method's result. An SFTP session can therefore be
                // open while the method returns -1 because NapServer refused.
                return connectNapServer(hostName);
            }
            catch (Exception exp)
            {
                msgLog.Log("Erreur dans la fonction connect :" + exp.ToString());
                return -2; //exception

            }
        }

        /// <summary>
        /// permet de se déconnecter du FEnX et du NapServer.
        /// </summary>
        /// <returns>0 ok</returns>
        public int Deconnexion()
        {
            // Abort leaves a session object whose Opened is false. The next connexionUSB or
            // connectWifi call disposes it and creates a new one.
            _Session_Connexion.Abort();
            // The observer is unregistered before the disconnect, keeping the reverse order of
            // setup. statutConnexion and statutConnectCantor are reset, so later calls connect
            // again.
            NapServer.nap_unregisterObserver();
            NapServer.nap_disconnect();
            statutConnexion = false;
            statutConnectCantor = -1;
            return 0; //return valid
        }

        /// <summary>
        /// Permet de se connecter au NapServer
        /// </summary>
        /// <param name="hostName">Adresse ip du servercantor ou FEnX</param>
        /// <returns>0 si ok -1 si connexion impossible</returns>
        private int connectNapServer(string hostName)
        {
            // Sets statutConnectCantor to match the outcome, so connectWifi can tell later whether
            // this step must run again.
            try
            {
                // Connects to NapServer on the same host as SFTP. The port is passed as text.
                Int32 retour = NapServer.nap_connect(hostName, "3555");
                // Only -1 is treated as a refusal. Any other return value counts as connected.
                if (retour == -1)
                {
                    this.msgLog.Log("Connexion au NapServer échouée");
                    statutConnectCantor = -1;
                    return -1;
                }

                statutConnectCantor = 0;
                return 0;
            }
            catch (Exception exp)
            {
                // -2 marks an exception rather than a refusal. connectWifi tries NapServer again
                // on its next call because the value is not 0.
                statutConnectCantor = -2;
                this.msgLog.Log("Erreur de connexion avec le serveur Cantor " + exp.ToString());
                return -2; //exception
            }


        }

        /// <summary>
        /// Fonction pour importer un fichier du FEnX vers le PC
        /// </summary>
        /// <param name="FilePC">chemin/fichier dest sur le PC</param>
        /// <param name="FileFEnX">chemin/fichier source du FEnX</param>
        /// <returns>0 ok, -1 erreur</returns>
        private int Import_File(string FilePC, string FileFEnX)
        {

            // Returns 0 on success, -2 on any exception. The session must already be open: this
            // method does not connect.
            try
            {
                // Binary mode copies the bytes unchanged, with no line-ending conversion, so XML
                // files arrive exactly as stored on the instrument.
                TransferOptions transferOptions = new TransferOptions();
                transferOptions.TransferMode = TransferMode.Binary;
                // Logs the session state before each transfer. A failed import can then be matched
                // with a closed session in the log.
                msgLog.Log("Statut de Connexion ==>" + _Session_Connexion.Opened.ToString());
                // GetFiles takes the remote source first and the local target second. The remove
                // flag is false, so the file stays on the instrument.
                TransferOperationResult transferResult = _Session_Connexion.GetFiles(FileFEnX, FilePC, false, transferOptions);
                // Check throws when the transfer reported a failure. Such failures end in the
                // catch and return -2.
                transferResult.Check();

                if (transferResult.IsSuccess)
                {
                    return 0;
                }
                else
                    return -1;
            }
            catch (Exception except)
            {
                msgLog.Log("Importation du fichier  : sourceFile " + FilePC + " DestFile " + FileFEnX + " " + except.ToString());
                return -2;
            }
        }

        /// <summary>
        /// fonction qui permet de renommer un fichier
        /// </summary>
        /// <param name="FileToRename">chemin/file a renommer</param>
        /// <param name="newFileName">chemin/directory/newfile</param>
        /// <returns>0 ok -2 erreur</returns>
        public int Rename_File(string FileToRename, string newFileName)
        {
            // Moves or renames on the remote side through the shared session. There is no access
            // check and no connect attempt, so a closed session gives -2.
            try
            {
                _Session_Connexion.MoveFile(FileToRename, newFileName);
                return 0;
            }
            catch (Exception exp)
            {
                msgLog.Log("renommage du fichier :" + exp.ToString());
                return -2;
            }

        }

        /// <summary>
        /// Fonction pour exporter un fichier du PC vers le FEnX
        /// </summary>
        /// <param name="FilePC">chemin/fichier source du PC</param>
        /// <param name="FileFEnX">chemin/fichier dest sur le FEnX</param>
        /// <returns>0 ok, -1 erreur</returns>
        private int Export_File(string FilePC, string FileFEnX)
        {
            // Mirrors Import_File in the other direction. It returns 0 on success, -2 on an
            // exception, and needs an open session.
            try
            {
                TransferOptions transferOptions = new TransferOptions();
                transferOptions.TransferMode = TransferMode.Binary;

                // PutFiles takes the local source first. The remove flag is false, so the PC copy
                // is kept.
                TransferOperationResult transferResult = _Session_Connexion.PutFiles(FilePC, FileFEnX, false, transferOptions);
                transferResult.Check();
                if (transferResult.IsSuccess)
                {
                    return 0;
                }
                else
                    return -1;
            }
            catch (Exception exp)
            {
                msgLog.Log("Exportation du fichier :" + exp.ToString());
                return -2;
            }
        }

        #region TransfertFile
        /// <summary>
        /// convertit une date fr format string en DateTime et prend en compte le bon format "/"
        /// </summary>
        public DateTime convertDate(string dateTxt)
        {
            // Parses with the fr-FR culture, day before month, whatever the machine's own culture.
            // Texts written with "dd-MM-yyyy HH:mm:ss" by this class therefore read back as the
            // same date. A text that cannot be parsed throws to the caller.
            System.Globalization.CultureInfo myCI = new System.Globalization.CultureInfo("fr-FR", true);
            return DateTime.Parse(dateTxt, myCI);
        }
        /// <summary>
        /// Liste les fichiers du chemin passé en paramétres
        /// </summary>
        /// <param name="surFEnX">fichier sur le fenx (true) ou sur le pc (false)</param>
        /// <param name="chemin">le chemin du dossier à lister</param>
        /// <param name="cheminFEnX">le dossier à lister sur le fénx (par défaut celui des Uds)</param>
        /// <returns>Liste des fichiers du chemin</returns>
        public List<string> ListFile(bool surFEnX, string chemin = "", string cheminFEnX = "")
        {
            // Returns XML file names from either side. A refused access or an exception returns
            // null, while a missing PC folder returns an empty list.
            if (_password == "!FEnX2016")
            {
                try
                {
                    List<string> Liste;
                    if (surFEnX == true)
                    {
                        Liste = new List<string>();
                        // The FEnX listing reads cheminFEnX, or the Uds folder when it is empty, and
                        // ignores chemin, which is only used for the PC side.
                        RemoteDirectoryInfo directory = _Session_Connexion.ListDirectory(cheminFEnX == "" ? this.cheminFEnXFileUds : cheminFEnX);

                        // Keeps any name containing ".xml" in any case, not only names ending with
                        // it. "a.XML" and "a.xml.bak" both match, "a.txt" does not.
                        Liste = new List<string>(directory.Files.Count);
                        for (int i = 0; i < directory.Files.Count; i++)
                            if (directory.Files[i].Name.ToLower().IndexOf(".xml") != -1)
                                Liste.Add(directory.Files[i].Name);
                        return Liste;
                    }
                    else
                    {
                        List<string> listePC = new List<string>();

                        // Whether the folder exists is decided by classfile. When it does not, the
                        // empty list is returned without an error.
                        if (classfile.Exist_Directory(chemin))
                        {
                            DirectoryInfo dInfo = new DirectoryInfo(chemin);
                            FileInfo[] files = dInfo.GetFiles();

                            foreach (var item in files)
                            {
                                if (item.Name.ToLower().IndexOf(".xml") != -1)
                                    listePC.Add(item.Name);
                            }// fin foreach
                        }
                        return listePC;
                    }
                }
                catch (Exception exp)
                {
                    msgLog.Log("Erreur de lecture de liste de fichiers :" + exp.ToString());
                    // null marks a failure such as a closed session. Callers must test for it
                    // before iterating.
                    return null;
                }
            }
            else
            {
                MessageBox.Show("Accès aux instructions de la fonction \" List<string> ListFile(surFEnX, string chemin)\" refusé.");
                return null;
            }
        }

        /// <summary>
        /// Fonction qui permet de charger un fichier et de se charger de la connexion avec l'hôte et de la déconnexion.
        /// </summary>
        /// <param name="nomFichierPC">le nom du fichier pc</param>
        /// <param name="cheminFichierPC">le chemin du fichier pc pour sauvegarde</param>
        /// <param name="cheminFichierFEnX">le chemin du fichier Fénx</param>
        /// <param name="nomFichierFEnX">le nom du fichier du fénx pour sauvegarde</param>
        /// <returns>0 si ok, -1 ou -2 si erreur </returns>
        public int importFileWithSpectrum(string nomFichierPC, string cheminFichierPC, string cheminFichierFEnX = "", string nomFichierFEnX = "", string ip = "", string ssh = "", bool wifi = false, bool fichierBrut = false)
        {
            if (_password == "!FEnX2016")
            {
                // Same as importFile, but it asks updateFileXML to write the spectrum channels
                // into the imported file.
                return import(true, nomFichierPC, cheminFichierPC, cheminFichierFEnX, nomFichierFEnX, ip, ssh, wifi, fichierBrut);
            }
            else
            {
                MessageBox.Show("Accès aux instructions de la fonction \" int importFileWithSpectrum(nomFichierPC, cheminFichierPC, cheminFichierFEnX, nomFichierFEnX, ip, ssh, wifi)\" refusé.");
                return -2;
            }
        }

        /// <summary>
        /// Fonction qui permet de charger un fichier et de se charger de la connexion avec l'hôte et de la déconnexion.
        /// </summary>
        /// <param name="nomFichierPC">le nom du fichier pc</param>
        /// <param name="cheminFichierPC">le chemin du fichier pc pour sauvegarde</param>
        /// <param name="cheminFichierFEnX">le chemin du fichier Fénx</param>
        /// <param name="nomFichierFEnX">le nom du fichier du fénx pour sauvegarde</param>
        /// <returns>0 si ok, -1 ou -2 si erreur </returns>
        public int importFile(string nomFichierPC, string cheminFichierPC, string cheminFichierFEnX = "", string nomFichierFEnX = "", string ip = "", string ssh = "", bool wifi = false, bool fichierBrut = false)
        {
            if (_password == "!FEnX2016")
            {
                // Same as importFileWithSpectrum, but spectra are not written.
                return import(false, nomFichierPC, cheminFichierPC, cheminFichierFEnX, nomFichierFEnX, ip, ssh, wifi, fichierBrut);
            }
            else
            {
                MessageBox.Show("Accès aux instructions de la fonction \" int importFile(nomFichierPC, cheminFichierPC, cheminFichierFEnX, nomFichierFEnX, ip, ssh, wifi)\" refusé.");
                return -2;
            }
        }

        /// <summary>
        /// Fonction qui permet de charger un fichier et de se charger de la connexion avec l'hôte et de la déconnexion.
        /// </summary>
        /// <param name="nomFichierPC">le nom du fichier pc</param>
        /// <param name="cheminFichierPC">le chemin du fichier pc pour sauvegarde</param>
        /// <param name="cheminFichierFEnX">le chemin du fichier Fénx</param>
        /// <param name="nomFichierFEnX">le nom du fichier du fénx pour sauvegarde</param>
        /// <returns>0 si ok, -1 ou -2 si erreur </returns>
        private int import(bool spectre, string nomFichierPC, string cheminFichierPC, string cheminFichierFEnX = "", string nomFichierFEnX = "", string ip = "", string ssh = "", bool wifi = false, bool fichierBrut = false)
        {
            // Stays 0 when the session was already flagged as connected, which lets the transfer
            // run without a new connection.
            int retour = 0;
            try
            {
                if (cheminFichierPC == "")
                    cheminFichierPC = System.Windows.Forms.Application.StartupPath;
                // The remote default is the Uds folder. The remote name defaults to the PC name,
                // so the same file name is used on both sides.
                if (cheminFichierFEnX == "")
                    cheminFichierFEnX = this.cheminFEnXFileUds;
                if (nomFichierFEnX == "") nomFichierFEnX = nomFichierPC;


                // Joined with no separator, so the remote folder must end with "/". Example:
                // "/dir/" + "a.xml" gives "/dir/a.xml".
                string nomFichierFEnxComplet = cheminFichierFEnX + nomFichierFEnX;
                // The local side is joined with a backslash, as in creationDossier and readFile.
                string nomFichierPCComplet = cheminFichierPC + "\\" + nomFichierPC;

                // statutConnexion is static and shared by every instance. It becomes true after
                // the first successful open and only Deconnexion sets it back to false, so later
                // imports reuse _Session_Connexion without checking Opened.
                if (statutConnexion == false)//default
                {
                    retour = this.connexion();
                }
                // A second attempt runs only while the flag is still false and both ip and ssh are
                // non-empty. ssh is only tested for being non-empty. With wifi false, connexion
                // runs again; with wifi true, connectWifi runs on ip.
                if (statutConnexion == false)
                {
                    if (ip != "" && ssh != "")
                    {
                        if (wifi == false)
                            retour = this.connexion();
                        else
                            retour = this.connectWifi(ip);
                    }
                }

                // Any non-zero connection result gives -1, and no transfer is attempted.
                if (retour == 0)
                {
                    if (Import_File(nomFichierPCComplet, nomFichierFEnxComplet) == 0)
                    {
                        this.msgLog.Log(" Importation réussie");

                        // Files imported with fichierBrut, or whose full remote name contains any
                        // of these fragments, are only copied. They are not parsed as dossiers,
                        // because updateFileXML expects a Dossier root.
                        if (fichierBrut == false && nomFichierFEnxComplet.Contains("maj002.ok") == false && nomFichierFEnxComplet.Contains("maj001.ok") == false && nomFichierFEnxComplet.Contains("shock.xml") == false && nomFichierFEnxComplet.Contains("config_current") == false && nomFichierFEnxComplet.Contains("config_unit") == false && nomFichierFEnxComplet.Contains("info.txt")==false)
                        {
                            // The refresh result is not passed back. import returns 0 once the
                            // copy succeeded, even when updateFileXML returned -1 or -2.
                            this.updateFileXML(nomFichierPCComplet, spectre);
                        }

                        return 0;
                    }
                    else
                    {
                        // -1 stands for a transfer that Import_File reported as failed. Exceptions
                        // from the steps above give -2.
                        this.msgLog.Log("Importation échouée");
                        return -1;
                    }
                }
                else
                    return -1;
            }
            catch (Exception exp)
            {
                msgLog.Log("Erreur d'importation fonction 'importFileUds':" + exp.ToString());
                return -2;
            }

        }

        /// <summary>
        /// Fonction qui permet d'envoyer un fichier et de se charger de la connexion avec l'hôte.
        /// </summary>
        /// <param name="nomFichierPC">le nom du fichier pc</param>
        /// <param name="cheminFichierPC">le chemin du fichier pc</param>
        /// <param name="cheminFichierFEnX">le chemin du fichier Fénx</param>
        /// <param name="nomFichierFEnX">le nom du fichier du fénx pour sauvegarde</param>
        /// <returns>0 si ok, -1 ou -2 si erreur </returns>
        public int exportFile(string nomFichierPC, string cheminFichierPC = "", string cheminFichierFEnX = "", string nomFichierFEnX = "", string ip = "", string ssh = "", bool wifi = false)
        {
            // Exports one PC file to the instrument. Unlike import, it connects only SFTP and
            // leaves NapServer untouched.
            if (_password == "!FEnX2016")
            {
                int retour = 0;
                try
                {


                    if (cheminFichierPC == "")
                        cheminFichierPC = System.Windows.Forms.Application.StartupPath;

                    if (cheminFichierFEnX == "")
                    {
                        cheminFichierFEnX = this.cheminFEnXFileUds;
                    }
                    if (nomFichierFEnX == "") nomFichierFEnX = nomFichierPC;

                    // Same path rule as import: the remote folder must end with "/", and the PC
                    // path is joined with a backslash.
                    string nomFichierFEnxComplet = cheminFichierFEnX + nomFichierFEnX;
                    string nomFichierPCComplet = cheminFichierPC + "\\" + nomFichierPC;

                    //conenxion au fenx
                    if (_Session_Connexion.Opened == false)
                    {
                        // Opens SFTP alone, because an export only transfers a file and never
                        // needs NapServer.
                        this.connexionwithoutnapserver();
                    }

                    if (retour == 0)
                    {
                        // The transfer result becomes the method's result: 0 on success, -2 when
                        // Export_File caught an exception.
                        return Export_File(nomFichierPCComplet, nomFichierFEnxComplet);
                    }
                    else
                        return -1;



                }
                catch (Exception exp)
                {
                    msgLog.Log("Erreur d'exportation fonction 'exportFileUds':" + exp.ToString());
                    return -2;
                }
            }
            else
            {
                MessageBox.Show("Accès aux instructions de la fonction \" int exportFile(nomFichierPC, cheminFichierPC, cheminFichierFEnX, nomFichierFEnX, ip, ssh, wifi)\" refusé.");
                return -2;
            }
        }
        /// <summary>
        /// Detects Wi-Fi the same way as connexion, then always replaces the shared session and
        /// opens SFTP, with no NapServer step. exportFile calls it only when the session is closed.
        /// </summary>
        private int connexionwithoutnapserver()
        {
            string fenxIp = "";
            try
            {
                bool wifi = false;
                try
                {
                    NativeWifi.WlanClient wclient1 = new NativeWifi.WlanClient();
                    // Unlike connexion, the loop does not stop at a match. Every matching
                    // interface sets the same host, so the result is the same.
                    foreach (NativeWifi.WlanClient.WlanInterface wlanIface in wclient1.Interfaces)
                    {
                        if (wlanIface.CurrentConnection.profileName.ToString().ToLower().IndexOf("fenx") != -1)
                        {
                            wifi = true;
                            fenxIp = "192.168.42.1";
                        }
                    }
                }
                catch (Exception)
                {
                }
                if (wifi == false)
                {
                    fenxIp = "192.168.10.2";
                }


                // The current session is disposed and replaced unconditionally, even if it was
                // open.
                _Session_Connexion.Dispose();
                _Session_Connexion = new WinSCP.Session();
                mySessionOptions.Protocol = WinSCP.Protocol.Sftp;
                mySessionOptions.HostName = fenxIp;
                mySessionOptions.UserName = "root";
                mySessionOptions.PortNumber = 22;
                mySessionOptions.SshHostKeyFingerprint = sshKeygen;
                mySessionOptions.Password = "<SSH_PASSWORD>";
                _Session_Connexion.Open(mySessionOptions);
                // Reached only when Open did not throw. Later imports then treat the link as
                // established and skip connexion.
                statutConnexion = true;
                typeConnexion = wifi ? TypeConnection.WiFiDirecte : TypeConnection.filaire;
                // Turns Opened into 0 or -1: true converts to 1, and 1 - 1 = 0; false converts to
                // 0, and 0 - 1 = -1.
                return Convert.ToInt16(_Session_Connexion.Opened) - 1;
            }
            catch (Exception exp)
            {
                msgLog.Log("Connexion : ......." + exp.ToString());
                return -2;
            }
        }
        #endregion

        #region lecture XML
        /// <summary>
        /// Fonction qui permet de lire un fichier de resultat xml FEnX
        /// </summary>
        /// <param name="nomFichier">le nom du fichier complet (ex:"2000-10-10_FB-411_L2-6-A.xml")</param>
        /// <returns>informations sur le fichier si erreur je renvoi une structure vide</returns>
        public dossier readFile(string nomFichier, string cheminFichier = "")
        {
            // Always returns a dossier. It is empty when access is refused or the file is missing,
            // and partly filled when parsing fails midway.
            dossier dossier = new dossier();
            if (_password == "!FEnX2016")
            {
                string fileName = "";
                try
                {
                    if (cheminFichier == "")
                        cheminFichier = System.Windows.Forms.Application.StartupPath;

                    XmlDocument doc = new XmlDocument();
                    fileName = cheminFichier + "\\" + nomFichier;
                    if (fileName != "" || fileName != null)
                    {
                        // For a missing file, the dossier comes back with null lists, because the
                        // lists are only created after a successful load. Callers can tell "no
                        // file" from "empty file" by a null ud.
                        if (classfile.Exist_File(fileName))
                        {
                            doc.Load(fileName);
                            dossier.ud = new List<ud>();
                            dossier.justesse = new List<justesse>();
                            dossier.lnv = new List<lnv>();

                            XmlNode node2 = doc.SelectSingleNode("Dossier");
                            // Element names are compared in lowercase, so the tags match in any
                            // case. Elements with other names are ignored.
                            foreach (XmlNode node_1 in node2.ChildNodes)
                            {
                                switch (node_1.Name.ToString().ToLower())
                                {
                                    case "informations":
                                        foreach (XmlNode node_Inf in node_1)
                                        {
                                            switch (node_Inf.Name.ToString().ToLower())
                                            {
                                                case "date":
                                                    try
                                                    {
                                                        // Dates are parsed with the fr-FR culture, matching
                                                        // the format creationDossier writes. A text that
                                                        // fails both attempts is logged and leaves date at
                                                        // DateTime.MinValue.
                                                        dossier.date = this.convertDate(node_Inf.InnerText.ToString());
                                                    }
                                                    catch (Exception except)
                                                    {
                                                        try
                                                        {
                                                            dossier.date = Convert.ToDateTime(this.convertDate(node_Inf.InnerText.ToString()), System.Globalization.CultureInfo.InvariantCulture);
                                                        }
                                                        catch (Exception except_)
                                                        {
                                                            this.msgLog.Log("Function readFilALLUds date de dossier " + node_Inf.InnerText.ToString() + ": (1) " + except.ToString() + "---------> (2) " + except_.ToString());
                                                        }
                                                    }
                                                    break;
                                                case "nom":
                                                    dossier.nom = node_Inf.InnerText.ToString();
                                                    break;
                                                case "localisation":
                                                    dossier.localisation = node_Inf.InnerText.ToString();
                                                    break;
                                                case "appareil":
                                                    dossier.appareil = node_Inf.InnerText.ToString();
                                                    break;
                                                case "adresse":
                                                    dossier.adresse = node_Inf.InnerText.ToString();
                                                    break;
                                            }// fin informations
                                        }// fin foreach
                                        break;

                                    case "degradationbatiment":
                                        foreach (XmlNode node in node_1)
                                        {
                                            switch (node.Name.ToString().ToLower())
                                            {
                                                case "effondrement":
                                                    try
                                                    {
                                                        // Only "vrai" in any case gives true. A failure is
                                                        // logged and leaves the flag false.
                                                        dossier.degradation.effondrement = this.BoolEn(node.InnerText.ToString());
                                                    }
                                                    catch (Exception except)
                                                    {
                                                        msgLog.Log("Erreur de lecture d'effondrement :" + except.ToString());
                                                    }
                                                    break;
                                                case "coulures":
                                                    try
                                                    {
                                                        dossier.degradation.coulures = this.BoolEn(node.InnerText.ToString());
                                                    }
                                                    catch (Exception except)
                                                    {
                                                        msgLog.Log("Erreur de lecture de coulures :" + except.ToString());
                                                    }
                                                    break;
                                                case "humidite":
                                                    try
                                                    {
                                                        dossier.degradation.humidite = this.BoolEn(node.InnerText.ToString());
                                                    }
                                                    catch (Exception except)
                                                    {
                                                        msgLog.Log("Erreur de lecture de humidite :" + except.ToString());
                                                    }
                                                    break;


                                            }// fin deg
                                        }
                                        break;

                                    case "locauxnonvisites":
                                        // Each child element becomes one lnv, whatever its own
                                        // name. Inside it, only Libelle and Raison children are
                                        // read.
                                        foreach (XmlNode node in node_1.ChildNodes)
                                        {
                                            lnv lnv = new lnv();
                                            foreach (XmlNode node_ in node.ChildNodes)
                                            {
                                                switch (node_.Name.ToString().ToLower())
                                                {
                                                    case "libelle":
                                                        lnv.libelle = node_.InnerText.ToString();
                                                        break;
                                                    case "raison":
                                                        lnv.raison = node_.InnerText.ToString();
                                                        break;

                                                }
                                            }
                                            dossier.lnv.Add(lnv);
                                        }
                                        break;


                                    case "justesses":
                                        foreach (XmlNode node_JT in node_1.ChildNodes)
                                        {
                                            justesse justesse = new justesse();
                                            // Relies on attribute position: index 1 is the statut
                                            // and index 0 the NapServer id. A Justesse with fewer
                                            // than two attributes throws to the outer catch, so
                                            // the dossier is returned with only the entries read
                                            // so far.
                                            justesse.statut = node_JT.Attributes[1].Value.ToString();
                                            justesse.idNap = Convert.ToInt16(node_JT.Attributes[0].Value);
                                            // Starts as empty text, not null, so a justesse
                                            // without a spectre element still has a usable string.
                                            justesse.spectre = "";
                                            foreach (XmlNode node in node_JT.ChildNodes)
                                            {
                                                switch (node.Name.ToString().ToLower())
                                                {
                                                    case "resultat":
                                                        justesse.resultat = node.InnerText.ToString();
                                                        break;
                                                    case "date":
                                                        try
                                                        {
                                                            justesse.date = this.convertDate(node.InnerText.ToString());
                                                        }
                                                        catch (Exception except)
                                                        {
                                                            try
                                                            {
                                                                justesse.date = this.convertDate(node.InnerText.ToString());
                                                            }
                                                            catch (Exception except_)
                                                            {
                                                                this.msgLog.Log("Function readFilALLUds date de justesse " + node.InnerText.ToString() + ": (1) " + except.ToString() + "---------> (2) " + except_.ToString());
                                                            }
                                                        }
                                                        break;
                                                    case "concentration":
                                                        try
                                                        {
                                                            // Tries the machine culture first, then swaps ","
                                                            // for "." and parses with the invariant culture.
                                                            // Example: on a fr-FR machine "0.7" fails the first
                                                            // parse, and the fallback reads it as 0.7.
                                                            justesse.concentration = Convert.ToDouble(node.InnerText.ToString());
                                                        }
                                                        catch (Exception except)
                                                        {
                                                            try
                                                            {
                                                                justesse.concentration = Convert.ToDouble(node.InnerText.ToString().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                                                            }
                                                            catch (Exception except_)
                                                            {
                                                                this.msgLog.Log("Function readFilALLUds Concentration de justesse " + node.InnerText.ToString() + ": (1) " + except.ToString() + "---------> (2) " + except_.ToString());
                                                            }
                                                        }
                                                        break;
                                                    case "sigma":
                                                        try
                                                        {
                                                            justesse.sigma = Convert.ToDouble(node.InnerText.ToString());
                                                        }
                                                        catch (Exception except)
                                                        {
                                                            try
                                                            {
                                                                justesse.sigma = Convert.ToDouble(node.InnerText.ToString().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                                                            }
                                                            catch (Exception except_)
                                                            {
                                                                this.msgLog.Log("Function readFilALLUds precision de justesse " + node.InnerText.ToString() + ": (1) " + except.ToString() + "---------> (2) " + except_.ToString());
                                                            }
                                                        }
                                                        break;
                                                    case "spectre":
                                                        try
                                                        {
                                                            justesse.spectre = node.InnerText.ToString();
                                                        }
                                                        catch (Exception exp)
                                                        {
                                                            justesse.spectre = "";
                                                            this.msgLog.Log("Function readFilALLUds spectre de justesse " + node.InnerText.ToString() + ":" + exp.ToString());
                                                        }
                                                        break;
                                                    case "offset":
                                                        try
                                                        {
                                                            justesse.offset = Convert.ToDouble(node.InnerText.ToString());
                                                        }
                                                        catch (Exception exp)
                                                        {
                                                            try
                                                            {
                                                                justesse.offset = Convert.ToDouble(node.InnerText.ToString().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                                                            }
                                                            catch (Exception exp_)
                                                            {
                                                                this.msgLog.Log("Function readFilALLUds offset de justesse " + node.InnerText.ToString() + ":" + exp.ToString() + "----------->" + exp_.ToString());
                                                            }
                                                        }
                                                        break;
                                                    case "evchannel":
                                                        try
                                                        {
                                                            justesse.evchannel = Convert.ToDouble(node.InnerText.ToString());
                                                        }
                                                        catch (Exception exp)
                                                        {
                                                            try
                                                            {
                                                                justesse.evchannel = Convert.ToDouble(node.InnerText.ToString().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                                                            }
                                                            catch (Exception exp_)
                                                            {
                                                                this.msgLog.Log("Function readFilALLUds spectre de justesse " + node.InnerText.ToString() + ":" + exp.ToString() + "----------->" + exp_.ToString());
                                                            }
                                                        }
                                                        break;
                                                    case "livetime":
                                                        try
                                                        {
                                                            // livetime is kept as raw text, so no parse can fail
                                                            // here.
                                                            justesse.livetime = node.InnerText.ToString();
                                                        }
                                                        catch (Exception exp)
                                                        {

                                                            try
                                                            {
                                                                justesse.livetime = node.InnerText.ToString();
                                                            }
                                                            catch (Exception exp_)
                                                            {
                                                                this.msgLog.Log("Function readFilALLUds livetime de justesse " + node.InnerText.ToString() + ":" + exp.ToString() + "----------->" + exp_.ToString());
                                                            }
                                                        }
                                                        break;

                                                }// fin justesse
                                            }// fin node de justesse
                                            dossier.justesse.Add(justesse);
                                        }
                                        break;
                                    case "uds":
                                        foreach (XmlNode node_UDS in node_1.ChildNodes)
                                        {
                                            ud ud = new ud();
                                            ud.mesures = new List<mesureindexee>();
                                            // The UD id is the element's first attribute, as
                                            // creationDossier and creationUd write it. A UD
                                            // element without attributes throws to the outer
                                            // catch.
                                            ud.id = Convert.ToInt16(node_UDS.Attributes[0].Value.ToString());
                                            foreach (XmlNode node in node_UDS.ChildNodes)
                                            {
                                                switch (node.Name.ToString().ToLower())
                                                {

                                                    case "local":
                                                        try
                                                        {
                                                            ud.local = node.InnerText.ToString();
                                                            // The image name is read only when the element has
                                                            // at least one attribute, and the first attribute is
                                                            // taken whatever its name.
                                                            if (node.Attributes.Count > 0)
                                                                ud.imageLocal = node.Attributes[0].Value.ToString();
                                                        }
                                                        catch (Exception)
                                                        {
                                                        }
                                                        break;
                                                    case "zone":
                                                        try
                                                        {
                                                            ud.zone = node.InnerText.ToString();
                                                        }
                                                        catch (Exception)
                                                        {
                                                        }
                                                        break;
                                                    case "element":
                                                        try
                                                        {
                                                            ud.element = node.InnerText.ToString();
                                                            if (node.Attributes.Count > 0)
                                                                ud.imageElement = node.Attributes[0].Value.ToString();
                                                        }
                                                        catch (Exception)
                                                        {
                                                        }
                                                        break;
                                                    case "substrat":
                                                        try
                                                        {
                                                            ud.substrat = node.InnerText.ToString();
                                                            if (node.Attributes.Count > 0)
                                                                ud.imageSubstrat = node.Attributes[0].Value.ToString();
                                                        }
                                                        catch (Exception)
                                                        {
                                                        }
                                                        break;
                                                    case "revetement":
                                                        try
                                                        {
                                                            ud.revetement = node.InnerText.ToString();
                                                            if (node.Attributes.Count > 0)
                                                                ud.imageRevetement = node.Attributes[0].Value.ToString();
                                                        }
                                                        catch (Exception)
                                                        {
                                                        }
                                                        break;
                                                    case "statut":
                                                        ud.statut = node.InnerText.ToString();
                                                        break;
                                                    case "observation":
                                                        ud.observation = node.InnerText.ToString();
                                                        break;
                                                    case "mesures":
                                                        foreach (XmlNode node_mesure in node.ChildNodes)
                                                        {
                                                            mesureindexee mesureindexee = new mesureindexee();
                                                            // The measure's NapServer id is its first attribute.
                                                            // updateFileXML uses the same attribute to fetch the
                                                            // values that fill these fields.
                                                            mesureindexee.idNap = Convert.ToInt16(node_mesure.Attributes[0].Value.ToString());
                                                            // Starts as empty text for the same reason as the
                                                            // justesse spectre.
                                                            mesureindexee.spectre = "";
                                                            foreach (XmlNode node_mesureindexee in node_mesure.ChildNodes)
                                                            {
                                                                switch (node_mesureindexee.Name.ToString().ToLower())
                                                                {
                                                                    case "date":
                                                                        try
                                                                        {
                                                                            // A date that fails both attempts is logged and left
                                                                            // at DateTime.MinValue. The other fields of the
                                                                            // measure are still read.
                                                                            mesureindexee.date = this.convertDate(node_mesureindexee.InnerText.ToString());
                                                                        }
                                                                        catch (Exception except)
                                                                        {
                                                                            try
                                                                            {
                                                                                mesureindexee.date = this.convertDate(node_mesureindexee.InnerText.ToString());
                                                                            }
                                                                            catch (Exception except_)
                                                                            {
                                                                                this.msgLog.Log("Function readFilALLUds date de justesse " + node_mesureindexee.InnerText.ToString() + ": (1) " + except.ToString() + "---------> (2) " + except_.ToString());
                                                                            }
                                                                        }
                                                                        break;
                                                                    case "resultat":
                                                                        mesureindexee.resultat = node_mesureindexee.InnerText.ToString();
                                                                        break;
                                                                    case "localisation":
                                                                        mesureindexee.localisation = node_mesureindexee.InnerText.ToString();
                                                                        break;
                                                                    case "naturedegradation":
                                                                        mesureindexee.naturedegradation = node_mesureindexee.InnerText.ToString();
                                                                        break;
                                                                    case "etatconservation":
                                                                        mesureindexee.etatConservation = node_mesureindexee.InnerText.ToString();
                                                                        break;
                                                                    case "concentration":
                                                                        try
                                                                        {
                                                                            mesureindexee.concentration = Convert.ToDouble(node_mesureindexee.InnerText.ToString());
                                                                        }
                                                                        catch (Exception exp)
                                                                        {
                                                                            try
                                                                            {
                                                                                mesureindexee.concentration = Convert.ToDouble(node_mesureindexee.InnerText.ToString().Replace(",", ".").ToString(), System.Globalization.CultureInfo.InvariantCulture);
                                                                            }
                                                                            catch (Exception exp_)
                                                                            {
                                                                                this.msgLog.Log("Function readFilALLUds concentration de mesure : " + node_mesureindexee.InnerText.ToString() + ":" + exp.ToString() + "----------->" + exp_.ToString());
                                                                            }
                                                                        }
                                                                        break;
                                                                    // Either tag name fills sigma. updateFileXML writes
                                                                    // Precision under Uds and Sigma under Justesses, and
                                                                    // readFile reads both the same way.
                                                                    case "precision":
                                                                    case "sigma":
                                                                        try
                                                                        {
                                                                            mesureindexee.sigma = Convert.ToDouble(node_mesureindexee.InnerText.ToString());
                                                                        }
                                                                        catch (Exception exp)
                                                                        {
                                                                            try
                                                                            {
                                                                                mesureindexee.sigma = Convert.ToDouble(node_mesureindexee.InnerText.ToString().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                                                                            }
                                                                            catch (Exception exp_)
                                                                            {
                                                                                this.msgLog.Log("Function readFilALLUds sigma de mesure : " + node_mesureindexee.InnerText.ToString() + ":" + exp.ToString() + "----------->" + exp_.ToString());
                                                                            }
                                                                        }
                                                                        break;
                                                                    case "spectre":
                                                                        try
                                                                        {
                                                                            mesureindexee.spectre = node_mesureindexee.InnerText.ToString();
                                                                        }
                                                                        catch (Exception exp)
                                                                        {
                                                                            mesureindexee.spectre = "";
                                                                            this.msgLog.Log("Function readFilALLUds spectre de mesure : " + node_mesureindexee.InnerText.ToString() + ":" + exp.ToString());
                                                                        }
                                                                        break;
                                                                    case "offset":
                                                                        try
                                                                        {
                                                                            mesureindexee.offset = Convert.ToDouble(node_mesureindexee.InnerText.ToString());
                                                                        }
                                                                        catch (Exception exp)
                                                                        {
                                                                            try
                                                                            {
                                                                                mesureindexee.offset = Convert.ToDouble(node_mesureindexee.InnerText.ToString().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                                                                            }
                                                                            catch (Exception exp_)
                                                                            {
                                                                                this.msgLog.Log("Function readFilALLUds offset de mesure : " + node_mesureindexee.InnerText.ToString() + ":" + exp.ToString() + "----------->" + exp_.ToString());
                                                                            }
                                                                        }
                                                                        break;

                                                                    case "evchannel":
                                                                        try
                                                                        {
                                                                            mesureindexee.evchannel = Convert.ToDouble(node_mesureindexee.InnerText.ToString());
                                                                        }
                                                                        catch (Exception exp)
                                                                        {
                                                                            try
                                                                            {
                                                                                mesureindexee.evchannel = Convert.ToDouble(node_mesureindexee.InnerText.ToString().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                                                                            }
                                                                            catch (Exception exp_)
                                                                            {
                                                                                this.msgLog.Log("Function readFilALLUds evchannel de mesure : " + node_mesureindexee.InnerText.ToString() + ":" + exp.ToString() + "----------->" + exp_.ToString());
                                                                            }
                                                                        }
                                                                        break;
                                                                    case "livetime":
                                                                        try
                                                                        {
                                                                            mesureindexee.livetime = node_mesureindexee.InnerText.ToString();
                                                                        }
                                                                        catch (Exception exp)
                                                                        {
                                                                            try
                                                                            {
                                                                                mesureindexee.livetime = node_mesureindexee.InnerText.ToString();
                                                                            }
                                                                            catch (Exception exp_)
                                                                            {
                                                                                this.msgLog.Log("Function readFilALLUds livetime de mesure : " + node_mesureindexee.InnerText.ToString() + ":" + exp.ToString() + "----------->" + exp_.ToString());
                                                                            }
                                                                        }
                                                                        break;
                                                                }
                                                            }
                                                            // Added after all of its children were read. A
                                                            // failed field parse only leaves that field at its
                                                            // default.
                                                            ud.mesures.Add(mesureindexee);
                                                        }
                                                        break;
                                                }
                                            }
                                            // Added after all of its children were read, including
                                            // its measures.
                                            dossier.ud.Add(ud);
                                        }
                                        break;
                                }
                            }
                        }
                        doc = null;//bug ci fénx pour purger la mémoire
                        return dossier;
                    }
                    return dossier;
                }
                catch (Exception exp)
                {
                    // An exception from attribute access, a malformed file or a missing Dossier
                    // root ends here. The lists already filled stay in the returned dossier.
                    msgLog.Log("Erreur dans la lecture du fichier " + fileName + " :" + exp.ToString());
                    return dossier;
                }
            }
            else
            {
                MessageBox.Show("Accès aux instructions de la fonction \" dossier readFile(nomFichier,cheminFichier)\" refusé.");
                return dossier;
            }
        }
        #endregion
        #endregion  

        /// <summary>
        /// Fonction qui permet de supprimer un fichier de résults sur le FEnX
        /// </summary>
        /// <param name="nomFichier">le nom du fichier à supprimer</param>
        /// <param name="cheminFichier">le chemin du fichier</param>
        /// <returns>0 ok, -2 erreur</returns>
        public int suppressionDossier(string nomFichier, string cheminFichier = "")
        {
            // Deletes one file on the instrument through the shared session. It needs an open
            // session and does not connect by itself.
            if (_password == "!FEnX2016")
            {
                try
                {
                    if (cheminFichier == "")
                        cheminFichier = this.cheminFEnXFileUds;
                    // Joined with no separator, so a custom folder must end with "/", like the
                    // default Uds folder.
                    _Session_Connexion.RemoveFiles(cheminFichier + nomFichier);
                    return 0;
                }
                catch (Exception exp)
                {
                    msgLog.Log("Function suppressionDossier :" + exp.ToString());
                    return -2;
                }
            }
            else
            {
                MessageBox.Show("Accès aux instructions de la fonction \" int suppressionDossier(nomFichier, cheminFichier)\" refusé.");
                return -2;
            }
        }
        /// <summary>
        /// Fonction privée qui permet d'actualiser le fichier XML avec les données des mesures NAP
        /// </summary>
        /// <param name="fichierSource"></param>
        /// <returns></returns>
        private int updateFileXML(string fichierSource, bool outSpectre)
        {
            // Refreshes an imported dossier file in place: each justesse and each UD measure is
            // matched by id with its NapServer record. Missing value elements are appended and
            // existing ones overwritten. Returns 0 when the file was processed, -1 when it was not
            // found, and -2 on an exception outside the per-item handlers.
            try
            {
                DotNetMeasureDetail dataAboutMeasure = new DotNetMeasureDetail();
                XmlDocument doc = new XmlDocument();
                string fileName = fichierSource;
                if (fileName != "" || fileName != null)
                {
                    // A missing file gives -1 without creating anything.
                    if (classfile.Exist_File(fileName))
                    {
                        doc.Load(fileName);
                        List<dossier> dossiers = new List<dossier>();
                        // The file must have a Dossier root. Otherwise the loop below throws and
                        // the method returns -2.
                        XmlNode root = doc.SelectSingleNode("Dossier");
                        // Only Justesses and Uds are touched. Informations, degradations and
                        // unvisited locals are saved unchanged.
                        foreach (XmlNode node in root.ChildNodes)
                        {
                            switch (node.Name.ToString().ToLower())
                            {
                                case "justesses":
                                    foreach (XmlNode node_ in node.ChildNodes)
                                    {
                                        try
                                        {
                                            try
                                            {
                                                // A failed fetch leaves this node as it is and
                                                // goes on with the next justesse.
                                                if (!NapServer.nap_get_measure(Convert.ToInt16(node_.Attributes[0].Value.ToString()), out dataAboutMeasure))
                                                    continue;
                                            }
                                            catch (Exception)
                                            {
                                                continue;
                                            }
                                            // Each flag records whether the element already has
                                            // that child. The flags decide, field by field,
                                            // between appending a new child and rewriting the
                                            // existing one, so no field is written twice.
                                            int sigma = 0;
                                            int concentration = 0;
                                            int date = 0;
                                            int spectre = 0;
                                            int evchannel = 0;
                                            int offset = 0;
                                            int livetime = 0;
                                            // Names are compared in lowercase. Existing
                                            // "evChannel" and "offset" children, whatever their
                                            // case, count as present.
                                            foreach (XmlNode node_Mesure in node_.ChildNodes)
                                            {
                                                if (node_Mesure.Name.ToLower() == "date")
                                                    date = 1;
                                                if (node_Mesure.Name.ToLower() == "sigma")
                                                    sigma = 1;
                                                if (node_Mesure.Name.ToLower() == "concentration")
                                                    concentration = 1;
                                                if (node_Mesure.Name.ToLower() == "spectre")
                                                    spectre = 1;
                                                if (node_Mesure.Name.ToLower() == "evchannel")
                                                    evchannel = 1;
                                                if (node_Mesure.Name.ToLower() == "offset")
                                                    offset = 1;
                                                if (node_Mesure.Name.ToLower() == "livetime")
                                                    livetime = 1;
                                            }
                                            if (date == 0)
                                            {
                                                XmlElement date_0 = doc.CreateElement("Date");
                                                // Written in the same day-first format as
                                                // creationDossier, which convertDate reads back.
                                                date_0.InnerText = NapServer.fromNapServerTimeDate(dataAboutMeasure.spectrumInformation.startDate).ToString("dd-MM-yyyy HH:mm:ss");
                                                node_.AppendChild(date_0);
                                            }

                                            if (sigma == 0)
                                            {
                                                XmlElement sigma_0 = doc.CreateElement("Sigma");
                                                sigma_0.InnerText = dataAboutMeasure.detectionResult.sigma.ToString();
                                                node_.AppendChild(sigma_0);
                                            }
                                            if (concentration == 0)
                                            {
                                                XmlElement concentration_0 = doc.CreateElement("Concentration");
                                                concentration_0.InnerText = dataAboutMeasure.detectionResult.value.ToString();
                                                node_.AppendChild(concentration_0);
                                            }
                                            // A spectre element is always appended when missing.
                                            // It stays empty unless spectra were requested, so a
                                            // later import with spectra fills it through the
                                            // update branch below.
                                            if (spectre == 0)
                                            {
                                                XmlElement spectre_0 = doc.CreateElement("spectre");
                                                string spectretxt_ = "";
                                                spectre_0.InnerText = "";
                                                if (outSpectre == true)
                                                {
                                                    for (int i = 0; i < dataAboutMeasure.spectrum.Length; i++)
                                                        spectretxt_ = spectretxt_ + dataAboutMeasure.spectrum[i].ToString() + ",";
                                                    // Drops the trailing comma. Example: channels 3, 5
                                                    // and 8 build "3,5,8," and store "3,5,8". An empty
                                                    // spectrum makes Substring throw, and the catch
                                                    // below logs it.
                                                    spectre_0.InnerText = spectretxt_.Substring(0, spectretxt_.Length - 1);
                                                }
                                                node_.AppendChild(spectre_0);
                                            }
                                            if (evchannel == 0)
                                            {
                                                XmlElement evChannel_0 = doc.CreateElement("evChannel");
                                                evChannel_0.InnerText = dataAboutMeasure.spectrumInformation.evChannel.ToString();
                                                node_.AppendChild(evChannel_0);
                                            }
                                            if (offset == 0)
                                            {
                                                XmlElement offset_0 = doc.CreateElement("offset");
                                                offset_0.InnerText = dataAboutMeasure.spectrumInformation.offset.ToString();
                                                // No livetime element is appended when it is
                                                // missing. livetime is only updated when it already
                                                // exists.
                                                node_.AppendChild(offset_0);
                                            }

                                            #region update différence
                                            // Only children that existed before this pass are
                                            // rewritten. Elements appended above already hold the
                                            // fetched values.
                                            if (concentration == 1)
                                            {
                                                foreach (XmlNode node_Mesure in node_.ChildNodes)
                                                {
                                                    if (node_Mesure.Name.ToLower() == "concentration")
                                                        node_Mesure.InnerText = dataAboutMeasure.detectionResult.value.ToString();
                                                }
                                            }
                                            if (date == 1)
                                            {
                                                foreach (XmlNode node_Mesure in node_.ChildNodes)
                                                {
                                                    if (node_Mesure.Name.ToLower() == "date")
                                                        node_Mesure.InnerText = NapServer.fromNapServerTimeDate(dataAboutMeasure.spectrumInformation.startDate).ToString("dd-MM-yyyy HH:mm:ss");
                                                }
                                            }
                                            if (sigma == 1)
                                            {
                                                foreach (XmlNode node_Mesure in node_.ChildNodes)
                                                {
                                                    if (node_Mesure.Name.ToLower() == "sigma")
                                                        node_Mesure.InnerText = dataAboutMeasure.detectionResult.sigma.ToString();
                                                }
                                            }
                                            // Existing spectra are only replaced when the import
                                            // asked for them. Otherwise the stored channels stay
                                            // as they are.
                                            if (spectre == 1 && outSpectre == true)
                                            {
                                                foreach (XmlNode node_Mesure in node_.ChildNodes)
                                                {
                                                    if (node_Mesure.Name.ToLower() == "spectre")
                                                    {
                                                        string spectretxt_ = "";
                                                        for (int i = 0; i < dataAboutMeasure.spectrum.Length; i++)
                                                            spectretxt_ = spectretxt_ + dataAboutMeasure.spectrum[i].ToString() + ",";
                                                        node_Mesure.InnerText = spectretxt_.Substring(0, spectretxt_.Length - 1);
                                                    }
                                                }
                                            }
                                            if (evchannel == 1)
                                            {
                                                foreach (XmlNode node_Mesure in node_.ChildNodes)
                                                {
                                                    if (node_Mesure.Name.ToLower() == "evchannel")
                                                        node_Mesure.InnerText = dataAboutMeasure.spectrumInformation.evChannel.ToString();
                                                }
                                            }
                                            if (offset == 1)
                                            {
                                                foreach (XmlNode node_Mesure in node_.ChildNodes)
                                                {
                                                    if (node_Mesure.Name.ToLower() == "offset")
                                                        node_Mesure.InnerText = dataAboutMeasure.spectrumInformation.offset.ToString();
                                                }
                                            }
                                            if (livetime == 1)
                                            {
                                                foreach (XmlNode node_Mesure in node_.ChildNodes)
                                                {
                                                    if (node_Mesure.Name.ToLower() == "livetime")
                                                        node_Mesure.InnerText = dataAboutMeasure.spectrumInformation.liveTime.ToString();
                                                }
                                            }
                                            #endregion

                                            // Saved after each justesse, so the values fetched up
                                            // to this point are already on disk if a later node
                                            // fails.
                                            doc.Save(fileName);
                                        }
                                        catch (Exception exp)
                                        {
                                            this.msgLog.Log("Function updateFileXML precision et concentration de la justesse " + node_.InnerText.ToString() + " :" + exp.ToString());
                                        }

                                    }
                                    break;
                                case "uds":
                                    // A UD without attributes throws here, outside the per-measure
                                    // try. The method then returns -2 and skips the remaining UDs,
                                    // while earlier saves stay on disk.
                                    foreach (XmlNode node_UDS in node.ChildNodes)
                                    {

                                        ud ud = new ud();
                                        ud.mesures = new List<mesureindexee>();
                                        ud.id = Convert.ToInt16(node_UDS.Attributes[0].Value.ToString());
                                        foreach (XmlNode node_Moving in node_UDS.ChildNodes)
                                        {

                                            switch (node_Moving.Name.ToString().ToLower())
                                            {
                                                case "mesures":
                                                    // Each measure under Mesures is handled like a
                                                    // justesse, with Precision in place of Sigma for the
                                                    // error value.
                                                    foreach (XmlNode node_Mesure in node_Moving.ChildNodes)
                                                    {
                                                        try
                                                        {
                                                            // A failed fetch leaves this node as it is and goes
                                                            // on with the next measurement.
                                                            try
                                                            {
                                                                if (!NapServer.nap_get_measure(Convert.ToInt16(node_Mesure.Attributes[0].Value.ToString()), out dataAboutMeasure))
                                                                    continue;
                                                            }
                                                            catch (Exception)
                                                            {
                                                                continue;
                                                            }
                                                            int precision = 0;
                                                            int concentration = 0;
                                                            int date = 0;
                                                            int spectre = 0;
                                                            int evchannel = 0;
                                                            int offset = 0;
                                                            int livetime = 0;
                                                            foreach (XmlNode node2 in node_Mesure.ChildNodes)
                                                            {
                                                                // Measures under Uds keep sigma in a "Precision"
                                                                // element, while justesses use "Sigma"; readFile
                                                                // reads either into sigma.
                                                                if (node2.Name.ToLower() == "precision")
                                                                    precision = 1;
                                                                if (node2.Name.ToLower() == "concentration")
                                                                    concentration = 1;
                                                                if (node2.Name.ToLower() == "date")
                                                                    date = 1;
                                                                if (node2.Name.ToLower() == "spectre")
                                                                    spectre = 1;
                                                                if (node2.Name.ToLower() == "evchannel")
                                                                    evchannel = 1;
                                                                if (node2.Name.ToLower() == "offset")
                                                                    offset = 1;
                                                                if (node2.Name.ToLower() == "livetime")
                                                                    livetime = 1;


                                                            }
                                                            // A missing Precision gets the fetched sigma. An
                                                            // existing Sigma child is not refreshed in this
                                                            // branch.
                                                            if (precision == 0)
                                                            {
                                                                System.Xml.XmlElement precision_ = doc.CreateElement("Precision");
                                                                precision_.InnerText = dataAboutMeasure.detectionResult.sigma.ToString();
                                                                node_Mesure.AppendChild(precision_);
                                                            }
                                                            if (concentration == 0)
                                                            {
                                                                System.Xml.XmlElement concentration_ = doc.CreateElement("Concentration");
                                                                concentration_.InnerText = dataAboutMeasure.detectionResult.value.ToString();
                                                                node_Mesure.AppendChild(concentration_);
                                                            }
                                                            if (date == 0)
                                                            {
                                                                System.Xml.XmlElement date_ = doc.CreateElement("Date");
                                                                date_.InnerText = NapServer.fromNapServerTimeDate(dataAboutMeasure.spectrumInformation.startDate).ToString("dd-MM-yyyy HH:mm:ss");
                                                                node_Mesure.AppendChild(date_);
                                                            }
                                                            if (evchannel == 0)
                                                            {
                                                                XmlElement evChannel_0 = doc.CreateElement("evChannel");
                                                                evChannel_0.InnerText = dataAboutMeasure.spectrumInformation.evChannel.ToString();
                                                                node_Mesure.AppendChild(evChannel_0);
                                                            }
                                                            if (offset == 0)
                                                            {
                                                                XmlElement offset_0 = doc.CreateElement("offset");
                                                                offset_0.InnerText = dataAboutMeasure.spectrumInformation.offset.ToString();
                                                                node_Mesure.AppendChild(offset_0);
                                                            }
                                                            // Spectra are handled as for justesses: the element
                                                            // is appended empty unless spectra were requested.
                                                            if (spectre == 0)
                                                            {
                                                                XmlElement spectre_ = doc.CreateElement("spectre");
                                                                string spectretxt_ = "";
                                                                spectre_.InnerText = "";
                                                                if (outSpectre == true)
                                                                {
                                                                    for (int i = 0; i < dataAboutMeasure.spectrum.Length; i++)
                                                                        spectretxt_ = spectretxt_ + dataAboutMeasure.spectrum[i].ToString() + ",";
                                                                    // Unlike the other spectrum writes in this method,
                                                                    // this text keeps its trailing comma. Channels 3, 5
                                                                    // and 8 are stored as "3,5,8,".
                                                                    spectre_.InnerText = spectretxt_;
                                                                }
                                                                node_Mesure.AppendChild(spectre_);
                                                            }
                                                            if (concentration == 1)
                                                            {
                                                                foreach (XmlNode node3 in node_Mesure.ChildNodes)
                                                                {
                                                                    if (node3.Name.ToLower() == "concentration")
                                                                        node3.InnerText = dataAboutMeasure.detectionResult.value.ToString();
                                                                }
                                                            }
                                                            if (precision == 1)
                                                            {
                                                                foreach (XmlNode node3 in node_Mesure.ChildNodes)
                                                                {
                                                                    if (node3.Name.ToLower() == "precision")
                                                                        node3.InnerText = dataAboutMeasure.detectionResult.sigma.ToString();
                                                                }
                                                            }
                                                            if (evchannel == 1)
                                                            {
                                                                foreach (XmlNode node3 in node_Mesure.ChildNodes)
                                                                {
                                                                    if (node3.Name.ToLower() == "evchannel")
                                                                        node3.InnerText = dataAboutMeasure.spectrumInformation.evChannel.ToString();
                                                                }
                                                            }
                                                            if (offset == 1)
                                                            {
                                                                foreach (XmlNode node3 in node_Mesure.ChildNodes)
                                                                {
                                                                    if (node3.Name.ToLower() == "offset")
                                                                        node3.InnerText = dataAboutMeasure.spectrumInformation.offset.ToString();
                                                                }
                                                            }
                                                            if (livetime == 1)
                                                            {
                                                                foreach (XmlNode node3 in node_Mesure.ChildNodes)
                                                                {
                                                                    if (node3.Name.ToLower() == "livetime")
                                                                        node3.InnerText = dataAboutMeasure.spectrumInformation.liveTime.ToString();
                                                                }
                                                            }
                                                            if (date == 1)
                                                            {
                                                                foreach (XmlNode node3 in node_Mesure.ChildNodes)
                                                                {
                                                                    if (node3.Name.ToLower() == "date")
                                                                        node3.InnerText = NapServer.fromNapServerTimeDate(dataAboutMeasure.spectrumInformation.startDate).ToString("dd-MM-yyyy HH:mm:ss");
                                                                }
                                                            }
                                                            if (spectre == 1 && outSpectre == true)
                                                            {
                                                                foreach (XmlNode node3 in node_Mesure.ChildNodes)
                                                                {
                                                                    if (node3.Name.ToLower() == "spectre")
                                                                    {
                                                                        string spectretxt_ = "";
                                                                        for (int i = 0; i < dataAboutMeasure.spectrum.Length; i++)
                                                                            spectretxt_ = spectretxt_ + dataAboutMeasure.spectrum[i].ToString() + ",";
                                                                        // Existing spectra are rewritten without the
                                                                        // trailing comma, the same as for justesses.
                                                                        node3.InnerText = spectretxt_.Substring(0, spectretxt_.Length - 1);
                                                                    }
                                                                }
                                                            }

                                                            // Saved after each measure, the same as for
                                                            // justesses, so progress survives a later failure.
                                                            doc.Save(fileName);
                                                        }
                                                        catch (Exception exp)
                                                        {
                                                            msgLog.Log("Function updateFileXML precision et concentration de la mesure " + node_Mesure.InnerText.ToString() + " :" + exp.ToString());
                                                        }

                                                    }

                                                    break;
                                            }
                                        }

                                    }
                                    break;
                            }
                        }
                        // After the walk the in-memory document is released. Everything it held
                        // was already written by the per-item saves.
                        doc = null;
                        return 0;
                    }
                }
                // Reached only when the file does not exist.
                return -1;
            }
            catch (Exception exp)
            {
                msgLog.Log("Function updateFileXML :" + exp.ToString());
                return -2;
            }
        }

        /// <summary>
        /// Builds the hexadecimal text of each character's code, in lowercase with at least two
        /// digits, joined with no separator. Example: "AB" gives "4142". A character above 0xFF
        /// gives more digits, for instance 0x20AC gives "20ac".
        /// </summary>
        private string ConvertToHex(string asciiString)
        {
            string hex = "";
            string temp = asciiString;
            for (int i = 0; i < temp.Length; i++)
            {

                char value = temp[i];

                int decValue = (int)value;
                hex += String.Format("{0:x2}", (uint)Convert.ToUInt32(decValue.ToString()));

            }
            return hex;
        }

        //connexion au wifi
        private int connectWifi(string ipAdress)
        {
            // Always replaces the shared session and opens SFTP on the given address, then
            // connects NapServer on the same address when needed. It does not set statutConnexion.
            if (_password == "!FEnX2016")
            {
                try
                {
                    //création de l'objet connexion
                    int retour = 0;

                    // The previous session is disposed even if it was open. A Wi-Fi connection
                    // never reuses an existing link.
                    _Session_Connexion.Dispose();
                    _Session_Connexion = new WinSCP.Session();
                    mySessionOptions.Protocol = WinSCP.Protocol.Sftp;
                    mySessionOptions.HostName = ipAdress;
                    mySessionOptions.UserName = "root";
                    mySessionOptions.PortNumber = 22;
                    mySessionOptions.SshHostKeyFingerprint = sshKeygen;

                    mySessionOptions.Password = "<SSH_PASSWORD>";
                    _Session_Connexion.Open(mySessionOptions);
                    // Turns Opened into 0 or -1, as in connexionwithoutnapserver. When NapServer
                    // is connected below, its result replaces this value.
                    retour = Convert.ToInt16(_Session_Connexion.Opened) - 1;
                    typeConnexion = TypeConnection.WiFiDirecte;
                    // statutConnectCantor is static and only connectNapServer sets it to 0. Once a
                    // NapServer connection has succeeded, later Wi-Fi reconnections skip it, until
                    // Deconnexion resets the flag.
                    if (statutConnectCantor != 0)
                    {
                        // The SFTP result is discarded here, and the method returns NapServer's 0,
                        // -1 or -2.
                        retour = this.connectNapServer(ipAdress);
                    }
                    return retour;
                }
                catch (Exception exp)
                {
                    this.msgLog.Log("Erreur dans la fonction connect :" + exp.ToString());
                    return -2; //exception
                }
            }
            else
            {
                MessageBox.Show("Accès aux instructions de la fonction \" int connectWifi(ipAdress)\" refusé.");
                return -2;
            }
        }

        /// <summary>
        /// Permet de tuer le processus winscp
        /// </summary>
        /// <returns>0 si ok et -2 si erreur</returns>
        public int killProcessWinscp()
        {
            // Stops every local process named winscp, including processes that no instance of this
            // class started.
            if (_password == "!FEnX2016")
            {
                try
                {
                    Process[] processUser = Process.GetProcesses();
                    foreach (Process process in processUser)
                    {
                        // The name is compared in lowercase, so "WinSCP" matches as well.
                        if (process.ProcessName.ToLower() == "winscp")
                        {
                            // Kill throws for a process that cannot be ended, for example one
                            // without access rights. The loop then stops, later matches keep
                            // running, and the method returns -2.
                            process.Kill();
                        }
                    }
                    return 0;// tuer processus
                }
                catch (Exception)
                {
                    return -2;  // prob
                }
            }
            else
            {
                MessageBox.Show("Accès aux instructions de la fonction \" int killProcessWinscp()\" refusé.");
                return -2;
            }
        }

    }
}
