/*
 * Forwards six mouse callbacks (drag, double click, click, move, button up and button down) to
 * delegates, calling each one only when its delegate is set. The delegate fields and the cookie
 * are public and set after construction, and because the constructor is internal only code in this
 * assembly can create a helper. The arguments are passed on unchanged and in the same order,
 * Reserved included.
 */
using Runtime = global::System.Runtime;
namespace SolidEdge.Framework.Interop
{
    /// <summary>
    /// ClassInterfaceType.None gives COM no generated class interface, so the helper is reached
    /// only through the interfaces it implements.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class ISEMouseEvents_SinkHelper : ISEMouseEvents
    {
        public ISEMouseEvents_MouseDragEventHandler m_MouseDragDelegate;
        
        public ISEMouseEvents_MouseDblClickEventHandler m_MouseDblClickDelegate;
        
        public ISEMouseEvents_MouseClickEventHandler m_MouseClickDelegate;
        
        public ISEMouseEvents_MouseMoveEventHandler m_MouseMoveDelegate;
        
        public ISEMouseEvents_MouseUpEventHandler m_MouseUpDelegate;
        
        public ISEMouseEvents_MouseDownEventHandler m_MouseDownDelegate;
        
        /// <summary>
        /// Meant to hold the Advise cookie for this helper; it stays 0 until it is set from
        /// outside.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Differs from the other handlers in taking an extra hWhat argument and in naming the
        /// button CurrentButton; both are forwarded as received.
        /// </summary>
        public void MouseDrag(short CurrentButton, short Shift, double X, double Y, double Z, object Entity, short hWhat, int hWindow, object Reserved)
        {
            if ((this.m_MouseDragDelegate != null))
            {
                this.m_MouseDragDelegate(CurrentButton, Shift, X, Y, Z, Entity, hWhat, hWindow, Reserved);
                return;
            }
        }
        
        public void MouseDblClick(short Button, short Shift, double X, double Y, double Z, object Entity, int hWindow, object Reserved)
        {
            if ((this.m_MouseDblClickDelegate != null))
            {
                this.m_MouseDblClickDelegate(Button, Shift, X, Y, Z, Entity, hWindow, Reserved);
                return;
            }
        }
        
        public void MouseClick(short Button, short Shift, double X, double Y, double Z, object Entity, int hWindow, object Reserved)
        {
            if ((this.m_MouseClickDelegate != null))
            {
                this.m_MouseClickDelegate(Button, Shift, X, Y, Z, Entity, hWindow, Reserved);
                return;
            }
        }
        
        /// <summary>
        /// Returns without doing anything when no move delegate is set, so a helper meant for
        /// another mouse event stays silent.
        /// </summary>
        public void MouseMove(short Button, short Shift, double X, double Y, double Z, object Entity, int hWindow, object Reserved)
        {
            if ((this.m_MouseMoveDelegate != null))
            {
                this.m_MouseMoveDelegate(Button, Shift, X, Y, Z, Entity, hWindow, Reserved);
                return;
            }
        }
        
        public void MouseUp(short Button, short Shift, double X, double Y, double Z, object Entity, int hWindow, object Reserved)
        {
            if ((this.m_MouseUpDelegate != null))
            {
                this.m_MouseUpDelegate(Button, Shift, X, Y, Z, Entity, hWindow, Reserved);
                return;
            }
        }
        
        /// <summary>
        /// With no MouseDown delegate set, the call is simply ignored.
        /// </summary>
        public void MouseDown(short Button, short Shift, double X, double Y, double Z, object Entity, int hWindow, object Reserved)
        {
            if ((this.m_MouseDownDelegate != null))
            {
                this.m_MouseDownDelegate(Button, Shift, X, Y, Z, Entity, hWindow, Reserved);
                return;
            }
        }
        
        /// <summary>
        /// Every delegate starts null and the cookie 0, so a new helper forwards nothing until a
        /// delegate is assigned.
        /// </summary>
        internal ISEMouseEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_MouseDragDelegate = null;
            this.m_MouseDblClickDelegate = null;
            this.m_MouseClickDelegate = null;
            this.m_MouseMoveDelegate = null;
            this.m_MouseUpDelegate = null;
            this.m_MouseDownDelegate = null;
        }
    }
}
