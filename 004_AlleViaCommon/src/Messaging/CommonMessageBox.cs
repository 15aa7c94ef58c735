/*
 * Shows localized messages through a pluggable provider kept in static state. Init sets the
 * caption and the provider. Each Info, Warning and Error overload turns a key, an optional
 * namespace and optional arguments into text through Singleton<LRS>.Instance and string.Format. It
 * then passes the text, with a type and buttons, to a ShowText method, which may log it and
 * returns the DialogResult from the provider. Overloads without buttons show OK only, and nothing
 * here synchronizes the static fields.
 */
namespace AlleVia.Common.Messaging
{
	using System.Windows.Forms;
	using AlleVia.Common;
	/// <summary>
	/// Static class to manage a message box.
	/// </summary>
	public static class MSG
	{
		/// <summary>
		/// Provider-neutral button sets; SystemMsgBoxUIProvider maps each one to the matching
		/// MessageBoxButtons value.
		/// </summary>
		public enum Buttons
		{
			OK,
			OK_CANCEL,
			YES_NO,
			YES_NO_CANCEL,
			ABORT_RETRY_IGNORE,
		}

		/// <summary>
		/// Chooses both the icon and the log level of a message.
		/// </summary>
		public enum Type
		{
			INFO,
			WARNING,
			ERROR,
		}

		public enum StandardProviders
		{
 			WINDOWS,
			CONSOLE,
		}
		
		//*** Public properties ***
		/**
		 * Application name used as the message box caption
		 * */
		public static string ApplicationName = "";
		
		/// <summary>
		/// Must be set, by Init or directly, before any message is shown, because ShowText calls
		/// Provider without a null check.
		/// </summary>
		public static IMsgBoxUIProvider Provider = null;

		/// <summary>
		/// When true, each shown text is also written to AlleVia.Common.Log with a leading
		/// asterisk.
		/// </summary>
		public static bool LogEnabled = false;
		
		/// <summary>
		/// Sets the caption and a custom provider; a null provider is stored as given.
		/// </summary>
		public static void Init(string appCaption, IMsgBoxUIProvider provider)
		{   
			ApplicationName = appCaption;
			Provider = provider;
		}
		
		/// <summary>
		/// An unknown provider type leaves Provider as it was, while the caption still changes.
		/// </summary>
		public static void Init(string appCaption, StandardProviders providertype)
		{   
			ApplicationName = appCaption;
			switch(providertype)
			{
				case StandardProviders.WINDOWS:
					Provider = new SystemMsgBoxUIProvider();
					break;
				case StandardProviders.CONSOLE:
					Provider = new ConsoleMsgBoxUIProvider();
					break;
				default:
					break;
			}
		}

		//*** Public methods ***
		
		//**************************************************
		//  Info(key)
		//**************************************************
		
		public static DialogResult Info(string key)
		{
			// Looks up the text for key in LRS without a namespace and shows it with an OK button.
			return MSG.ShowText(Type.INFO, Singleton<LRS>.Instance[key,key]);
		}
		
		public static DialogResult Info(string lrsNamespace, string key)
		{
			return MSG.ShowText(Type.INFO, Singleton<LRS>.Instance[lrsNamespace, key,key]);
		}

		public static DialogResult Info(string lrsNamespace, string key, string arg0)
		{
			// The looked-up text is a format string: with the text "File {0} missing" and arg0
			// "a.txt", the box shows "File a.txt missing". A placeholder beyond the given
			// arguments makes string.Format throw FormatException.
			return MSG.ShowText(Type.INFO, string.Format(Singleton<LRS>.Instance[lrsNamespace,key,key], arg0));
		}
		
		public static DialogResult Info(string lrsNamespace, string key, string[] args)
		{
			return MSG.ShowText(Type.INFO, string.Format(Singleton<LRS>.Instance[lrsNamespace,key,key], args));
		}

