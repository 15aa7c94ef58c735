/*
 * Finds the WebClient Windows service through a WMI query, stops it, and sets its start mode to
 * Disabled, using late-bound calls. If an exception is thrown, it shows a message box and appends
 * a timestamped entry with the exception message to a log file in the temp folder.
 */
using System;
using System.Collections;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace DisableWebClient {
    public class Win32 {

        [DllImport("kernel32.dll", EntryPoint = "GetTempPath", CharSet = CharSet.Auto, SetLastError = true)]
        public static extern int GetTempPath(int lenOfChar, StringBuilder strData);
    }

    [StandardModule()]
    sealed class Module1 {
        [STAThread()]
        public static void Main() {
            object service;
            object serviceArg;
            try {
                // GetObject with an empty path and this class name gives a WMI services object.
                // ExecQuery returns a collection, and if no service matches, the loop body never
                // runs.
                service = NewLateBinding.LateGet(Interaction.GetObject("", "WbemScripting.SWbemServices"), null, "ExecQuery", new object[] { "select * from Win32_Service where Name='WebClient'" }, null, null, null);
                foreach ( object eachService in ((IEnumerable)service) ) {
                    // Each call's WMI return value goes into serviceArg and is replaced by the
                    // next call, so only thrown exceptions reach the catch block.
                    serviceArg = NewLateBinding.LateGet(eachService, null, "StopService", new object[] { }, null, null, null);
                    serviceArg = NewLateBinding.LateGet(eachService, null, "ChangeStartMode", new object[] { "Disabled" }, null, null, null);
                }
            }
            catch ( Exception ex ) {
                ProjectData.SetProjectError(ex);
                Exception e = ex;
                Interaction.MsgBox("DisableWebClient.exe failed. For details refer DisableWebClientLog.txt in temp folder", MsgBoxStyle.OkOnly, "DisableWebClient.exe");
                StringBuilder sd = new StringBuilder(255);
                int length;
                length = 255;
                sd.Append(Path.GetTempPath());
                string tempPath;
                tempPath = sd.ToString();
                // GetTempPath returns a path ending in a separator, so the file name is appended
                // directly.
                tempPath= tempPath + "DisableWebClientLog.txt";
                FileStream tempFile;
                // OpenOrCreate together with the seek to the end below makes each failure add to
                // the existing log rather than overwrite it.
                tempFile = new FileStream(tempPath, FileMode.OpenOrCreate, FileAccess.Write);
                StreamWriter sw;
                sw = new StreamWriter(tempFile);
                sw.BaseStream.Seek(0, SeekOrigin.End);
                sw.WriteLine(DateAndTime.Now);
                sw.WriteLine("DisableWebClient.exe failed during set up as the exception occurred in the code");
                sw.WriteLine(e.Message);
                sw.WriteLine("-----------------------------------");
                sw.Close();
                ProjectData.ClearProjectError();
            }
        }
    }
}
