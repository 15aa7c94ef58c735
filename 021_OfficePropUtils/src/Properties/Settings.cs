/*
 * Settings keeps no state; its constructor and its handlers for setting-changing and
 * settings-saving events have empty bodies.
 */
namespace OfficePropUtils.Properties
{
    using System.ComponentModel;
    using System.Configuration;

    internal sealed class Settings
    {
        public Settings()
        {
        }

        private void SettingChangingEventHandler(object sender, SettingChangingEventArgs e)
        {
        }

        private void SettingsSavingEventHandler(object sender, CancelEventArgs e)
        {
        }
    }
}
