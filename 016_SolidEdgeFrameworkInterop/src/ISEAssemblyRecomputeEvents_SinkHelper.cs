/*
 * Receives the five assembly recompute callbacks and forwards each one to the delegate of the same
 * name, if that delegate is set. The event provider creates one helper per subscription and sets
 * only one delegate on it along with the Advise cookie, so each helper forwards one kind of event
 * and ignores the rest.
 */
using Runtime = global::System.Runtime;
namespace SolidEdge.Framework.Interop
{
    /// <summary>
    /// ClassInterfaceType.None makes COM generate no class interface, so callers reach the helper
    /// only through the interfaces it implements.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class ISEAssemblyRecomputeEvents_SinkHelper : ISEAssemblyRecomputeEvents
    {
        public ISEAssemblyRecomputeEvents_AfterModifyEventHandler m_AfterModifyDelegate;
        
        public ISEAssemblyRecomputeEvents_BeforeDeleteEventHandler m_BeforeDeleteDelegate;
        
        public ISEAssemblyRecomputeEvents_AfterAddEventHandler m_AfterAddDelegate;
        
        public ISEAssemblyRecomputeEvents_AfterRecomputeEventHandler m_AfterRecomputeDelegate;
        
        public ISEAssemblyRecomputeEvents_BeforeRecomputeEventHandler m_BeforeRecomputeDelegate;
        
        /// <summary>
        /// Holds the cookie from Advise so that the provider can Unadvise this exact helper; it
        /// stays 0 until the provider sets it.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Does nothing when no AfterModify delegate is set, which is the usual case for helpers
        /// created for another event.
        /// </summary>
        public void AfterModify(object AssemblyTop, object Obj, global::SolidEdge.Framework.Interop.ObjectType ObjType, global::SolidEdge.Framework.Interop.seAssemblyEventConstants EventType)
        {
            if ((this.m_AfterModifyDelegate != null))
            {
                this.m_AfterModifyDelegate(AssemblyTop, Obj, ObjType, EventType);
                return;
            }
        }
        
        public void BeforeDelete(object AssemblyTop, object Obj, global::SolidEdge.Framework.Interop.ObjectType ObjType)
        {
            if ((this.m_BeforeDeleteDelegate != null))
            {
                this.m_BeforeDeleteDelegate(AssemblyTop, Obj, ObjType);
                return;
            }
        }
        
        public void AfterAdd(object AssemblyTop, object Obj, global::SolidEdge.Framework.Interop.ObjectType ObjType)
        {
            if ((this.m_AfterAddDelegate != null))
            {
                this.m_AfterAddDelegate(AssemblyTop, Obj, ObjType);
                return;
            }
        }
        
        /// <summary>
        /// Passes TargetDoc through unchanged.
        /// </summary>
        public void AfterRecompute(object TargetDoc)
        {
            if ((this.m_AfterRecomputeDelegate != null))
            {
                this.m_AfterRecomputeDelegate(TargetDoc);
                return;
            }
        }
        
        public void BeforeRecompute(object TargetDoc)
        {
            if ((this.m_BeforeRecomputeDelegate != null))
            {
                this.m_BeforeRecomputeDelegate(TargetDoc);
                return;
            }
        }
        
        /// <summary>
        /// Internal, so only code in this assembly creates helpers. The delegates start null and
        /// the cookie 0 until the provider fills them in.
        /// </summary>
        internal ISEAssemblyRecomputeEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_AfterModifyDelegate = null;
            this.m_BeforeDeleteDelegate = null;
            this.m_AfterAddDelegate = null;
            this.m_AfterRecomputeDelegate = null;
            this.m_BeforeRecomputeDelegate = null;
        }
    }
}