		/// <summary>
		/// Each MsgArgs becomes one line, translated in the same namespace and formatted with its
		/// own arguments.
		/// </summary>
		public static DialogResult Info(string lrsNamespace,params MsgArgs[] msgArgs)
		{
			return MSG.ShowText(Type.INFO, GetMultiLine(lrsNamespace,msgArgs));
		}
		//*** Public detailed methods ***
		//**************************************************
		//  Info(buttons,key)
		//**************************************************
		public static DialogResult Info(Buttons buttons, string key)
		{
			// Uses the same lookups as the Info overloads above, but the caller picks the buttons
			// and can tell from the result which one was pressed.
			return MSG.ShowText(Type.INFO, buttons, Singleton<LRS>.Instance[key,key]);
		}
		
		public static DialogResult Info(Buttons buttons, string lrsNamespace, string key)
		{
			return MSG.ShowText(Type.INFO, buttons, Singleton<LRS>.Instance[lrsNamespace, key,key]);
		}

		public static DialogResult Info(Buttons buttons, string lrsNamespace, string key, string arg0)
		{
			return MSG.ShowText(Type.INFO, buttons, string.Format(Singleton<LRS>.Instance[lrsNamespace,key,key], arg0));
		}
		
		public static DialogResult Info(Buttons buttons, string lrsNamespace, string key, string[] args)
		{
			return MSG.ShowText(Type.INFO, buttons, string.Format(Singleton<LRS>.Instance[lrsNamespace,key,key], args));
		}

		public static DialogResult Info(Buttons buttons, string lrsNamespace,params MsgArgs[] msgArgs)
		{
			return MSG.ShowText(Type.INFO, buttons, GetMultiLine(lrsNamespace,msgArgs));
		}
		
		//**************************************************
		//  Warning(key)
		//**************************************************
		
		public static DialogResult Warning(string key)
		{
			return MSG.ShowText(Type.WARNING, Singleton<LRS>.Instance[key,key]);
		}
		
		public static DialogResult Warning(string lrsNamespace, string key)
		{
			return MSG.ShowText(Type.WARNING, Singleton<LRS>.Instance[lrsNamespace, key,key]);
		}

		public static DialogResult Warning(string lrsNamespace, string key, string arg0)
		{
			return MSG.ShowText(Type.WARNING, string.Format(Singleton<LRS>.Instance[lrsNamespace,key,key], arg0));
		}
		
		public static DialogResult Warning(string lrsNamespace, string key, string[] args)
		{
			return MSG.ShowText(Type.WARNING, string.Format(Singleton<LRS>.Instance[lrsNamespace,key,key], args));
		}
		
		/// <summary>
		/// The Warning and Error overloads mirror the Info ones and differ only in the Type they
		/// pass on, which sets the icon and the log level.
		/// </summary>
		public static DialogResult Warning(string lrsNamespace, params MsgArgs[] msgArgs)
		{
			return MSG.ShowText(Type.WARNING, GetMultiLine(lrsNamespace,msgArgs));
		}
		
		
		//*** Public detailed methods ***
		//**************************************************
		//  Warning(buttons,key)
		//**************************************************
		public static DialogResult Warning(Buttons buttons, string key)
		{
			return MSG.ShowText(Type.WARNING, buttons, Singleton<LRS>.Instance[key,key]);
		}
		
		public static DialogResult Warning(Buttons buttons, string lrsNamespace, string key)
		{
			return MSG.ShowText(Type.WARNING, buttons, Singleton<LRS>.Instance[lrsNamespace, key,key]);
		}

		public static DialogResult Warning(Buttons buttons, string lrsNamespace, string key, string arg0)
		{
			return MSG.ShowText(Type.WARNING, buttons, string.Format(Singleton<LRS>.Instance[lrsNamespace,key,key], arg0));
		}
		
		public static DialogResult Warning(Buttons buttons, string lrsNamespace, string key, string[] args)
		{
			return MSG.ShowText(Type.WARNING, buttons, string.Format(Singleton<LRS>.Instance[lrsNamespace,key,key], args));
		}
		
