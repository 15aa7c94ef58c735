/*
 * Obsolete contract for a popup with a set width and height, shown in a parent control at the
 * given x and y.
 */
using System;
using System.Windows.Forms;


namespace AlleVia.Common.Controls
{
    [Obsolete("Use ICustomComboObject class in Allevia.Controls.dll assembly.")]
    public interface ICustomComboObject
    {
        void Show(Control parent, int x, int y);

        int Width { get; set; }
        int Height { get; set; }
    }
}
