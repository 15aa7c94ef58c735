/*
 * Runs an asynchronous operation while a borderless modal form is on screen, and hands the
 * operation's outcome back to the caller. RunAsync stores the execution, raises BeforeShown and
 * then blocks in ShowDialog. The Shown handler starts the operation, and its completion callback
 * stores a delegate that returns the value or rethrows the failure. The callback then hides the
 * form, so ShowDialog returns and RunAsync calls that delegate on the caller's thread.
 */
using System;
using System.Windows.Forms;

namespace AlleVia.Common.Asynchronous
{
	///<summary>
	/// A wait dialog to be shoun on long-running background tasks.
	///</summary>
	public partial class WaitDialog:Form
	{
		public WaitDialog () {
			InitializeComponent ();
		}

        private IAsyncResult asyncResult = null;
        /// <summary>
        /// Assigned before the form hides; calling it returns the operation's value or throws the
        /// exception captured from Begin or End.
        /// </summary>
        private Func<object> result = null;
        private IAsyncExecution asyncExecution = null;
        public event EventHandler BeforeShown = delegate { };

        public object RunAsync(IAsyncExecution asyncExecution)
        {
            this.asyncExecution = asyncExecution;
            BeforeShown(this, EventArgs.Empty);
            //Triggers the Shown event below
            ShowDialog();
            return result();
        }

        public TResult RunAsync<TResult>(IAsyncExecution<TResult> asyncExecution)
        {
            return (TResult)RunAsync((IAsyncExecution)asyncExecution);
        }

        private void WaitDialog_Shown(object sender, EventArgs e)
        {
            try {
                asyncResult = asyncExecution.Begin(delegate(IAsyncResult asyncCallback)
                {
                    try
                    {
                        object resultCall = asyncExecution.End(asyncCallback);
                        result = delegate
                        {
                            return resultCall;
                        };
                    }
                    catch (Exception ex)
                    {
                        result = delegate
                        {
                            throw ex;
                        };
                    }
                    // The completion callback may run on another thread, so Hide is marshalled to
                    // the form's thread through Invoke. Hiding ends ShowDialog, so result has to
                    // be assigned before this line or RunAsync would call a null delegate.
                    Invoke(new Action(Hide));
                },
                    null);
            }
            catch (Exception ex) {
                result = delegate
                {
                    throw ex;
                };
                base.Hide ();
            }
        }
    }
}
