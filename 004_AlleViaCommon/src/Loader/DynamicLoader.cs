using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

using AlleVia.Common.Base;
using AlleVia.Common.Persistence;
using AlleVia.Common.Persistence.Reflection;

namespace AlleVia.Common.Loader
{
    /// <summary>
    /// Creates an instance of an object implementing a type given a path towards an assembly
    /// Use cases :
    /// plugin manager ?
    /// type generator from a serialized description of a class given a dynamic loaded assenbly
    /// </summary>
    public class DynamicLoader:Singleton<DynamicLoader> {
        /// <summary>
        /// Default file filter for plugin assemblies
        /// </summary>
		public const string PLUGIN_PATH_FILTER="plg*.dll";

        private DynamicLoader() { }

        #region Types extraction methods

        /// <summary>
        /// Loads all files matching plg*.dll, extract all the IPlugindescriptors instanciate them as T
        /// </summary>
        public List<Pair<T, string>> GetPluginsFromDir<T>(string dir)where T:class {
            return GetPluginsFromDir<T>(dir, PLUGIN_PATH_FILTER);
        }
        /// <summary>
        /// Loads all files matching the filefilter parameter, extract all the IPlugindescriptors instanciate them as T
        /// </summary>
        public List<Pair<T, string>> GetPluginsFromDir<T>(string dir, string filefilter) where T:class {
            // Each plugin is paired with the assembly path it came from; files that fail to load
            // add nothing and stop nothing.
            List<Pair<T, string>> l = new List<Pair<T, string>>();
            string[] files = IOC.GetDirFiles(dir,filefilter,false);
            List<T> lp;
            foreach (string s in files) {
                lp = GetPlugins<T>(s);
                foreach (T p in lp) l.Add(new Pair<T, string>(p, s));
            }
            return l;
        }

        /// <summary>
        /// Loads all files matching the filefilter parameter from the directory of this assembly, extracts all types inheriting from T
        /// </summary>
        public List<Pair<Type, string>> GetTypesFromLibDir<T>(string filefilter) where T : class {
            // Searches the folder this library's own assembly sits in, not the current directory.
            string dir = IOC.GetDir(Assembly.GetAssembly(this.GetType()).Location);
            return GetTypesFromDir<T>(dir, filefilter);
        }

        /// <summary>
        /// Loads all files matching the filefilter parameter, extract all types inheriting from T
        /// </summary>
        public List<Pair<Type, string>> GetTypesFromDir<T>(string dir,string filefilter) where T : class {
            List<Pair<Type, string>> l = new List<Pair<Type, string>>();
            string[] files = IOC.GetDirFiles(dir,filefilter,false);
            List<Type> lp;
            foreach (string s in files) {
                lp = GetTypes<T>(s);
                foreach (Type p in lp) l.Add(new Pair<Type, string>(p, s));
            }
            return l;
        }
        #endregion
        /// <summary>
        /// Get all T wrappers collection found in a particular assembly
        /// </summary>
        public List<Type> GetTypes<T>(string asmpath) where T : class {
            List<Type> l = new List<Type>();
            try {
                // LoadFile loads by exact path, so the same file name in two folders gives two
                // separate assemblies.
                Assembly a = Assembly.LoadFile(asmpath);
                // A failure registering serialization info is ignored so the types can still be
                // listed.
                try { ClassSerializationInfoCollection.Instance.RegisterAssembly(a); }catch (Exception ) {/*ignore*/}
                foreach (Type t in a.GetExportedTypes()) {
                    // IsSubclassOf means T itself and interfaces T only implements are never
                    // returned; only classes derived from T are.
                    if(t.IsSubclassOf(typeof(T)))
                        l.Add(t); //contains types that derive from T
                }
            } catch (Exception e) { Log.Write(e); }
            return l;
        }

        /// <summary>
        /// Get the ipluginDescriptors in that asselbly, instanciate it and cast to a T
        /// </summary>
        public List<T> GetPlugins<T>(string asmpath) where T : class {
            List<T> l = new List<T>();
            try {
                Assembly a = Assembly.LoadFile(asmpath);
                try { ClassSerializationInfoCollection.Instance.RegisterAssembly(a); }catch (Exception ) {/*ignore*/}
                foreach (Type t in a.GetExportedTypes()) {
                    foreach(Type i in t.GetInterfaces()){
                        if (i == typeof(IPluginDescriptor)) {
                            // Every exported descriptor is instantiated, even those that are not
                            // T, so each needs a public parameterless constructor.
                            IPluginDescriptor o = (IPluginDescriptor)Activator.CreateInstance(t);
                            // Instances that are not T are dropped.
                            if(o is T)l.Add(o as T);
                            o = null;
                        }
                    }
                }
            } catch (Exception e) { Log.Write(e); }
            return l;
        }


        /// <summary>
        /// Loads an instance of the plugin described in psi with type T (psi references the assembly and the name of the type in that assembly)
        /// </summary>
        public T GetPlugin<T>(PluginInfo psi) where T : class {
            // Defaults the search folder to the folder of this library's assembly.
            string location=IOC.Build(IOC.GetDir(Assembly.GetAssembly(this.GetType()).Location));
            return GetPlugin<T>(psi, location);
        }
        public T GetPlugin<T>(PluginInfo psi, string location) where T : class {
            List<T> l = GetPlugins<T>(IOC.Build(location, psi.Assembly));
            // Every plugin in the assembly is created, then the first whose PluginName equals
            // psi.Name is returned; null if none match.
            foreach(T t in l)if (((IPluginDescriptor)t).PluginName == psi.Name) return t;
            return null;
        }
    }

}
