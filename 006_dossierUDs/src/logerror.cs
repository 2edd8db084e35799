using System;
using System.IO;
using System.Windows.Forms;
using System.Net.NetworkInformation;

namespace dossierUDs
{
    /// <summary>
    /// Appends error entries to a text file next to the executable, one file per day.
    /// </summary>
    class logerror
    {
        //Declaration des variables
        private string _pathFileLog;
        public string pathFileLog
        {
            get { return _pathFileLog; }
            set { _pathFileLog = value; }
        }

        public logerror()
        {
            DateTime Jour_c = System.DateTime.Now;

            // Month and day are zero-padded, so each date gives its own file name.
            pathFileLog = Application.StartupPath + "\\" + "log" + Jour_c.Year.ToString() + Jour_c.Month.ToString("00") + Jour_c.Day.ToString("00") + ".txt";
        }

        //****************** Fonction: Permet d'enregistrer l'erreur dans le fichier txt *** 
        //Entrree: 
        //      > logMessage(string): Message d'erreur
        //****************************************************************************
        public void Log(string logMessage)
        {
            // AppendText creates the file if missing; the file is opened and closed on every call,
            // and an exception here reaches the caller.
            using (StreamWriter w = File.AppendText(pathFileLog))
            {
                w.WriteLine("\r\nLog Entry : ");
                w.Write("{0} {1}", DateTime.Now.ToLongTimeString(),
                    DateTime.Now.ToLongDateString());
                w.Write("  :");
                w.WriteLine("  {0}", logMessage);
                w.WriteLine("-------------------------------");
            }
        }



    }
    
    
}
