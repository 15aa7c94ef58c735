using System;
using System.IO;
using System.Collections.Generic;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using System.Security.Cryptography;
using System.CodeDom.Compiler;
using System.Xml.Serialization;
using AlleVia.Common.Persistence.Reflection;

namespace AlleVia.Common
{
    /// <summary>
    /// Downward compatibility.
    /// </summary>
    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public static class IOC
    {
        /// <summary>
        /// Case-sensitive suffix that selects a zip archive over a folder in GetArchive and
        /// FinalizeDir.
        /// </summary>
        public const string ArchExtension = ".zip";

        /// <summary>
        /// Archives opened through GetArchive, keyed by the path exactly as given.
        /// </summary>
        private static Dictionary<string, IArchive> _archives = new Dictionary<string, IArchive>();
        private static string _mainarchive = null;
        private static string _startupPath = null;
        private static string _personalDir = null;

        static IOC()
        {
        }

        public static void CreateDirectory(string path)
        {
            if (!Directory.Exists(path))
                Directory.CreateDirectory(path);
        }

        /// <summary>
        /// Gets the startup path.
        /// </summary>
        /// <value>The startup path.</value>
        public static string StartupPath
        {
            get
            {
                // Cached on first access from the entry assembly's location.
                if (_startupPath == null)
                    _startupPath = GetDir(Assembly.GetEntryAssembly().Location);
                return _startupPath;
            }
        }

        /// <summary>
        /// Gets the working dir.
        /// </summary>
        /// <value>The working dir.</value>
        public static string WorkingDir
        {
            get
            {
                // Not cached: temp folder plus company name, created again on any access if it was
                // removed.
                string path = Build(Path.GetTempPath(), Application.CompanyName);
                if (!DirExists(path))
                    CreateDirectory(path);
                return path;
            }
        }

        /// <summary>
        /// Gets the personal dir.
        /// </summary>
        /// <value>The personal dir.</value>
        public static string PersonalDirectory
        {
            get
            {
                // The path is cached after the first access, but the folder is recreated on each
                // access if it was removed.
                if (_personalDir == null)
                    _personalDir = Build(Environment.GetFolderPath(Environment.SpecialFolder.Personal),
                        Application.CompanyName, Application.ProductName);
                if (!DirExists(_personalDir))
                    CreateDirectory(_personalDir);
                return _personalDir;
            }
        }

        /// <summary>
        /// Gets the user dir.
        /// </summary>
        /// <value>The user dir.</value>
        public static string UserDirectory
        {
            get
            {
                // Application data plus company and product name, recomputed and created on every
                // access.
                string path = Build(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                    Application.CompanyName, Application.ProductName);
                if (!DirExists(path))
                    CreateDirectory(path);
                return path;
            }
        }

        #region PATH utils

        /// <summary>
        /// Gets the DIR for the given path
        /// </summary>
        /// <param name="path">The path.</param>
        public static string GetDir(string path)
        {
            return Path.GetDirectoryName(path);
        }

        /// <summary>
        /// Gets the parent DIR for the given path
        /// </summary>
        /// <param name="path">The path.</param>
        public static string GetDirParent(string path)
        {
            if (path == null)
                return null;
            int pos = path.LastIndexOf(Path.DirectorySeparatorChar);
            // A separator at index 0 or 1 is not cut, so a path like "\x" stays whole; "C:\a\b"
            // gives "C:\a".
            if (pos > 1)
                path = path.Substring(0, pos);

            // Restores the separator after a drive: "C:\a" first becomes "C:" and is returned as
            // "C:\".
            if (path.EndsWith(":"))
                return path + Path.DirectorySeparatorChar;
            else
                return path;
        }

        /// <summary>
        /// Gets the file for the given path
        /// </summary>
        /// <param name="path">The path.</param>
        public static string GetFile(string path)
        {
            return Path.GetFileName(path);
        }

        /// <summary>
        /// Gets the extension for the given path
        /// </summary>
        /// <param name="path">The path.</param>
        public static string GetExtension(string path)
        {
            // Strips every dot: "a.txt" gives "txt"; a name without extension gives "".
            return Path.GetExtension(path).Replace(".", "");
        }

        /// <summary>
        /// Gets the file without extension for the given path
        /// </summary>
        /// <param name="path">The path.</param>
        public static string GetFileWE(string path)
        {
            return Path.GetFileNameWithoutExtension(path);
        }

        /// <summary>
        /// Gets the files in the given path.
        /// </summary>
        /// <param name="path">The path.</param>
        /// <param name="filter">The filter.</param>
        /// <param name="recurse">if set to <c>true</c> [recurse].</param>
        public static string[] GetDirFiles(string path, string filter, bool recurse)
        {
            // A missing directory yields an empty array instead of an exception.
            if (Directory.Exists(path))
                return Directory.GetFiles(path, filter, recurse ? SearchOption.AllDirectories : SearchOption.TopDirectoryOnly);
            else
                return new string[] { };
        }
        /// <summary>
        /// gets all the files in the given path with all the given filters
        /// </summary>
        /// <param name="path">The path.</param>
        /// <param name="filters">The filters.</param>
        /// <param name="recurse">if set to <c>true</c> [recurse].</param>
        public static string[] GetDirFiles(string path, IEnumerable<string> filters, bool recurse)
        {
            List<string> allfiles = new List<string>();
            if (Directory.Exists(path))
            {
                // Filters run one after another, so a file matching several filters appears once
                // per filter.
                foreach (string filter in filters)
                {
                    allfiles.AddRange(Directory.GetFiles(path, filter,
                        recurse ? SearchOption.AllDirectories : SearchOption.TopDirectoryOnly));
                }
            }
            return allfiles.ToArray();
        }

        /// <summary>
        /// Checks if the given filepath exists on file system.
        /// </summary>
        /// <param name="filepath">The filepath</param>
        public static bool Exists(string filepath)
        {
            return File.Exists(filepath);
        }

        /// <summary>
        /// Checks if the given dir exists on file system.
        /// </summary>
        /// <param name="dir">The path to a dir</param>
        public static bool DirExists(string dir)
        {
            return Directory.Exists(dir);
        }

        /// <summary>
        /// Builds the specified path.
        /// </summary>
        /// <param name="items">The path items.</param>
        public static string Build(params string[] items)
        {
            StringBuilder path = new StringBuilder();
            // A separator goes between items unless the item already ends with one; the last item
            // is appended as is. Build("C:\Temp\", "Co", "App") gives "C:\Temp\Co\App", and a
            // single item comes back unchanged. A null item before the last throws.
            for (int i = 0; i < items.Length; i++)
            {
                path.Append(items[i]);
                if (i != items.Length - 1)
                    if (!items[i].EndsWith(Path.DirectorySeparatorChar.ToString()))
                        path.Append(Path.DirectorySeparatorChar);
            }
            return path.ToString();
        }
        #endregion

        #region Archive

        /// <summary>
        /// Get the currently loaded application archive.
        /// </summary>
        public static IArchive MainArchive
        {
            get
            {
                // Null until SetUpMainArchive has been called.
                if (string.IsNullOrEmpty(_mainarchive))
                    return null;
                // Throws if the main archive was released through ReleaseArchive.
                return _archives[_mainarchive];
            }
        }

        /// <summary>
        /// Get the archive specified by its path.
        /// </summary>
        /// <param name="path">The path to the archive.</param>
        public static IArchive GetArchive(string path)
        {
            IArchive result = null;
            // Paths ending in ".zip" open as zip archives, anything else as a folder.
            if (path.EndsWith(ArchExtension))
                result = new Archive.Zip(path);
            else
                result = new Archive.Folder(path);
            // Loaded before it is cached, so a failed load leaves the cache unchanged.
            result.Load();
            // Replaces any earlier entry for the same path.
            _archives[path] = result;
            return result;
        }

        /// <summary>
        /// Releases the specified archive.
        /// </summary>
        /// <param name="path">The path of the archive to release.</param>
        public static void ReleaseArchive(string path)
        {
            if (_archives.ContainsKey(path))
            {
                IArchive arch = _archives[path];
                // Removed from the cache before disposal, so the entry is gone even if Dispose
                // throws.
                _archives.Remove(path);
                arch.Dispose();
            }
        }

        public static void SetUpMainArchive(string path)
        {
            // The archive is loaded and cached before the path is recorded, so a failed load keeps
            // the previous main archive.
            IArchive arch = GetArchive(path);
            _mainarchive = path;
        }

        /// <summary>
        /// Checks if the main archive exists.
        /// </summary>
        public static bool MainArchiveExists()
        {
            // The name may denote a zip file or a folder, so both are checked.
            return MainArchive != null && (Exists(MainArchive.Name) || DirExists(MainArchive.Name));
        }

        public static Stream GetFileStream(string filename)
        {
            // Throws when no main archive is set, since the key is then null, or when it was
            // released.
            return _archives[_mainarchive].ReadFile(filename);
        }

        public static void FinalizeWorkingDir(string where)
        {
            FinalizeDir(WorkingDir, where);
        }

        public static void PopulateWorkingDir()
        {
            IArchive arch = MainArchive;
            // Entries are written flat into the working folder by file name only, so same-named
            // entries from different folders overwrite each other.
            foreach (string file in arch.GetFiles(new[] { "*" }))
            {
                Stream source = IOC.GetFileStream(file);
                // Each entry is held fully in memory before it is written.
                byte[] data = new byte[source.Length];
                source.Read(data, 0, (int)source.Length);
                File.WriteAllBytes(Build(WorkingDir, GetFile(file)), data);
                source.Dispose();
            }
        }

        public static void ClearWorkingDir()
        {
            ClearDir(WorkingDir);
        }

        private static void ClearDir(string path)
        {
            // Deletes top-level files only; subfolders stay.
            string[] allfiles = Directory.GetFiles(path);
            foreach (string file in allfiles)
                File.Delete(file);
        }

        private static void FinalizeDir(string workingdir, string path)
        {
            // Packs the working folder into a zip or folder chosen by the target's suffix.
            if (path.EndsWith(ArchExtension))
                Archive.Zip.Create(workingdir, path, "*.*");
            else
                Archive.Folder.Create(workingdir, path, "*.*");
            // Cleared only after packing, so the files are kept if packing throws.
            ClearDir(workingdir);
        }

        public static void LoadAssemblies(string path)
        {
            // Already loaded assemblies, and the string simple type, are registered before the
            // folder is scanned.
            LoadAssembliesForRegistrationDynamic();
            string[] files = GetDirFiles(path, "*.dll", false);
            foreach (string file in files)
            {
                // An empty prefix admits every DLL in the folder; otherwise only paths containing
                // the prefix.
                if (string.IsNullOrEmpty(CommonFlags.ApplicationPrefix) ||
                    file.Contains(CommonFlags.ApplicationPrefix))
                {
                    try
                    {
                        // Load and registration failures are ignored and the next file is tried.
                        ClassSerializationInfoCollection.Instance.RegisterAssembly(Assembly.LoadFile(file));
                    }
                    catch (Exception ex)
                    {
                    }
                }
            }
            // Plug-in DLLs are loaded whatever the prefix, so a file matching both passes is
            // handed to RegisterAssembly a second time.
            files = GetDirFiles(path, "plg*.dll", false);
            foreach (string file in files)
            {
                try
                {
                    ClassSerializationInfoCollection.Instance.RegisterAssembly(Assembly.LoadFile(file));
                }
                catch (Exception ex)
                {
                }
            }
            ClassSerializationInfoCollection.Instance.RegisterTypeIfNeeded(typeof(Dictionary<string, DateTime>));
        }

        public static void LoadAssemblies()
        {
            // Scans the folder holding this library; Build with one item returns it unchanged.
            LoadAssemblies(Build(GetDir(Assembly.GetAssembly(typeof(IOC)).Location)));
        }

        public static void LoadAssembliesForRegistrationDynamic()
        {
            // Registers string under the alias "str" before any assembly is scanned.
            ClassSerializationInfoCollection.Instance.RegisterSimpleType(typeof(string), "str", SerializeType.Convertable);

            foreach (Assembly ass in AppDomain.CurrentDomain.GetAssemblies())
            {
                try
                {
                    // Skips any assembly whose full name contains one of these substrings
                    // anywhere, application assemblies included.
                    if (ass.FullName.Contains("System") ||
                        ass.FullName.Contains("mscorli") ||
                        ass.FullName.Contains("DevCom") ||
                        ass.FullName.Contains("Microsoft") ||
                        ass.FullName.Contains("vshos"))
                        continue;

                    ClassSerializationInfoCollection.Instance.RegisterAssembly(ass);
                }
                catch (Exception ex)
                {
                    // A failing assembly is logged as a warning and the scan goes on.
                    Log.Warn(ex.ToString());
                }
            }
        }
        #endregion
    }
}
