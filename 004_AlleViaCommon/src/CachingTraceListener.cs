/*
 * Trace listener that holds every written message in a queue until CurrentContent is read. Reading
 * joins the queued messages in order and empties the queue, so each read returns only the text
 * written since the previous read.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Diagnostics;


namespace AlleVia.Common
{
	/// <summary>
	/// TraceListenner subclass that caches any trace message to collection, that
	/// can be then routed into for example TextBox. 
	/// </summary>
	public class CachingTraceListener : TraceListener
	{
		private Queue<string> _msgs;

		public CachingTraceListener() 
			: base()
		{
			_msgs = new Queue<string>(100);
		}

		#region TraceListenner overrides

		public override void Write(string message)
		{
			_msgs.Enqueue(message);
		}

		public override void WriteLine(string message)
		{
			_msgs.Enqueue(message + System.Environment.NewLine);
		}

		#endregion TraceListenner overrides

		public string CurrentContent
		{
			// Reading this property drains the buffer, so a second read straight after the first
			// returns an empty string.
			get { return PrepareText(); }
		}

		private string PrepareText()
		{
			StringBuilder sb = new StringBuilder();
			foreach (string message in _msgs)
				sb.Append(message);
			_msgs.Clear();
			return sb.ToString();
		}

        #region IDisposable Members

        protected override void Dispose(bool disposing)
        {
            _msgs.Clear();
            _msgs = null;
            base.Dispose(disposing);
        }

        #endregion
	}
}