		public static DialogResult Warning(Buttons buttons, string lrsNamespace, params MsgArgs[] msgArgs)
		{
			return MSG.ShowText(Type.WARNING, buttons, GetMultiLine(lrsNamespace,msgArgs));
		}
		
		//**************************************************
		//  Error(key)
		//**************************************************
		
		public static DialogResult Error(string key)
		{
			return MSG.ShowText(Type.ERROR, Singleton<LRS>.Instance[key,key]);
		}
		
		public static DialogResult Error(string lrsNamespace, string key)
		{
			return MSG.ShowText(Type.ERROR, Singleton<LRS>.Instance[lrsNamespace, key,key]);
		}

		public static DialogResult Error(string lrsNamespace, string key, string arg0)
		{
			return MSG.ShowText(Type.ERROR, string.Format(Singleton<LRS>.Instance[lrsNamespace,key,key],arg0));
		}
		
		public static DialogResult Error(string lrsNamespace, string key, string[] args)
		{
			return MSG.ShowText(Type.ERROR, string.Format(Singleton<LRS>.Instance[lrsNamespace,key,key], args));
		}

		public static DialogResult Error( string lrsNamespace,params MsgArgs[] msgArgs)
		{
			return MSG.ShowText(Type.ERROR, GetMultiLine(lrsNamespace,msgArgs));
		}
		
		//*** Public detailed methods ***
		//**************************************************
		//  Error(buttons,key)
		//**************************************************
		public static DialogResult Error(Buttons buttons, string key)
		{
			return MSG.ShowText(Type.ERROR, buttons, Singleton<LRS>.Instance[key,key]);
		}
		
		public static DialogResult Error(Buttons buttons, string lrsNamespace, string key)
		{
			return MSG.ShowText(Type.ERROR, buttons, Singleton<LRS>.Instance[lrsNamespace, key,key]);
		}

		public static DialogResult Error(Buttons buttons, string lrsNamespace, string key, string arg0)
		{
			return MSG.ShowText(Type.ERROR, buttons, string.Format(Singleton<LRS>.Instance[lrsNamespace, key,key], arg0));
		}
		
		public static DialogResult Error(Buttons buttons, string lrsNamespace, string key, string[] args)
		{
			return MSG.ShowText(Type.ERROR, buttons, string.Format(Singleton<LRS>.Instance[lrsNamespace, key,key], args));
		}

		public static DialogResult Error(Buttons buttons, string lrsNamespace,params MsgArgs[] msgArgs)
		{
			return MSG.ShowText(Type.ERROR, buttons, GetMultiLine(lrsNamespace,msgArgs));
		}
		
		//*** "raw" methods that can be used without LRS ***
		//    DO NOT USE WITHOUT APROVAL !!!
		public static DialogResult ShowText(Type type, string text)
		{   
			// Here logging happens before the provider check, unlike in the other ShowText
			// overloads.
			Log(type,text);
			// With CommonFlags.DEBUG set, a missing provider first shows a plain system message
			// box; in any build, the ShowMessage call below then throws NullReferenceException
			// when Provider is null.
			if (CommonFlags.DEBUG && Provider == null)
				System.Windows.Forms.MessageBox.Show("CommonMessageBox - no provider set");
			return Provider.ShowMessage(text,MSG.Buttons.OK, type);
		}
		
		//    DO NOT USE WITHOUT APROVAL !!!
		public static DialogResult ShowText(Type type, string[] texts)
		{   
			if (CommonFlags.DEBUG && Provider == null)
				System.Windows.Forms.MessageBox.Show("CommonMessageBox - no provider set");
			// Lines are joined with "\n", so ["a", "b"] shows as two lines; each string is shown
			// as given, without an LRS lookup.
			var message = string.Join("\n",texts);
			Log(type,message);
			return Provider.ShowMessage(message,MSG.Buttons.OK, type);
		}

