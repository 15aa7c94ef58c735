/*
 * Counts nested suspensions, so work requested while suspended is postponed and run once the last
 * suspension ends. Suspend raises the counter. TryInvoke either runs the work at once or records
 * it as pending. Resume lowers the counter and calls the derived Resume when it reaches zero.
 * PostponeHandler keeps a single pending flag, while PostPoneHandler<T> collects distinct pending
 * arguments and hands them to a resume delegate in one call.
 */
namespace AlleVia.Common
{
    #region openSumAbstractBasePostponeHandler
    [System.Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public abstract class BasePostponeHandler
    {
        protected uint suspendCnt = 0;
        protected abstract void Resume();
        public abstract bool HasPendings { get; }

        #region openSum_Suspend
        public void Suspend()
        {
            this.suspendCnt++;
        }
        #endregion closeSum_Suspend
        #region openSum_Resume
        /// <summary>
        /// performPendings true drops every nesting level at once; false undoes one Suspend. After
        /// two Suspend calls, Resume(false) twice runs the derived Resume only on the second call,
        /// while a single Resume(true) runs it at once. With no active suspension the call does
        /// nothing.
        /// </summary>
        public void Resume(bool performPendings)
        {
            if (this.suspendCnt == 0)
                return;

            if (performPendings)
                this.suspendCnt = 0;
            else
                this.suspendCnt--;

            if (this.suspendCnt == 0)
                this.Resume();
        }
        #endregion closeSum_Resume
        #region openSum_Reset
        /// <summary>
        /// Clears the counter without calling the derived Resume, so no pending work is performed.
        /// </summary>
        public virtual void Reset()
        {
            this.suspendCnt = 0;
        }
        #endregion closeSum_Reset
    }
    #endregion closeSumAbstractBasePostponeHandler

    #region openSumClassPostponeHandler
    /// <summary>
    /// Class enables much easier implementation of postpone and clear-pendings mechanism.
    /// </summary>
    [System.Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public class PostponeHandler : BasePostponeHandler
    {
        public delegate void PostponeDelegate();
        protected PostponeDelegate _postponedMethod;

        public PostponeHandler(PostponeDelegate postponedMethod)
        {
            this._postponedMethod = postponedMethod;
        }

        protected bool _hasPendings = false;

        /// <summary>
        /// Runs the postponed method on each final resume, then clears the pending flag.
        /// </summary>
        protected override void Resume()
        {
            this._postponedMethod();
            this._hasPendings = false;
        }

        public override void Reset()
        {
            base.Reset();
            this._hasPendings = false;
        }

        public void TryInvoke()
        {
            if (this.suspendCnt == 0)
                this._postponedMethod();
            else
                this._hasPendings = true;
        }

        public override bool HasPendings
        {
            get { return this._hasPendings;}
        }
    }
    #endregion closeSumClassPostponeHandler

    #region openSumClassPostPoneHandler
    /// <summary>
    /// Class enables much easier implementation of postpone and clear-pendings mechanism.
    /// </summary>
    [System.Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public class PostPoneHandler<T> : BasePostponeHandler
    {
        public delegate void PostponeDelegate(T argument);
        public delegate void ResumeDelegate(Common.Collections.KeyedBySelfCollection<T> postponedArguments);
        protected PostponeDelegate _postponedMethod;
        protected ResumeDelegate _resumeMethod;

        public PostPoneHandler(PostponeDelegate postponedMethod, ResumeDelegate resumeMethod)
        {
            this._postponedMethod = postponedMethod;
            this._resumeMethod = resumeMethod;
        }

        protected Common.Collections.KeyedBySelfCollection<T> pendingArgs = new Common.Collections.KeyedBySelfCollection<T>();
        
        /// <summary>
        /// The collection given to the resume delegate is replaced rather than cleared, so the
        /// delegate keeps the arguments it received.
        /// </summary>
        protected override void Resume()
        {
            this._resumeMethod(this.pendingArgs);
            this.pendingArgs = new AlleVia.Common.Collections.KeyedBySelfCollection<T>();
        }

        public override void Reset()
        {
            base.Reset();
            this.pendingArgs.Clear();
        }

        /// <summary>
        /// While suspended, an argument already pending is not added again, as checked by the
        /// collection's Contains.
        /// </summary>
        public void TryInvoke(T argument)
        {
            if (this.suspendCnt == 0)
                this._postponedMethod(argument);
            else
                if (!this.pendingArgs.Contains(argument))
                    this.pendingArgs.Add(argument);
        }

        public override bool HasPendings
        {
            get { return this.pendingArgs.Count > 0; }
        }
    }
    #endregion closeSumClassPostPoneHandler
}
