using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;

namespace Weltezo.General.ExceptionHandling
{
    /// <summary>
    /// Records exceptions in a log file beside the program (ErrorLog.log), unless logging is
    /// turned off.
    /// </summary>
    public class ExceptionManager
    {
        private static readonly ExceptionManager manager = new ExceptionManager();

        public static ExceptionManager Manager
        {
            get { return manager; }
        }

        public bool DisableLogging { get; set; }

        public string LogFile
        {
            get { return Path.Combine(Application.StartupPath, "ErrorLog.log"); }
        }

        public static void LogException(Exception ex, TraceEventType type)
        {
            if (ex == null || manager.DisableLogging)
            {
                return;
            }
            try
            {
                File.AppendAllText(manager.LogFile, string.Format("{0:u} {1}: {2}{3}", DateTime.Now, type, ex, Environment.NewLine));
            }
            catch (IOException)
            {
                // A log that cannot be written must not stop the program.
            }
            catch (UnauthorizedAccessException)
            {
            }
        }
    }
}
