// Plays the host's part: lists the properties of an Office 2007+ file, or sets one and lists them again.
// Usage: OfficePropUtilsHost.exe <file> [<name> <value> OfficeSummaryProperty|OfficeCustomProperty]
using System;
using OfficePropUtils;

class Program
{
    static void Main(string[] args)
    {
        IOfficeFileProp props = new OfficePropUtilsClass();
        if (args.Length == 4)
        {
            object[] names = { args[1] };
            object[] values = { args[2] };
            Console.WriteLine("set: " + props.SetPropertiesofOffice2007andHigherfile(args[0], ref names, ref values, args[3]));
        }
        object[] allNames = null, allValues = null;
        props.GetPropertiesofOffice2007andHigherfile(args[0], ref allNames, ref allValues, "OfficeAllProperties");
        for (int i = 0; i < allNames.Length; i++)
            Console.WriteLine(allNames[i] + " = " + allValues[i]);
    }
}
