/*
 * Shows a topmost, see-through frame over a screen rectangle. Load hides the form and keys its
 * lime interior out. setSize then moves the form and shows it, and OnPaint draws a 10-pixel
 * rectangle with the shared pen. The two UpdateBorderWith methods swap that pen's color and
 * request a repaint. Once the form closes the pen is null, so nothing more is drawn.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace BranoRen
{
	public partial class SERecordingBorder : Form
	{
		public SERecordingBorder()
		{
			InitializeComponent();
			// Set before the window exists: changed later, it makes the window anew.
			ShowInTaskbar = false;
		}
		
		private void SERecordingBorder_Load(object sender, EventArgs e)
		{
			Hide();
			SetStyle(ControlStyles.UserPaint, true);
			ControlBox = false;
			Text = string.Empty;
			BackColor = Color.Lime;
			// Lime as both back color and transparency key makes the unpainted interior
			// see-through, and clicks there pass to the windows beneath.
			TransparencyKey = Color.Lime;
			FormBorderStyle = FormBorderStyle.Fixed3D;
			TopMost = true;
			StartPosition = FormStartPosition.Manual;
		}
		
		private void SERecordingBorder_FormClosed(object sender, FormClosedEventArgs e)
		{
			if (pen != null)
			{
				pen.Dispose();
				pen = null;
			}
		}
		
		System.Drawing.Pen pen = new System.Drawing.Pen(Color.LightGoldenrodYellow, 10);
		
		/// <summary>
		/// Takes screen edges, not a size: setSize(100, 50, 740, 530) gives a 640 by 480 window at
		/// (100, 50).
		/// </summary>
		public void setSize(int left, int top, int right, int bottom)
		{
			Left = left;
			Top = top;
			Size = new Size(right - left, bottom - top);
			Show();
		}
		
		public void UpdateBorderWithRed()
		{
			// The null check stops a closed form from getting a new pen, so OnPaint keeps skipping
			// the draw.
			if (pen != null)
			{
				pen.Dispose();
				pen = new System.Drawing.Pen(Color.IndianRed, 10);
			}
			Invalidate();
		}
		
		public void UpdateBorderWithYellow()
		{
			if (pen != null)
			{
				pen.Dispose();
				pen = new System.Drawing.Pen(Color.LightGoldenrodYellow, 10);
			}
			Invalidate();
		}
		
		[DllImport("User32.dll")]
		static extern IntPtr GetDCEx(IntPtr hWnd, IntPtr hRgn, int flags);
		[DllImport("User32.dll")]
		static extern int ReleaseDC(IntPtr hWnd, IntPtr hDC);
		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			if (Visible == true && pen != null)
			{
				const int DCX_WINDOW = 0x1;
				const int DCX_CACHE = 0x2;
				const int DCX_LOCKWINDOWUPDATE = 0x400;
				IntPtr hwnd, hdc;
  				hwnd = this.Handle;
     			// DCX_WINDOW gives a DC for the whole window, frame included, so (0, 0) is the
     			// outer window corner. Mono has no user32, and there the X window is the client area alone.
     			bool bUser32 = Environment.OSVersion.Platform == PlatformID.Win32NT;
     			hdc = bUser32 ? GetDCEx(hwnd, System.IntPtr.Zero, DCX_CACHE | DCX_LOCKWINDOWUPDATE | DCX_WINDOW) : IntPtr.Zero;
     			
     			using (Graphics g = bUser32 ? Graphics.FromHdc(hdc) : Graphics.FromHwnd(hwnd))
     			{
     				// The window size matches the window DC, and the client size matches the
     				// client-area Graphics. The -1 keeps the right and bottom lines on the
     				// surface.
     				Size size = bUser32 ? Size : ClientSize;
     				System.Drawing.Rectangle rect = new Rectangle(0, 0, size.Width - 1, size.Height - 1);
	     			g.DrawRectangle(pen, rect);
     			}
     			// A DC taken with DCX_CACHE comes from a shared cache and must be given back. Off
     			// Windows no DC was taken, so there is nothing to release.
     			if (bUser32) ReleaseDC(hwnd, hdc);
			}
		}
		
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
	}
}
