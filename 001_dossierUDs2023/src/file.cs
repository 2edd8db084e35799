/*
 * Helpers that check, create and delete files and directories, and that build and look up
 * zero-padded measure file names. Each helper catches exceptions, writes them through the shared
 * logerror instance and returns false (or null) instead of throwing. name_measure_file turns an id
 * into a six-digit name after the "measure_" prefix, and Exist_MeasureFile lists files with that
 * prefix in a folder and compares each name exactly with it.
 */
using System;
using System.IO;

namespace dossierUDs2023
{
    class file
    {

        /// <summary>
        /// Created with each instance and used by every catch block here, so failures are appended
        /// to the day's log file instead of being thrown.
        /// </summary>
        logerror msgLog = new logerror();
        /// <summary>
        /// Vérifier l'existence du fichier
        /// </summary>
        /// <param name="SourceFile"></param>
        /// <returns></returns>
        public bool Exist_File(string SourceFile)
        {
            try
            {
                // File.Exists returns false rather than throwing for null, empty or unreadable
                // paths, so this catch is rarely reached.
                if (File.Exists(SourceFile) == false) return false;
                else return true;
            }
            catch (Exception e)
            {
                msgLog.Log("Erreur dans la fonction Exist_File :" + e.ToString());
                return false;
            }
        }

        public bool Exist_Directory(string sourceDirectory)
        {
            try
            {
                if (Directory.Exists(sourceDirectory) == false) return false;
                else return true;
            }
            catch (Exception e)
            {
                msgLog.Log("Erreur dans la fonction Exist_Directory :" + e.ToString());
                return false;
            }
        }

        public bool Create_Directory(string sourceDirectory)
        {
            try
            {
                // créer le répertoire
                DirectoryInfo di = Directory.CreateDirectory(sourceDirectory);
                return true;
            }
            catch (Exception e)
            {
                msgLog.Log("Erreur dans la fonction Create_Directory :" + e.ToString());
                return false;
            }
        }

        protected bool Create_File(string path_file)
        {
            try
            {
                // Opening a StreamWriter creates the file, or empties it if it already exists;
                // nothing is written before it is closed.
                using (StreamWriter sw = new StreamWriter(path_file))
                {
                    sw.Close();
                }

                return true;
            }
            catch (Exception e)
            {
                msgLog.Log("Erreur dans la fonction Create_File :" + e.ToString());
                return false;
            }
        }

        public bool File_Delete(string SourceFile)
        {

            try
            {
                // A missing file returns false without trying to delete, so the caller gets the
                // same result for "not found" and "delete failed".
                if (Exist_File(SourceFile))
                {
                    // execute the deletation

                    try
                    {
                        File.Delete(SourceFile);
                        return true;
                    }
                    catch (Exception e)
                    {
                        // A failed delete is written to the console, not to the log file.
                        Console.WriteLine(e.ToString());

                        return false;
                    }
                }
                else return false;
            }
            catch (Exception e)
            {
                msgLog.Log("Erreur dans la fonction File_Delete :" + e.ToString());
                return false;
            }

        }

        internal string beginNameFileCantor = "measure_";

        public string name_measure_file(int id)
        {
            // The digit count picks the padding so the number always fills six characters; for
            // example 42 has length 2 and gives "measure_000042".
            int id_length = id.ToString().Length;

            switch (id_length)
            {
                case 1:
                    {
                        return beginNameFileCantor + "00000" + id.ToString();

                    }
                case 2:
                    {
                        return beginNameFileCantor + "0000" + id.ToString();

                    }
                case 3:
                    {
                        return beginNameFileCantor + "000" + id.ToString();

                    }
                case 4:
                    {
                        return beginNameFileCantor + "00" + id.ToString();

                    }
                case 5:
                    {
                        return beginNameFileCantor + "0" + id.ToString();

                    }
                case 6:
                    {
                        return beginNameFileCantor + id.ToString();

                    }
                // Ids with seven or more characters return null; a negative id counts its minus
                // sign, so -5 has length 2 and gives "measure_0000-5".
                default: return null;
            }

        }

        protected bool Exist_MeasureFile(int id, string SourceFile)
        {

            try
            {
                // The built name has no extension, so only a file named exactly like it matches; a
                // null name from an out-of-range id matches nothing.
                string MeasureFile = name_measure_file(id);

                DirectoryInfo dirInfo = new DirectoryInfo(SourceFile);

                // GetFiles throws if the directory does not exist or cannot be read; the catch below
                // logs it and returns false, like the other helpers in this class.
                FileInfo[] lesFichiers1 = dirInfo.GetFiles(beginNameFileCantor + "*");

                foreach (var item in lesFichiers1)
                {
                    // Exact, case-sensitive comparison of the whole file name, extension included.
                    if (item.Name == MeasureFile) return true;

                }
                return false;
            }
            catch (Exception e)
            {
                msgLog.Log("Erreur dans la fonction Exist_MeasureFile :" + e.ToString());
                return false;
            }

        }
    }
}
