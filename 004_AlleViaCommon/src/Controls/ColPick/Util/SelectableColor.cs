/*
 * Holds one color plus two independent flags, Selected and HotTrack, that start false; each
 * property only reads or writes its backing field, with no validation or change notification, and
 * only the color is set at construction.
 */
using System;
using System.Drawing;

namespace AlleVia.Common.Controls.ColPick.Util
{
	/// <summary>
    /// Obsolete. Use SelectableColor in the AlleVia.Controls assembly.
	/// </summary>
	[Obsolete("Use SelectableColor class in Allevia.Controls.dll assembly.")]
	internal class SelectableColor
    {
		private Color _color;
		private bool _selected = false;
		private bool _hotTrack = false;

		public SelectableColor(Color color)
		{
			this._color = color;
		}

		public Color Color
		{
			get
			{
				return this._color;
			}

			set
			{
				this._color = value;
			}
		}

		public bool Selected
		{
			get
			{
				return this._selected;
			}

			set
			{
				this._selected = value;
			}
		}

		public bool HotTrack
		{
			get
			{
				return this._hotTrack;
			}

			set
			{
				this._hotTrack = value;
			}
		}
	}
}
