/*
 * Appends timestamped entries to a per-day text file in the application's startup folder. The path
 * is fixed when the object is built, so an instance kept past midnight keeps writing to the
 * earlier day's file. Each Log call opens, appends to and closes the file.
 */
using System.Windows.Forms;
using System.IO;
using System;

namespace dossierUDs2023
{
    class logerror
    {
        private string _pathFileLog;

        public string pathFileLog
        {
            get { return _pathFileLog; }
            set { _pathFileLog = value; }
        }


        public logerror()
        {
            DateTime aujourdhui = DateTime.Now;

            // Month and day are zero-padded, so each date gives its own file name.
            pathFileLog = Application.StartupPath + @"\log"+aujourdhui.Year.ToString()+ aujourdhui.Month.ToString("00") + aujourdhui.Day.ToString("00") +".txt";

        }

    
     public void Log(string logMessage)
        {

            // AppendText creates the file if it is missing; an I/O error here is not caught and
            // reaches the caller.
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
