using System;
using System.IO;


namespace dossierUDs
{
    /// <summary>
    /// Helpers return false rather than throwing; each failure caught here is appended to the daily
    /// text log through msgLog.
    /// </summary>
    class file
    {
        /// <summary>
        /// Built per instance, so the log file name is fixed to the day this object was created,
        /// not the day the error occurs.
        /// </summary>
        logerror msgLog = new logerror();

        /// <summary>
        /// Prefix shared by name_measure_file and the search pattern in Exist_MeasureFile; changing
        /// it renames every measurement file that is looked for.
        /// </summary>
        internal string beginNameFileCantor = "measure_"; // Début du nom des fichiers contenant les spectres

        //****************** Fonction: Vérification de l'existance d'un fichier ********
        //Entrée: 
        //      > SourceFile(string): Adresse du fichier à vérifier
        //Sortie:
        //      > bool: true => le fichier existe
        //****************************************************************************
        public bool Exist_File(string SourceFile)
        {
            try
            {
                // File.Exists itself returns false for null, empty or inaccessible paths, so false
                // does not distinguish "absent" from "unreadable".
                if (File.Exists(SourceFile)) return true;
                return false;
            }
            catch (Exception ex)
            {
                msgLog.Log("Erreur dans la fonction Exist_File :" + ex.ToString());
                return false;
            }
        }

        //****************** Fonction: Vérification de l'existance d'un dossier ********
        //Entrée: 
        //      > SourceDirectory(string): Adresse du dossier à vérifier
        //Sortie:
        //      > bool: true => le dossier existe déja
        //****************************************************************************
        public bool Exist_Directory(string sourceDirectory)
        {
            try
            {
                // Returns false for a path that names a file rather than a folder.
                if (Directory.Exists(sourceDirectory)) //Si le dossier existe déjà, la fonction s'arrête
                    return true;
                return false;
            }
            catch (Exception ex)
            {
                msgLog.Log("Erreur dans la fonction Exist_Directory :" + ex.ToString());
                return false;
            }
        }

        //****************** Fonction: Création d'un dossier sur le PC *****************
        //Entrée: 
        //      > SourceDirectory(string): Adresse du dossier à créer
        //Sortie:
        //      > bool: true => le dossier a ete cree
        //****************************************************************************
        public bool Create_Directory(string sourceDirectory)
        {
            try
            {
                // CreateDirectory also creates missing parent folders and succeeds silently if the
                // folder already exists, so true does not mean the folder is new.
                DirectoryInfo DosNew = Directory.CreateDirectory(sourceDirectory);
                return true;
            }
            catch (Exception ex)
            {
                msgLog.Log("Erreur dans la fonction Create_Directory :" + ex.ToString());
                return false;
            }
        }

        //****************** Fonction: Création d'un fichier sur le PC *****************
        //Entrée: 
        //      > path_file(string): Adresse du fichier à créer
        //Sortie:
        //      > bool: true => le fichier a ete cree
        //****************************************************************************
        protected bool Create_File(string path_file)
        {
            try
            {
                // Create a new file     
                StreamWriter SrtemW = new StreamWriter(path_file);
                // Closing at once releases the handle so the file can be reopened or deleted; an
                // existing file at this path is truncated to zero length.
                SrtemW.Close();
                return true;
            }
            catch (Exception ex)
            {
                msgLog.Log("Erreur dans la fonction Create_File :" + ex.ToString());
                return false;
            }
        }

        //****************** Fonction: Suppression d'un fichier sur le PC **************
        //Entrée: 
        //      > SourceFile(string): Adresse du fichier a supprimer
        //Sortie:
        //      > bool: true => le fichier a ete supprime
        //****************************************************************************
        public bool File_Delete(string SourceFile)
        {
            try
            {
                // A missing file gives false, the same result as a failed delete, so callers
                // cannot tell the two apart.
                if (Exist_File(SourceFile))
                {
                    try
                    {
                        File.Delete(SourceFile);
                        return true;
                    }
                    catch (Exception err)
                    {
                        // This inner failure goes to the console, not to the daily log file.
                        Console.WriteLine(err.ToString());
                        return false;
                    }
                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                msgLog.Log("Erreur dans la fonction File_Delete :" + ex.ToString());
                return false;
            }
        }

        //****************** Fonction: Création du nom du fichier en fonction de l'id ***
        //Entrée: 
        //      > Id(int): Id du fichier recherché
        //Sortie:
        //      > string: nom du fichier de mesure (null si l'id a plus de 6 chiffres)
        //****************************************************************************
        public string name_measure_file(int id)
        {
            // Length counts the minus sign, so id -5 has length 2 and gives "measure_0000-5".
            int lengt_id = ((int)id.ToString().Length); ;

            // Pads the id to six digits: id 42 gives "measure_000042", id 123456 gives
            // "measure_123456"; seven or more characters fall through to null.
            switch (lengt_id)
            {
                case 1:
                    {
                        return beginNameFileCantor + "00000" + ((int)id).ToString();
                    }
                case 2:
                    {
                        return beginNameFileCantor + "0000" + ((int)id).ToString();
                    }
                case 3:
                    {
                        return beginNameFileCantor + "000" + ((int)id).ToString();
                    }
                case 4:
                    {
                        return beginNameFileCantor + "00" + ((int)id).ToString();
                    }
                case 5:
                    {
                        return beginNameFileCantor + "0" + ((int)id).ToString();
                    }
                case 6:
                    {
                        return beginNameFileCantor + ((int)id).ToString();
                    }
            }
            return null;
        }

        //****************** Fonction: Vérification de l'existence d'un fichier contenant un spectre
        //Entrée: 
        //      > Id(int): Id de la mesure recherché
        //      > SourceFile(string): Dossier de stockage des fichiers contenant le spectre
        //Sortie:
        //      > bool: true => le fichier existe
        //****************************************************************************
        protected bool Exist_MeasureFile(int id, string SourceFile)
        {
            try
            {
                // If the id does not fit six digits this name is null and no listed file matches, so
                // the result is false.
                string file_measure_name = name_measure_file(id);
                DirectoryInfo di = new DirectoryInfo(SourceFile);
                // Lists only names starting with the prefix, then compares exact names; GetFiles
                // throws if the folder does not exist, and the catch below logs it and returns false.
                FileInfo[] fileMeasures = di.GetFiles(beginNameFileCantor + "*");
                foreach (FileInfo fileMeasure in fileMeasures)
                {
                    if (fileMeasure.Name == file_measure_name)
                        return true;
                }
                return false;
            }
            catch (Exception ex)
            {
                msgLog.Log("Erreur dans la fonction Exist_MeasureFile :" + ex.ToString());
                return false;
            }
        }
    }
}
