/*
 * Trace listener that appends messages to a log file named from the configured path plus the
 * current date and process id, reopening the file when either no longer matches. GenerateFilename
 * builds that name and records the date and id that CheckRollover later compares. Write and
 * WriteLine check for rollover, write and flush under one lock. Exceptions in the constructor and
 * write paths are swallowed, so those calls do not throw to callers.
 */
using System;
using System.IO;
using System.Diagnostics;
using System.Web.UI.HtmlControls;

namespace Milerel.DataServices.Common.Helpers
{
    public class MilerelFileTraceListener : System.Diagnostics.TraceListener
    {
        private readonly string _fileName;
        private DateTime _currentDate;
        /// <summary>
        /// Static, so every listener instance shares this one lock, even instances writing to
        /// different files.
        /// </summary>
        private static Object lockObj = new Object();
        private StreamWriter _traceWriter;
        private int _processId;

        public MilerelFileTraceListener(string fileName)
        {
            try
            {
                // create log file
                lock (lockObj)
                {
                    _fileName = fileName;
                    var dir = Path.GetDirectoryName(fileName);
                    if (!string.IsNullOrEmpty(dir) && !Directory.Exists(dir))
                    {
                        Directory.CreateDirectory(dir);
                    }

                    // If anything here fails, the writer stays null; later writes then fail inside
                    // their own try blocks and are dropped.
                    _traceWriter = new
                        StreamWriter(GenerateFilename(), true);
                }
            }
            catch (Exception)
            {      
            }
        }

        public override void Write(string value)
        {
            try
            {
                lock (lockObj)
                {
                    CheckRollover();
                    // Only Write adds a timestamp prefix; WriteLine emits its text as given.
                    _traceWriter.Write(DateTime.Now.ToString("yyyy-MM-dd hh:mm:ss ffff ") + value);
                    _traceWriter.Flush();
                } 
            }
            catch (Exception )
            {                
            }
        }

        public override void WriteLine(string value)
        {
            try
            {
                lock (lockObj)
                {
                    CheckRollover();
                    _traceWriter.WriteLine(value);
                    _traceWriter.Flush();
                } 
            }
            catch (Exception)
            {                
            }
        }

        // private methods to handle rollover to the next day
        private string GenerateFilename()
        {
            try
            {
                _currentDate = DateTime.Today;
                int id = System.Diagnostics.Process.GetCurrentProcess().Id;
                _processId = id;

                var dir = Path.GetDirectoryName(_fileName);
                // Example: logs\app.log in process 42 becomes logs\app_<yyyyMMdd>_42.log for
                // today's date; any exception returns the configured path unchanged.
                string str = String.Format("{0}_{1}_{2}{3}", Path.GetFileNameWithoutExtension(_fileName), _currentDate.ToString("yyyyMMdd"), id, Path.GetExtension(_fileName));
                return Path.Combine(dir, str);
            }
            catch (Exception)
            {
                return _fileName;
            }
        }

        private void CheckRollover()
        {
            try
            {
                // Because the date is compared with DateTime.Today, the first write after midnight
                // closes the old file and opens a new one in append mode.
                if (_currentDate.CompareTo(DateTime.Today) != 0 || _processId != System.Diagnostics.Process.GetCurrentProcess().Id)
                {
                    _traceWriter.Flush();
                    _traceWriter.Close();
                    _traceWriter = new StreamWriter(GenerateFilename(), true);
                }
            }
            catch (Exception)
            {                
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                _traceWriter.Close();
            }
        }
    }
}
