/*
 * Names a plugin by its assembly file and plugin name, both serialized under short keys; Clone
 * returns a new instance holding the same two strings.
 */
using System;
using System.Reflection;

using AlleVia.Common.Persistence;

namespace AlleVia.Common.Loader
{
	[Serializable]
	[SerializedClass("plgsinfo")]
	public class PluginInfo : ICloneable
	{
		[Serialized("asm")]
		public string Assembly;
		[Serialized("name")]
		public string Name;

		public PluginInfo() { }

		public PluginInfo(string asm, string name)
		{
			this.Assembly = asm;
			this.Name = name;
		}

		public object Clone()
		{
			return new PluginInfo(this.Assembly, this.Name);
		}
	}
}
