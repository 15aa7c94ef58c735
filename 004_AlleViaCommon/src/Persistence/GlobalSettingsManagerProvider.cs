namespace AlleVia.Common.Persistence
{
	internal class GlobalSettingsManagerProvider : SettingsManagerProvider
	{
		public GlobalSettingsManagerProvider()
		{
			// This separate app node, together with the fixed name "Global" (file Global.config),
			// keeps global settings apart from per-application ones.
			base.APPNODE = "GLOBAL.settings";
		}
		//overrides to create a providerApplicationName with settings e.g. Global
		public override string ApplicationName
		{
			get
			{
				return "Global";
			}
			set
			{
				return;
			}
		}
		public override string Name
		{
			get
			{
				return "GlobalSettingsManagerProvider";
			}
		}
	}
}
