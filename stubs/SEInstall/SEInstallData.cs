// Stands in for the CAD system's install-data COM server (SolidEdge.SEInstall.Interop, ProgId
// "SolidEdge.InstallData"). It reports the installed version and folder from environment settings:
//   SEINSTALL_PATH             the install folder (GetInstalledPath)
//   SEINSTALL_VERSION          "major.minor.servicepack.build", e.g. "19.0.2.57" (GetVersion and
//                              the four numbers taken from it)
//   SEINSTALL_PARASOLID_MINOR  the Parasolid minor version (GetParasolidMinorVersion)
// A setting that is absent fails the call, as on a machine where the CAD system is not installed.
using System;
using System.Runtime.InteropServices;

namespace SolidEdge.SEInstall.Interop
{
    [ComImport, Guid("ACD48A75-DAED-464F-8B63-DB40F564DFB2"), CoClass(typeof(SEInstallDataClass))]
    public interface SEInstallData
    {
        string GetVersion();
        int GetMajorVersion();
        int GetMinorVersion();
        int GetServicePackVersion();
        int GetBuildNumber();
        int GetParasolidMinorVersion();
        string GetInstalledPath();
    }

    [ProgId("SolidEdge.InstallData"), ClassInterface(ClassInterfaceType.None)]
    public class SEInstallDataClass : SEInstallData
    {
        public virtual string GetVersion() { return Setting("SEINSTALL_VERSION"); }
        public virtual int GetMajorVersion() { return VersionPart(0); }
        public virtual int GetMinorVersion() { return VersionPart(1); }
        public virtual int GetServicePackVersion() { return VersionPart(2); }
        public virtual int GetBuildNumber() { return VersionPart(3); }
        public virtual int GetParasolidMinorVersion() { return int.Parse(Setting("SEINSTALL_PARASOLID_MINOR")); }
        public virtual string GetInstalledPath() { return Setting("SEINSTALL_PATH"); }

        private static int VersionPart(int index)
        {
            string[] parts = Setting("SEINSTALL_VERSION").Split('.');
            return index < parts.Length ? int.Parse(parts[index]) : 0;
        }

        private static string Setting(string name)
        {
            string value = Environment.GetEnvironmentVariable(name);
            if (string.IsNullOrEmpty(value))
                throw new COMException("Install data not found: " + name + " is not set.");
            return value;
        }
    }
}
