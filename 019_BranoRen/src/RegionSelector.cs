/*
 * Lets the user drag a rectangle over the whole desktop and reports its corners in screen
 * coordinates. The form is borderless, nearly transparent and sized to span every screen side by
 * side. A left press records the start point, and moving with the button held redraws the
 * rectangle through DrawSelection. Releasing the button copies the corners into RecLeft, RecTop,
 * RecRight and RecBottom, frees the drawing objects and closes the form. The caller then reads the
 * values as strings through GetSelRegion.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace BranoRen
{
	public class RegionSelector : System.Windows.Forms.Form
	{
        /// <summary>
        /// What the current press acts on, set by SetClickAction from the CursPos under the cursor.
        /// </summary>
        public enum ClickAction
        {
            NoClick,
            Dragging,
            Outside,
            TopSizing,
            BottomSizing,
            LeftSizing,
            TopLeftSizing,
            BottomLeftSizing,
            RightSizing,
            TopRightSizing,
            BottomRightSizing
        }
        
        /// <summary>
        /// Where the cursor lies relative to the drawn rectangle, judged with a 10-pixel band
        /// around each edge and corner.
        /// </summary>
        public enum CursPos
        {
            WithinSelectionArea,
            OutsideSelectionArea,
            TopLine,
            BottomLine,
            LeftLine,
            RightLine,
            TopLeft,
            TopRight,
            BottomLeft,
            BottomRight
        }

		private System.ComponentModel.IContainer components;
        public ClickAction CurrentAction = ClickAction.NoClick;
        /// <summary>
        /// Screen point of the left press; the fixed corner while drawing.
        /// </summary>
        public Point ClickPoint = new Point();
        /// <summary>
        /// DrawSelection keeps this corner at the smaller x and y, and CurrentBottomRight at the
        /// larger.
        /// </summary>
        public Point CurrentTopLeft = new Point();
        public Point CurrentBottomRight = new Point();
        /// <summary>
        /// Offset of a press from the rectangle's top-left, recorded only when pressing on a
        /// rectangle already drawn.
        /// </summary>
        public Point DragClickRelative = new Point();
        public bool LeftButtonDown = false;
        /// <summary>
        /// Set on mouse up; after that mouse moves stop drawing and only update the cursor shape.
        /// </summary>
        public bool RectangleDrawn = false;
        public bool ReadyToDrag = false;
        public int RectangleHeight = 0;
        public int RectangleWidth = 0;
        /// <summary>
        /// Final corners copied on mouse up and returned by GetSelRegion.
        /// </summary>
        public int RecTop = 0;
        public int RecLeft = 0;
        public int RecRight = 0;
        public int RecBottom = 0;

        /// <summary>
        /// Drawing surface for the form, held from the constructor until Unload disposes it on
        /// mouse up.
        /// </summary>
        Graphics g;
        Pen MyPen = new Pen(Color.Black, 3);
        /// <summary>
        /// Same color as the form background, so redrawing the old rectangle with it erases that
        /// rectangle.
        /// </summary>
        Pen EraserPen = new Pen(Color.FromArgb(255, 255, 192), 3);

        /// <summary>
        /// Runs in mouse_Up before Close, after the last drawing.
        /// </summary>
        private void Unload()
        {
            g.Dispose();
            MyPen.Dispose();
            EraserPen.Dispose();
        }

        /// <summary>
        /// On right clicks the base handler, and through it any MouseClick subscriber, gets null
        /// instead of the event data.
        /// </summary>
        protected override void OnMouseClick(MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                e = null;
            }
            base.OnMouseClick(e);
        }

		public RegionSelector()
		{
			InitializeComponent();
			this.MouseDown += new MouseEventHandler(mouse_Click);
            this.MouseUp += new MouseEventHandler(mouse_Up);
			this.MouseMove += new MouseEventHandler(mouse_Move);
            // The Graphics is created after InitializeComponent has sized the form.
            g = CreateGraphics();
		}

        /// <summary>
        /// Returns the values stored at mouse up; all stay 0 if no release happened.
        /// </summary>
        public void GetSelRegion(ref string strLeft, ref string strLTop, ref string strRight, ref string strBottom)
        {
            strLeft = RecLeft.ToString();
            strLTop = RecTop.ToString();
            strRight = RecRight.ToString();
            strBottom = RecBottom.ToString();
        }
            
        /// <summary>
        /// Handles MouseDown. On the first press both corners are still (0,0), so a press at
        /// (300,200) classifies as OutsideSelectionArea and sets Outside; the cursor is then forced
        /// back to a cross.
        /// </summary>
        private void mouse_Click(Object sender, MouseEventArgs e)
        {
            DevLog log = DevLog.StartLog("mouse_Click");
            if (e.Button == MouseButtons.Left)
            {
                SetClickAction();
                LeftButtonDown = true;
                ClickPoint = new Point(Control.MousePosition.X, Control.MousePosition.Y);
                log.WriteLog("{0}{1}{2}{3}", "ClickPoint.X: ", ClickPoint.X, " ClickPoint.Y: ", ClickPoint.Y);
                // With a rectangle from (100,100) to (300,200), a press at (150,130) stores a size
                // of 200 by 100 and an offset of (50,30).
                if (RectangleDrawn)
                {
                    RectangleHeight = CurrentBottomRight.Y - CurrentTopLeft.Y;
                    RectangleWidth = CurrentBottomRight.X - CurrentTopLeft.X;
                    DragClickRelative.X = Cursor.Position.X - CurrentTopLeft.X;
                    DragClickRelative.Y = Cursor.Position.Y - CurrentTopLeft.Y;	
                }
                this.Cursor = Cursors.Cross;
            }

            log.EndLog("mouse_Click");
        }

        /// <summary>
        /// Any button release ends selection: the corners at that moment become the result, even
        /// without a drag, and the form closes.
        /// </summary>
        private void mouse_Up(object sender, MouseEventArgs e)
        {
            RectangleDrawn = true;
            LeftButtonDown = false;
            CurrentAction = ClickAction.NoClick;

            RecTop = CurrentTopLeft.Y;
            RecLeft = CurrentTopLeft.X;
            RecRight = CurrentBottomRight.X;
            RecBottom = CurrentBottomRight.Y;

            Unload();
            Close();
        }

        /// <summary>
        /// Draws only while the left button is held and no rectangle is finished; once one is,
        /// moves only reshape the cursor.
        /// </summary>
        private void mouse_Move(Object sender, MouseEventArgs e)
        {
            if (LeftButtonDown == true && RectangleDrawn == false)
            {
                DrawSelection();
            }

            if (RectangleDrawn == true)
            {
                CursorPosition();
            }
        }

        /// <summary>
        /// Checks run in order and the first match wins, and each sets the matching cursor shape.
        /// Edge zones use strict bounds and stop 10 pixels short of the corners. Corner zones are
        /// inclusive 21-pixel squares, and the interior starts 10 pixels inside. With corners
        /// (100,100) and (300,200), (105,150) is LeftLine, (105,95) TopLeft, (200,105) TopLine and
        /// (200,150) WithinSelectionArea.
        /// </summary>
        private CursPos CursorPosition()
        {
            if (Cursor.Position.X > CurrentTopLeft.X-10 &&
                Cursor.Position.X < CurrentTopLeft.X+10 &&
                Cursor.Position.Y > CurrentTopLeft.Y+10 &&
                Cursor.Position.Y < CurrentBottomRight.Y-10)
            {
                this.Cursor = Cursors.SizeWE;
                return CursPos.LeftLine;
            }
            else if(Cursor.Position.X >= CurrentTopLeft.X-10 && 
                    Cursor.Position.X <= CurrentTopLeft.X+10 && 
                    Cursor.Position.Y >= CurrentTopLeft.Y-10 && 
                    Cursor.Position.Y <= CurrentTopLeft.Y+10)
            {
                this.Cursor = Cursors.SizeNWSE;
                return CursPos.TopLeft;
            }
            else if(Cursor.Position.X >= CurrentTopLeft.X-10 && 
                    Cursor.Position.X <= CurrentTopLeft.X+10 && 
                    Cursor.Position.Y >= CurrentBottomRight.Y-10 && 
                    Cursor.Position.Y <= CurrentBottomRight.Y+10)
            {
                this.Cursor = Cursors.SizeNESW;
                return CursPos.BottomLeft;
            }
            else if (Cursor.Position.X > CurrentBottomRight.X-10 &&
                     Cursor.Position.X < CurrentBottomRight.X+10 &&
                     Cursor.Position.Y > CurrentTopLeft.Y+10 &&
                     Cursor.Position.Y < CurrentBottomRight.Y-10)
            {
                this.Cursor = Cursors.SizeWE;
                return CursPos.RightLine;
            }
            else if(Cursor.Position.X >= CurrentBottomRight.X-10 && 
                    Cursor.Position.X <= CurrentBottomRight.X+10 && 
                    Cursor.Position.Y >= CurrentTopLeft.Y-10 && 
                    Cursor.Position.Y <= CurrentTopLeft.Y+10)
            {
                this.Cursor = Cursors.SizeNESW;
                return CursPos.TopRight;
            }
            else if(Cursor.Position.X >= CurrentBottomRight.X-10 && 
                    Cursor.Position.X <= CurrentBottomRight.X+10 && 
                    Cursor.Position.Y >= CurrentBottomRight.Y-10 && 
                    Cursor.Position.Y <= CurrentBottomRight.Y+10)
            {
                this.Cursor = Cursors.SizeNWSE;
                return CursPos.BottomRight;
            }
            else if(Cursor.Position.Y > CurrentTopLeft.Y-10 && 
                    Cursor.Position.Y < CurrentTopLeft.Y+10 &&
                    Cursor.Position.X > CurrentTopLeft.X+10 &&
                    Cursor.Position.X < CurrentBottomRight.X-10)
            {
                this.Cursor = Cursors.SizeNS;
                return CursPos.TopLine;
            }
            else if(Cursor.Position.Y > CurrentBottomRight.Y-10 && 
                    Cursor.Position.Y < CurrentBottomRight.Y+10 &&
                    Cursor.Position.X > CurrentTopLeft.X+10 &&
                    Cursor.Position.X < CurrentBottomRight.X-10)
            {
                this.Cursor = Cursors.SizeNS;
                return CursPos.BottomLine;
            }
            else if(Cursor.Position.X >= CurrentTopLeft.X+10 && 
                    Cursor.Position.X <= CurrentBottomRight.X-10 &&
                    Cursor.Position.Y >= CurrentTopLeft.Y+10 &&
                    Cursor.Position.Y <= CurrentBottomRight.Y-10)
            {
                this.Cursor = Cursors.Hand;
                return CursPos.WithinSelectionArea;
            }
            else
            {
                this.Cursor = Cursors.No;
                return CursPos.OutsideSelectionArea;
            }
        }

        /// <summary>
        /// Maps the position under the cursor to the action for this press; the cursor shape also
        /// changes through CursorPosition.
        /// </summary>
        private void SetClickAction()
        {
            switch(CursorPosition())
            {
                case CursPos.BottomLine:
                    CurrentAction = ClickAction.BottomSizing;
                    break;

                case CursPos.TopLine:
                    CurrentAction = ClickAction.TopSizing;
                    break;

                case CursPos.LeftLine:
                    CurrentAction = ClickAction.LeftSizing;
                    break;

                case CursPos.TopLeft:
                    CurrentAction = ClickAction.TopLeftSizing;
                    break;

                case CursPos.BottomLeft:
                    CurrentAction = ClickAction.BottomLeftSizing;
                    break;

                case CursPos.RightLine:
                    CurrentAction = ClickAction.RightSizing;
                    break;

                case CursPos.TopRight:
                    CurrentAction = ClickAction.TopRightSizing;
                    break;

                case CursPos.BottomRight:
                    CurrentAction = ClickAction.BottomRightSizing;
                    break;

                case CursPos.WithinSelectionArea:
                    CurrentAction = ClickAction.Dragging;
                    break;
                    
                case CursPos.OutsideSelectionArea:
                    CurrentAction = ClickAction.Outside;
                    break;

                default:
                    break;
            }
        }

		/// <summary>
		/// Erases the previous rectangle by redrawing it in the background color. The corners are
		/// then rebuilt from ClickPoint and the current mouse position, with top-left taking the
		/// smaller values. Example: a press at (300,200) with the mouse at (250,260) gives top-left
		/// (250,200) and bottom-right (300,260), a 50 by 60 rectangle.
		/// </summary>
		private void DrawSelection()
		{
            DevLog log = DevLog.StartLog("DrawSelection");

			Cursor = Cursors.Cross;
            g.DrawRectangle(EraserPen, CurrentTopLeft.X, CurrentTopLeft.Y, CurrentBottomRight.X - CurrentTopLeft.X, CurrentBottomRight.Y - CurrentTopLeft.Y);
			if(Cursor.Position.X < ClickPoint.X)
			{
				CurrentTopLeft.X = Control.MousePosition.X;
				CurrentBottomRight.X = ClickPoint.X;
			}
			else
			{
				CurrentTopLeft.X = ClickPoint.X;
                CurrentBottomRight.X = Control.MousePosition.X;
            }
			if(Cursor.Position.Y < ClickPoint.Y)
			{
				CurrentTopLeft.Y = Control.MousePosition.Y;
				CurrentBottomRight.Y = ClickPoint.Y;
			}
			else
			{
				CurrentTopLeft.Y = ClickPoint.Y;
				CurrentBottomRight.Y = Control.MousePosition.Y;
            }

            log.WriteLog("{0}{1}{2}{3}", "CurrentTopLeft.X: ", CurrentTopLeft.X, " CurrentTopLeft.Y: ", CurrentTopLeft.Y);
            log.WriteLog("{0}{1}{2}{3}", "CurrentBottomRight.X: ", CurrentBottomRight.X, " CurrentBottomRight.Y: ", CurrentBottomRight.Y);
            
            g.DrawRectangle(MyPen, CurrentTopLeft.X, CurrentTopLeft.Y, CurrentBottomRight.X - CurrentTopLeft.X, CurrentBottomRight.Y - CurrentTopLeft.Y);

            log.EndLog("DrawSelection");
		}
        
		/// <summary>
		/// Releases designer components; the Graphics and pens are released separately by Unload.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Makes a borderless form at 10% opacity placed at the first screen's top-left, so the
		/// desktop stays visible underneath. The width is the sum of all screen widths and the
		/// height that of the tallest screen: screens of 1920×1080 and 1280×1024 give 3200×1080.
		/// </summary>
		private void InitializeComponent()
		{
            DevLog log = DevLog.StartLog("InitializeComponent");
			
            this.SuspendLayout();
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
			this.ClientSize = new System.Drawing.Size(518, 416);
			this.ControlBox = false;
			this.Cursor = System.Windows.Forms.Cursors.Arrow;
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Name = "Form1";
			this.Opacity = 0.1;
			this.Text = "Form1";
			this.ShowInTaskbar = false;
			this.TransparencyKey = System.Drawing.Color.White;
			this.WindowState = FormWindowState.Normal;
            this.Left = Screen.AllScreens[0].Bounds.Left;
            log.WriteLog("{0}{1}", "this.Left: ", this.Left);
            this.Top = Screen.AllScreens[0].Bounds.Top;
            log.WriteLog("{0}{1}", "this.Top: ", this.Top);

            log.WriteLog("{0}{1}", "System.Windows.Forms.Screen.AllScreens.Length: ", Screen.AllScreens.Length);
            int iTotalWidth = 0;
            int iTotalHeight = 0;
            for (int i = 0; i < Screen.AllScreens.Length; i++)
            {
                iTotalWidth += Screen.AllScreens[i].Bounds.Width;
                if (iTotalHeight < Screen.AllScreens[i].Bounds.Height)
                {
                    iTotalHeight = Screen.AllScreens[i].Bounds.Height;
                }
                log.WriteLog("{0}{1}", "Screen: ", i);
                log.WriteLog("{0}{1}", "System.Windows.Forms.Screen.AllScreens[i].Bounds.Width: ", Screen.AllScreens[i].Bounds.Width);
                log.WriteLog("{0}{1}", "System.Windows.Forms.Screen.AllScreens[i].Bounds.Height: ", Screen.AllScreens[i].Bounds.Height);
            }
            this.Width = iTotalWidth;
            log.WriteLog("{0}{1}", "this.Width: ", this.Width);
            this.Height = iTotalHeight;
            log.WriteLog("{0}{1}", "this.Height: ", this.Height);

			this.Cursor = System.Windows.Forms.Cursors.Cross;

            this.ResumeLayout(false);
            log.EndLog("InitializeComponent");
		}
	}
}
