using System;


namespace AlleVia.Common.Loader
{
    /// <summary>
    /// describes the exposed values which are crated as singletons
    /// </summary>
    public interface IPluginDescriptor
    {
        String PluginName { get; }
        String PluginDescription { get; }
        int PluginVersion { get; }
    }
}