		//    DO NOT USE WITHOUT APROVAL !!!
		public static DialogResult ShowText(Type type, Buttons buttons, string text)
		{
			if (CommonFlags.DEBUG && Provider == null)
				System.Windows.Forms.MessageBox.Show("CommonMessageBox - no provider set");
			Log(type,text);
			return Provider.ShowMessage(text, buttons,type);
		}
		
		//    DO NOT USE WITHOUT APROVAL !!!
		public static DialogResult ShowText(Type type, Buttons buttons, string[] texts)
		{
			if (CommonFlags.DEBUG && Provider == null)
				System.Windows.Forms.MessageBox.Show("CommonMessageBox - no provider set");
			var message = string.Join("\n",texts);
			Log(type,message);
			return Provider.ShowMessage(message, buttons,type);
		}
		
		//*** Private methods ***
		private static void Log(Type t, string text)
		{
			if (!LogEnabled) return;
			switch(t)
			{
				case Type.INFO:
					AlleVia.Common.Log.WriteVerbose("*" + text);
					break;
				case Type.WARNING:
					AlleVia.Common.Log.Warn("*" + text);
					break;
				case Type.ERROR:
					AlleVia.Common.Log.Error("*" + text);
					break;
			}
		}
		/// <summary>
		/// Looks up each key in LRS without a namespace and joins the texts with "\n"; an empty
		/// array gives an empty string.
		/// </summary>
		private static string GetMultiLine(string[] keys)
		{
            if (keys.Length == 0)
                return "";
            string result = Singleton<LRS>.Instance[keys[0], keys[0]];
			for (int i=1;i<keys.Length;i++)
				result += "\n" + Singleton<LRS>.Instance[keys[i],keys[i]];
			return result;
		}

		/// <summary>
		/// Works as above, but looks up every key in lrsNamespace.
		/// </summary>
		private static string GetMultiLine(string lrsNamespace, string[] keys)
		{
            if (keys.Length == 0)
                return "";
			string result = Singleton<LRS>.Instance[lrsNamespace, keys[0],keys[0]];
			for (int i=1;i<keys.Length;i++)
				result += "\n" + Singleton<LRS>.Instance[lrsNamespace, keys[i],keys[i]];
			return result;
		}
		
		private static string GetMultiLine(string lrsNamespace, MsgArgs[] msgArgs)
		{
			// An empty array yields an empty message rather than an error.
			if (msgArgs.Length==0)
				return "";
			// The first line starts the result so that "\n" goes only between lines: two entries
			// give "text1\ntext2". An entry without arguments is formatted with an empty array, so
			// its text must contain no placeholders.
			string result = string.Format(Singleton<LRS>.Instance[lrsNamespace,msgArgs[0].Key,msgArgs[0].Key],msgArgs[0].Args);
			for (int i=1;i<msgArgs.Length;i++)
			    result += "\n" + string.Format(Singleton<LRS>.Instance[lrsNamespace,msgArgs[i].Key,msgArgs[i].Key],msgArgs[i].Args);
			return result;
		}
	}
	
	/// <summary>
	/// Pairs an LRS key with the arguments for its format string; each instance is one line of a
	/// multi-line message.
	/// </summary>
	public class MsgArgs
	{
		private string _key;
		private string _arg0;
		private string[] _args;
		
		public MsgArgs(string key)
		{
			_key = key;
			_arg0 = null;
			_args = null;
		}
		
		public MsgArgs(string key, string arg0)
		{
			_key = key;
			_arg0 = arg0;
			_args = null;
		}
		
		public MsgArgs(string key, string[] args)
		{
			_key = key;
			_arg0 = null;
			_args = args;
		}
		
		public string Key
		{
			get
			{
				return _key;
			}
		}
		
		public string[] Args
		{
			get
			{
				// An explicit array wins over arg0. With neither, including new MsgArgs(key,
				// (string[])null), an empty array is returned, never null.
				if (_args != null)
					return _args;
				else
				if (_arg0 != null)
					return new string[]{_arg0};
				else
					return new string[0];
			}
		}
	}
}
