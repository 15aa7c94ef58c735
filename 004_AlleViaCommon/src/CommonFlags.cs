using System;

namespace AlleVia.Common
{
	#region CommonFlags class
	/// <summary>
	/// Klasa służąca do ustalania parametrów działania wszystkich programów bazujących na AlleVia.Common.
	/// </summary>
	public static class CommonFlags
	{
		#region Constants
		#region ApplicationPluginPrefix
		/// <summary>
		/// Prefix dodawany do wszystkich pluginów aplikacji.
		/// </summary>
		public const string ApplicationPluginPrefix = "plg";
		#endregion
		#endregion

		#region Flags
		/// <summary>
		/// Global and mutable; it is shared by every program using this library.
		/// </summary>
		public static bool DEBUG = false;

		#region ApplicationPrefix
		/// <summary>
		/// Prefix dodawany do wszystkich nazw plików zasobów.
		/// </summary>
		public static string ApplicationPrefix = "";
		#endregion
		#endregion
	}
	#endregion
}
