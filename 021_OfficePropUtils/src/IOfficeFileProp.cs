/*
 * Declares the contract for getting and setting named properties of Office 2007 and later files,
 * exposed to COM as an IUnknown-based interface.
 */
namespace OfficePropUtils
{
    using System.IO.Packaging;
    using System.Runtime.InteropServices;

    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IOfficeFileProp
    {
        bool GetPropertiesofOffice2007andHigherfile(string sFilename, ref object[] PropNames, ref object[] PropValues, string OfficePropType);
        bool SetPropertiesofOffice2007andHigherfile(string sFilename, ref object[] PropNames, ref object[] PropValues, string OfficePropType);
    }
}
