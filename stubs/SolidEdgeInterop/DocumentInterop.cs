// Stands in for the CAD system's document type libraries (SolidEdge.Draft.Interop,
// SolidEdge.Part.Interop, SolidEdge.Assembly.Interop): the types and members that the suite's
// callers name. The CAD application stand-in (stubs/SolidEdge) implements them.
namespace SolidEdge.Draft.Interop
{
    public enum SheetFitConstants { igFitSheet }

    public interface DraftDocument
    {
        Sheets Sheets { get; }
        Sections Sections { get; }
        Sheet ActiveSheet { get; }
        void SaveAs(string NewName, object Arg2 = null, object Export3D = null);
    }

    public interface Sheets
    {
        int Count { get; }
        Sheet Item(object Index);
    }

    public interface Sheet
    {
        string Name { get; }
        /// <summary>Type of the section the sheet belongs to: 0 for a working sheet.</summary>
        int SectionType { get; }
        SheetSetup SheetSetup { get; }
        void Activate();
    }

    public interface SheetSetup
    {
        /// <summary>In metres.</summary>
        double SheetWidth { get; }
        double SheetHeight { get; }
    }

    public interface Sections
    {
        int Count { get; }
        Section Item(object Index);
    }

    public interface Section
    {
        /// <summary>0 for the working section.</summary>
        int Type { get; }
        Sheets Sheets { get; }
    }
}

namespace SolidEdge.Part.Interop
{
    public interface PartDocument
    {
    }
}

namespace SolidEdge.Assembly.Interop
{
    public interface AssemblyDocument
    {
    }
}
