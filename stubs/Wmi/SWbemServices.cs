// Stand-in for the WMI scripting service (winmgmts:, WbemScripting.SWbemServices), which does not exist here.
// Only Win32_Service is served. Its services are kept in a text file that the environment variable
// WMI_SERVICES_FILE names, one service a line: Name<TAB>State<TAB>StartMode. Without the file there are no services.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;

namespace WbemScripting
{
    [ProgId("WbemScripting.SWbemServices")]
    public class SWbemServices
    {
        internal static string StoreFile => Environment.GetEnvironmentVariable("WMI_SERVICES_FILE");

        /// <summary>Answers "select * from Win32_Service [where Name='x']" from the store.</summary>
        public List<Win32Service> ExecQuery(string query)
        {
            Match m = Regex.Match(query, @"^\s*select\s+\*\s+from\s+(\w+)(?:\s+where\s+Name\s*=\s*'([^']*)')?\s*$", RegexOptions.IgnoreCase);
            if (!m.Success)
                throw new COMException("Invalid query", unchecked((int)0x80041017));
            if (!m.Groups[1].Value.Equals("Win32_Service", StringComparison.OrdinalIgnoreCase))
                throw new COMException("Invalid class", unchecked((int)0x80041010));
            return Win32Service.Load().Where(s => !m.Groups[2].Success || s.Name.Equals(m.Groups[2].Value, StringComparison.OrdinalIgnoreCase)).ToList();
        }
    }

    public class Win32Service
    {
        public string Name { get; private set; }
        public string State { get; private set; }
        public string StartMode { get; private set; }

        internal static List<Win32Service> Load()
        {
            string file = SWbemServices.StoreFile;
            if (string.IsNullOrEmpty(file) || !File.Exists(file))
                return new List<Win32Service>();
            return File.ReadAllLines(file).Where(l => l.Trim().Length > 0).Select(l => l.Split('\t'))
                .Select(f => new Win32Service { Name = f[0], State = f[1], StartMode = f[2] }).ToList();
        }

        /// <summary>Stops a running service: 0, or 5 when it is not running.</summary>
        public int StopService()
        {
            if (!State.Equals("Running", StringComparison.OrdinalIgnoreCase))
                return 5;
            Save(s => s.State = "Stopped");
            return 0;
        }

        /// <summary>Boot, System, Automatic, Manual or Disabled: 0; any other mode: 21 (invalid parameter).</summary>
        public int ChangeStartMode(string mode)
        {
            string[] modes = { "Boot", "System", "Automatic", "Manual", "Disabled" };
            if (!modes.Contains(mode, StringComparer.OrdinalIgnoreCase))
                return 21;
            Save(s => s.StartMode = mode);
            return 0;
        }

        private void Save(Action<Win32Service> change)
        {
            List<Win32Service> all = Load();
            foreach (Win32Service s in all.Where(s => s.Name.Equals(Name, StringComparison.OrdinalIgnoreCase)))
                change(s);
            change(this);
            File.WriteAllLines(SWbemServices.StoreFile, all.Select(s => s.Name + "\t" + s.State + "\t" + s.StartMode));
        }
    }
}
