/*
 * Writes text logs named by creation time into a folder under the user's application data. The
 * constructor builds the file name, prunes older .txt logs, and enables logging only if a per-user
 * registry value named Loglevel exists and is non-zero. MyLogFile then appends lines under a lock,
 * creating the file on demand.
 */
using System;
using System.IO;
using System.Windows;
using System.Linq;
using GarviRia;

namespace Logging
{
    public class LogFile
    {
        string fileName;
        string fileDir;

        /// <summary>
        /// Serialises appends from concurrent callers so that lines from different threads do not
        /// interleave.
        /// </summary>
        Object thisLock = new Object();
        bool bLogging = false;

         int i = 0;

        public LogFile()
        {
            string appfoder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            fileName = appfoder + "/LanleVan/LanleVan Capture Log - " + DateTime.Now.ToString("yyyy-MM-dd_HH-mm-ss") + ".txt" ;

            FileInfo file = new FileInfo(fileName);
            file.Directory.Create(); // If the directory already exists, this method does nothing.
            int limitLogs = 25;

            // Sorted newest first by creation time; deleting from index limitLogs - 1 keeps the 24
            // newest, so with 30 files, indices 24 to 29 are removed.
            var files = file.Directory.GetFiles().Where(fi => fi.Extension == ".txt").OrderBy(f => f.CreationTime).Reverse().ToList();
            if (files.Count() >= limitLogs)
            {
                for (int i = limitLogs - 1; i < files.Count(); i++)
                {
                    files[i].Delete();
                }
            }

            /*read registry to see if logging required*/
            Microsoft.Win32.RegistryKey rkLM = Microsoft.Win32.Registry.LocalMachine;
            Microsoft.Win32.RegistryKey rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\\\\LanleVan\\\\LanleVan Capture");
            if (rk == null)
            {
                return;
            }

            var logsetting = rk.GetValue("Loglevel");
            rk.Close();
            // A missing key, a missing value or a value of 0 leaves bLogging false, so every later
            // MyLogFile call writes nothing.
            if (logsetting == null)
            {
                return;
            }
            if (Convert.ToInt32(logsetting) == 0)
            {
                return;
            }
            bLogging = true;
            if (File.Exists(fileName))
            {
                try
                {
                    File.Delete(fileName);
                }
                catch
                {
                }
            }
        }

        /// <summary>
        /// This method appends a line to the log file on the workstation
        /// </summary>
        public void MyLogFile(string strCategory, string strMessage)
        {


            // Before the logging check, each call advances the splash screen while the first
            // camera has not finished initialising, so this happens even with logging off.
            if ((((App)(App.Current)).appView.main.cams.Count > 0) && (((App)(App.Current)).appView.main.cams[0].cameraInitialized == false))
                ((App)(App.Current)).IncrementSpash();
            if (bLogging == false)
                return;


            try
            {
                lock (thisLock)
                {

                    if (!File.Exists(fileName))
                    {
                        using (File.Create(fileName))
                        {
                        }
                    }
                    // The file is opened and closed for every line, so each line is written out
                    // before the lock is released.
                    using (StreamWriter sw = new StreamWriter(new FileStream(fileName, FileMode.Append)))
                    {

                        sw.WriteLine("{0}{1}", strCategory, strMessage);
                    }
                }
            }
            catch (Exception ex)
            {
                // Any failure to write is shown to the user in a message box instead of
                // propagating.
                MessageBox.Show(string.Format("Exception thrown {0}", ex.Message));
            }


        }

    }
}
