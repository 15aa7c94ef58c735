/*
 * Resolves localized strings by namespace, key, optional property and language, and applies them
 * to WinForms controls, components, actions, tooltips and help providers. Lookups go from the
 * indexers through BuildNSP, which appends "-STRINGS", then GetStrCoded and GetStrUncoded, then
 * LoadNamespace and LoadNamespaceInternal, which fill the per-language cache `_items` from the
 * provider that owns the namespace. The result falls back to the caller's default when nothing is
 * stored, may get a "%" prefix from CheckStr, and has "$N$" turned into a newline. The constructor
 * may switch on a test mode from an ini file, then registers providers. Load(LangRes) walks a
 * form's components and control tree, keyed by dotted paths.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Collections.ObjectModel;
using System.Windows.Forms;
using System.Linq;
using System.IO;
using System.Reflection;
using System.Text;
using AlleVia.Common.Actions;
using AlleVia.Common.LangResImpl;
using AlleVia.Common.LrsSystem;
using AlleVia.Common.Properties;
using System.Runtime.CompilerServices;
using Action = AlleVia.Common.Actions.Action;

namespace AlleVia.Common
{
    /// <summary>
    /// Singleton that owns all provider registrations and cached translations; it is built through
    /// the private constructor below.
    /// </summary>
    public class LRS : Singleton<LRS>, ILRS
    {
        #region Ctor, Singleton, Factory
        /// <summary>
        /// Raised from the private constructor before any field is set up, with a null sender.
        /// </summary>
        [Obsolete("Use 'InstanceCreating' event instead.")]
        public static event EventHandler<EventArgs> Initializing;

        protected static void OnInitializing(EventArgs e) => Initializing?.Invoke(null, e);

        /// <summary>
        /// Drops whichever value Enum&lt;Language&gt;.GetValues returns first, so Languages lists
        /// one fewer value than the enum; LoadNamespace still skips Language.Empty explicitly when
        /// it walks this list.
        /// </summary>
        static LRS()
        {
            List<Language> langs = new List<Language>(Enum<Language>.GetValues());
            langs.RemoveAt(0);
            _languages = new ReadOnlyCollection<Language>(langs);
        }

        /// <summary>
        /// Order matters: caches are allocated before test mode, because test mode may set
        /// `_language`, and before AddProvider, which writes into `_namespaces` and `_recipes`.
        /// `_items` has LangSymbols.Length (15) slots, so every Language used as an index must cast
        /// to 0..14.
        /// </summary>
        private LRS()
        {
            OnInitializing(new EventArgs());

            _items = new Dictionary<string, LRSNamespaceItem>[LangSymbols.Length];
            _providers = new List<ILRSProvider>();
            _namespaces = new Dictionary<string, ILRSProvider>();
            _recipes = new Dictionary<string, Recipe>();
            _defaultRecipe = Recipe.DefaultRecipe;

            // The marker file is looked for only in the directory of the assembly that contains
            // LRS; its mere presence turns test mode on.
            string mpath = IOC.Build(IOC.GetDir(Assembly.GetAssembly(typeof(LRS)).Location), "lrsmagic.ini");
            if (IOC.Exists(mpath))
            {
                _TestMode = true;
                _TestModeInfo = new TestModeInfo();

                string[] lines = File.ReadAllLines(mpath);

                // Lines are trimmed and those starting with "#" are skipped, but blank lines are
                // kept and count as entries. The first kept line must name an eTestMode member and
                // the second must be an integer Language value.
                List<string> tm = new List<string>();
                foreach (string line in lines)
                {
                    string l = line.Trim();
                    if (l.StartsWith("#")) continue;
                    tm.Add(l);
                }

                // Too few lines or a bad value throws. The message is shown and `_TestMode` is
                // reset, though `_TestModeInfo` stays assigned and Mode may already be set.
                try
                {
                    _TestModeInfo.Mode = (eTestMode)Enum.Parse(typeof(eTestMode), tm[0]);
                    _TestModeInfo.Language = (Language)int.Parse(tm[1]);
                    _language = _TestModeInfo.Language;
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                    _TestMode = false;
                }
            }

            // Whichever provider is added here becomes `_providers[0]`, which Save checks for a
            // DebugProvider.
            if (CommonFlags.DEBUG)
                AddProvider(new DebugProvider());
            else
            {
                // In release builds the translations come from RELEASE_FILE next to the assembly,
                // as located by GetAssemblyDir.
                string lresname = Path.Combine(GetAssemblyDir(), RELEASE_FILE);
                AddProvider(new ZipProvider(lresname));
            }

            // Registered last, it serves "AlleVia.Common.Base-STRINGS", the namespace ShortCut
            // reads. If an earlier provider declared the same namespace, AddProvider logs a
            // failure and this provider takes it over.
            ResourceProvider rp = new ResourceProvider(new[] { "AlleVia.Common.Base-STRINGS" }, new[] { Resources.AlleVia_Common_Base_STRING });
            AddProvider(rp);
        }
        #endregion

        #region Fields
        private const string GLOBAL = "GLOBAL";
        private const string STRINGS = "STRINGS";
        private const string TOOLTIP = "ToolTip";
        /// <summary>
        /// Prefixed to default values for enum and translation lookups, so a missing entry shows up
        /// as, for example, "#Red" for value Red.
        /// </summary>
        internal const string NOTFOUND = "#";
        internal const string SAVEMODE_PREFIX = "@";
        /// <summary>
        /// Joins path segments in Build, giving control keys such as "MainForm.panel1.btnOk".
        /// </summary>
        internal const char DELIM = '.';
        internal const char PROPERTY_DELIM = '#';
        /// <summary>
        /// File name of the release translation archive, opened by the ZipProvider the constructor
        /// creates.
        /// </summary>
        internal const string RELEASE_FILE = "resources.lrs";
        private List<ILRSProvider> _providers;
        /// <summary>
        /// Indexed by (int)Language. Each slot is created lazily in LoadNamespaceInternal and maps
        /// a namespace to its loaded items.
        /// </summary>
        private Dictionary<string, LRSNamespaceItem>[] _items;
        /// <summary>
        /// Maps each namespace to the provider that declared it; a later AddProvider replaces an
        /// earlier mapping.
        /// </summary>
        private Dictionary<string, ILRSProvider> _namespaces;
        /// <summary>
        /// Recipe per namespace, passed to LRSReflect.LoadProperties. LoadNamespaceInternal
        /// guarantees an entry for every loaded namespace, so the lookups in LoadControl and Load
        /// find one.
        /// </summary>
        private Dictionary<string, Recipe> _recipes;
        /// <summary>
        /// Recipe used by the one-argument AddProvider and for namespaces no provider registered.
        /// </summary>
        private Recipe _defaultRecipe;
        /// <summary>
        /// Used directly by Load; the Language property hides it while test mode is on.
        /// </summary>
        private Language _language = Language.English;
        /// <summary>
        /// Backs SAVEMODE. Together with CommonFlags.DEBUG it makes lookups write their defaults
        /// into the in-memory items instead of only reading them.
        /// </summary>
        private bool _SAVE_MODE;
        /// <summary>
        /// Set by the indexers and LoadAction in DEBUG builds; GetStrUncodedCore calls SaveItem
        /// only while it is true.
        /// </summary>
        private bool _SaveNextItem;
        #endregion

        #region Properties
        public static bool CaseSensitive = true;

        public static int SolutionDirLevel = 1;

        /// <summary>
        /// Current language
        /// </summary>
        public Language Language
        { get { return (_TestMode) ? _TestModeInfo.Language : _language; } set { if (_TestMode) return; else _language = value; } }

        /// <summary>
        /// Filled once by the static constructor and shared by all callers.
        /// </summary>
        private static readonly ReadOnlyCollection<Language> _languages;
        /// <summary>
        /// Available languages
        /// </summary>
        public static ReadOnlyCollection<Language> Languages { get { return _languages; } }

        /// <summary>
        /// Read by the lookup paths and by Save; it only has an effect in DEBUG builds.
        /// </summary>
        public bool SAVEMODE { get { return _SAVE_MODE; } set { _SAVE_MODE = value; } }
        /// <summary>
        /// In DEBUG builds, makes CheckStr put "%" in front of every string it passes through.
        /// </summary>
        public bool CHECKMODE { get; set; }

        /// <summary>
        /// Static, so test mode holds for the whole process once the singleton's constructor has
        /// set it.
        /// </summary>
        internal static bool _TestMode = false;
        public bool TestMode => _TestMode;
        /// <summary>
        /// True only while Load runs, so test-mode result substitution affects only strings
        /// resolved during form loading.
        /// </summary>
        internal static bool _TestModeInForm;
        /// <summary>
        /// Holds the mode and language parsed from the ini file; the lookup paths delegate the
        /// returned value to it while loading a form in test mode.
        /// </summary>
        internal static TestModeInfo _TestModeInfo;
        #endregion

        #region ILRS Members
        /// <summary>
        /// Looks up key in "GLOBAL-STRINGS" for the current Language. For example this["Ok", "OK"]
        /// returns "OK" when no non-empty entry exists.
        /// </summary>
        public string this[string key, string defaultValue]
        {
            get
            {
                if (CommonFlags.DEBUG)
                    _SaveNextItem = true;
                return GetStrCoded(BuildNSP(GLOBAL, STRINGS), key, defaultValue);
            }
        }

        /// <summary>
        /// Same as the global lookup, but the namespace becomes ns + "-STRINGS", for example
        /// "MyApp.Forms-STRINGS".
        /// </summary>
        public string this[string ns, string key, string defaultValue]
        {
            get
            {
                if (CommonFlags.DEBUG)
                    _SaveNextItem = true;
                string rns = BuildNSP(ns, STRINGS);
                return GetStrCoded(rns, key, defaultValue);
            }
        }

        /// <summary>
        /// Reads one named property of the item instead of its main value, for example the
        /// "ToolTip" property that LoadAction writes.
        /// </summary>
        public string this[string ns, string key, string property, string defaultValue]
        {
            get
            {
                if (CommonFlags.DEBUG)
                    _SaveNextItem = true;
                string rns = BuildNSP(ns, STRINGS);
                return GetStrCoded(rns, key, property, defaultValue, Language);
            }
        }

        /// <summary>
        /// Global lookup for an explicit language; it does not change the current Language.
        /// </summary>
        public string this[string key, string defaultValue, Language lang]
        {
            get
            {
                if (CommonFlags.DEBUG)
                    _SaveNextItem = true;
                return GetStrCoded(BuildNSP(GLOBAL, STRINGS), key, defaultValue, lang);
            }
        }


        /// <summary>
        /// The indexer GetTranslations and GetEnumTranslations call for every language, which makes
        /// each language's namespace load.
        /// </summary>
        public string this[string ns, string key, string defaultValue, Language lang]
        {
            get
            {
                if (CommonFlags.DEBUG)
                    _SaveNextItem = true;

                string rns = BuildNSP(ns, STRINGS);
                return GetStrCoded(rns, key, defaultValue, lang);
            }
        }

        /// <summary>
        /// The default shown for missing languages is "#" + key, for example "#Save". Passing
        /// GLOBAL here still resolves to "GLOBAL-STRINGS" because the indexer appends the suffix.
        /// </summary>
        public IDictionary<Language, string> GetTranslations(string key)
        {
            return GetTranslations(GLOBAL, key, NOTFOUND + key);
        }

        /// <summary>
        /// A null key returns null. Otherwise the dictionary holds every Language except Empty,
        /// each resolved separately with the same default.
        /// </summary>
        public IDictionary<Language, string> GetTranslations(string ns, string key, string defaultValue)
        {
            if (key == null)
                return null;
            else
                return Enum<Language>.GetValues()
                               .Where(language => language != Language.Empty)
                               .ToDictionary(language => language, language => this[ns, key, defaultValue, language]);
        }

        /// <summary>
        /// Takes the namespace as given, without appending "-STRINGS", and leaves "$N$" unreplaced;
        /// only CheckStr is applied.
        /// </summary>
        public string GetStrUncoded(string ns, string id, string property, string defaultValue, Language lng)
        {
            string check = GetStrUncodedCore(ns, id, property, defaultValue, lng);
            return CheckStr(check);
        }

        /// <summary>
        /// The namespace is loaded before anything else, for all languages in save or test mode, so
        /// `_items[(int)lng]` is filled before the nested lookups below.
        /// </summary>
        string GetStrUncodedCore(string ns, string id, string property, string defaultValue, Language lng)
        {
            LRSNamespaceItem list = LoadNamespace(ns, lng);

            if (ns == null || id == null) return defaultValue;

            // In DEBUG builds with save mode on and `_SaveNextItem` set, the caller's default is
            // written into the in-memory item and returned instead of any stored translation.
            if (CommonFlags.DEBUG)
                if (SAVEMODE)
                    if (_SaveNextItem) return SaveItem(ns, id, property, defaultValue, lng);

            int idxLan = (int)lng;
            if (_items[idxLan] != null)
            {
                if (_items[idxLan].ContainsKey(ns))
                {
                    if (_items[idxLan][ns].ContainsKey(id))
                    {
                        string ret;
                        var item = _items[idxLan][ns][id];
                        ret = item.GetValue(property);
                        // In test mode during Load, _TestModeInfo decides the returned text from
                        // the stored value, the default, the key and the whole cache.
                        if (_TestMode && _TestModeInForm)
                        {
                            return _TestModeInfo.GetResultValue(ret, defaultValue, property, ns, id, _items);
                        }
                        else
                        {
                            // An entry that exists but is empty still falls back to the default.
                            return string.IsNullOrEmpty(ret) ? defaultValue : ret;
                        }
                    }
                }

            }
            return defaultValue;
        }

        /// <summary>
        /// Item-based variant used while loading controls. In DEBUG save mode it saves whether or
        /// not `_SaveNextItem` is set.
        /// </summary>
        private string GetStrUncoded(LRSItem li, string property, string defaultvalue, string ns)
        {
            if (CommonFlags.DEBUG)
                if (SAVEMODE)
                    return SaveItem(li, property, defaultvalue);

            string actualValue = li.GetValue(property);

            if (_TestMode && _TestModeInForm) return _TestModeInfo.GetResultValue(actualValue, defaultvalue, li, ns, property, _items);

            return string.IsNullOrEmpty(actualValue) ? defaultvalue : actualValue;
        }


        /// <summary>
        /// Applied to every resolved string; it has no effect unless both DEBUG and CHECKMODE are
        /// on.
        /// </summary>
        internal string CheckStr(string text)
        {
            return CommonFlags.DEBUG && CHECKMODE ? ("%" + text) : text;
        }
        #endregion

        #region Shortcut
        /// <summary>
        /// Builds display text for a key combination. The modifiers come first, in the order Ctrl,
        /// Shift, Alt, each localized from AlleVia.Common.Base and then cleared from `what` by XOR.
        /// For example, Control|Shift|S gives "CTRL+SHIFT+" followed by "S" from the default
        /// branch, so "CTRL+SHIFT+S" with the default labels.
        /// </summary>
        public static string ShortCut(Keys what)
        {
            LRS lrs = Instance;
            // Only a completely empty combination gets the localized "None".
            if (what == Keys.None) return lrs["AlleVia.Common.Base", "None", "None"];

            // shortcut avec modificateur
            StringBuilder sb = new StringBuilder();

            if (Utils.TestFlag((int)what, (int)Keys.Control))
            {
                sb.Append(lrs["AlleVia.Common.Base", "CTRL", "CTRL"] + "+");
                what = what ^ Keys.Control;
            }
            if (Utils.TestFlag((int)what, (int)Keys.Shift))
            {
                sb.Append(lrs["AlleVia.Common.Base", "SHIFT", "SHIFT"] + "+");
                what = what ^ Keys.Shift;
            }
            if (Utils.TestFlag((int)what, (int)Keys.Alt))
            {
                sb.Append(lrs["AlleVia.Common.Base", "ALT", "ALT"] + "+");
                what = what ^ Keys.Alt;
            }

            string part = "";

            //   ref: https://msdn.microsoft.com/en-us/library/system.windows.forms.keys(v=vs.110).aspx
            switch (what)
            {
                // A modifier key pressed alone returns just the prefix, for example
                // Control|ControlKey gives "CTRL+".
                case Keys.ShiftKey: // Shift modifier key.
                case Keys.ControlKey: // Ctrl modifier key.
                case Keys.Menu: // Alt modifier key.
                    return sb.ToString();
                #region Unrepresentables
                // Keys with no printable form render as "???".
                case Keys.Cancel:
                case Keys.Clear:
                case Keys.Capital:
                case Keys.Apps:
                case Keys.BrowserBack:
                case Keys.BrowserForward:
                case Keys.BrowserRefresh:
                case Keys.BrowserStop:
                case Keys.BrowserSearch:
                case Keys.BrowserFavorites:
                case Keys.BrowserHome:
                    part = "???";
                    break;
                #endregion
                #region Control values
                // Keys.None is reached here only when modifiers were stripped, so Keys.Control
                // alone renders as "CTRL+???". Masks such as Modifiers and KeyCode also land here.
                case Keys.None:
                case Keys.Modifiers:
                case Keys.MButton: // MIDDLE mouse button
                case Keys.XButton1: // First x mouse button
                case Keys.XButton2: // Second x mouse button
                case Keys.LineFeed: // LINE feed key
                case Keys.KanaMode: // IME Kana mode
                case Keys.JunjaMode: // IME Junja mode
                case Keys.FinalMode: // IME final mode
                case Keys.HanjaMode: // IME Hanja mode
                case Keys.IMEConvert: // IME convert
                case Keys.IMENonconvert: // IME nonconvert
                case Keys.IMEAccept: //IME accept
                case Keys.IMEModeChange: // IME mode change request
                case Keys.Select:
                case Keys.Print:
                case Keys.Snapshot: // PRINT key
                case Keys.Pause:
                case Keys.Sleep:
                case Keys.Separator:
                case Keys.VolumeMute:
                case Keys.VolumeDown:
                case Keys.VolumeUp:
                case Keys.MediaNextTrack:
                case Keys.MediaPreviousTrack:
                case Keys.MediaStop:
                case Keys.MediaPlayPause:
                case Keys.LaunchMail:
                case Keys.SelectMedia:
                case Keys.LaunchApplication1:
                case Keys.LaunchApplication2:
                case Keys.Oem8:
                case Keys.ProcessKey:
                case Keys.Packet:
                case Keys.Attn:
                case Keys.Crsel:
                case Keys.EraseEof:
                case Keys.Play:
                case Keys.Zoom:
                case Keys.Pa1:
                case Keys.OemClear:
                case Keys.NoName:
                case Keys.KeyCode:
                    part = "???";
                    break;
                #endregion
                #region Labeled values
                // Page keys and Back are localized, while arrows, digits, numpad and OEM keys get
                // fixed symbols.
                case Keys.Back:
                    part = lrs["AlleVia.Common.Base", "Back", "Back"];
                    break;
                case Keys.Down:
                    part = "v";
                    break;
                case Keys.Left:
                    part = "<";
                    break;
                case Keys.Next:
                    part = lrs["AlleVia.Common.Base", "Page_Down", "Page_Down"];
                    break;
                case Keys.Prior:
                    part = lrs["AlleVia.Common.Base", "Page_Up", "Page_Up"];
                    break;
                case Keys.Multiply:
                    part = "*";
                    break;
                case Keys.Divide:
                    part = "Num /";
                    break;
                case Keys.Add:
                    part = "Num +";
                    break;
                case Keys.Subtract:
                    part = "Num -";
                    break;
                case Keys.Decimal:
                    part = "Num .";
                    break;
                case Keys.D0:
                    part = "0";
                    break;
                case Keys.D1:
                    part = "1";
                    break;
                case Keys.D2:
                    part = "2";
                    break;
                case Keys.D3:
                    part = "3";
                    break;
                case Keys.D4:
                    part = "4";
                    break;
                case Keys.D5:
                    part = "5";
                    break;
                case Keys.D6:
                    part = "6";
                    break;
                case Keys.D7:
                    part = "7";
                    break;
                case Keys.D8:
                    part = "8";
                    break;
                case Keys.D9:
                    part = "9";
                    break;
                case Keys.Up:
                    part = "^";
                    break;
                case Keys.Right:
                    part = "->";
                    break;
                case Keys.OemSemicolon:
                    part = ";";
                    break;
                case Keys.OemPipe:
                    part = "\\";
                    break;
                case Keys.OemCloseBrackets:
                    part = "]";
                    break;
                case Keys.OemQuotes:
                    part = "\"";
                    break;
                case Keys.OemBackslash:
                    part = "\\";
                    break;
                case Keys.OemMinus:
                    part = "-";
                    break;
                case Keys.OemOpenBrackets:
                    part = "[";
                    break;
                case Keys.OemPeriod:
                    part = ".";
                    break;
                case Keys.OemQuestion:
                    part = "?";
                    break;
                case Keys.Oemcomma:
                    part = ",";
                    break;
                case Keys.Oemplus:
                    part = "+";
                    break;
                case Keys.Oemtilde:
                    part = "~";
                    break;
                #endregion
                // Any other key uses its enum name, for example F5 gives "F5".
                default:
                    part = what.ToString();
                    break;
            }

            sb.Append(part);
            return sb.ToString();
        }
        #endregion

        #region Enums
        /// <summary>
        /// The key is "EnumTypeName.Value" and the default is "#Value". For example, enum Color
        /// with value Red looks up "Color.Red" in ns + "-STRINGS" for every language except Empty.
        /// </summary>
        public IDictionary<Language, string> GetEnumTranslations<TEnum>(string ns, TEnum value)
        {
            string enumName = typeof(TEnum).Name;
            return Enum<Language>.GetValues()
                           .Where(language => language != Language.Empty)
                           .ToDictionary(language => language, language => this[ns, $"{enumName}.{value}", NOTFOUND + value, language]);
        }

        /// <summary>
        /// Same key scheme for the current language only; the default "#Value" marks a missing
        /// translation.
        /// </summary>
        public string GetEnum<E>(string ns, E value)
        {
            Type t = typeof(E);
            string name = t.Name;
            return this[ns, name + '.' + value.ToString(), NOTFOUND + value.ToString()];
        }

        /// <summary>
        /// Enum lookup in "GLOBAL-STRINGS".
        /// </summary>
        public string GetEnum<E>(E value)
        {
            return GetEnum(GLOBAL, value);
        }

        /// <summary>
        /// Non-generic form for callers that only have a Type. Null returns an empty string;
        /// otherwise the value goes through Convert.ChangeType to enumType, and its ToString forms
        /// the key suffix.
        /// </summary>
        public string GetEnum(string ns, Type enumType, object value)
        {
            if (value == null) return "";

            string name = enumType.Name;
            string val = Convert.ChangeType(value, enumType).ToString();

            return this[ns, name + '.' + val, NOTFOUND + val];
        }
        #endregion

        #region Providers
        public void AddProvider(ILRSProvider p)
        {
            AddProvider(p, _defaultRecipe);
        }

        /// <summary>
        /// The provider is kept in registration order. Each namespace it declares is mapped to it
        /// and to recipe r, and a namespace already owned by another provider is logged as a
        /// failure and then reassigned.
        /// </summary>
        public void AddProvider(ILRSProvider p, Recipe r)
        {
            _providers.Add(p);
            foreach (string ns in p.GetNamespaces())
            {
                if (_namespaces.ContainsKey(ns))
                {
                    Log.Fail("A namespace {0} is in more providers: {1}, {2}", ns, _namespaces[ns].GetType().Name, p.GetType().Name);
                }
                _namespaces[ns] = p;
                // Each namespace remembers the recipe of its provider; LoadNamespaceInternal
                // gives the default recipe only to a namespace that has none.
                _recipes[ns] = r;
            }
        }
        #endregion

        #region Internal impl
        /// <summary>
        /// DEBUG builds use the application start-up directory, and release builds use the
        /// directory of the assembly that defines this type. Both RELEASE_FILE and help files are
        /// resolved against it.
        /// </summary>
        private string GetAssemblyDir()
        {
            if (CommonFlags.DEBUG)
                return Application.StartupPath;
            else
                return Path.GetDirectoryName(Assembly.GetAssembly(GetType()).Location);
        }

        #endregion

        #region Private Members
        /// <summary>
        /// Loads the namespace first, so the item exists in the cache before its value is written.
        /// </summary>
        private string SaveItem(string ns, string id, string property, string value, Language lng)
        {
            LRSNamespaceItem list = LoadNamespace(ns, lng);
            return SaveItem(list.GetItem(id), property, value);
        }

        private string SaveItem(LRSItem li, string property, string value)
        {
            string newval = value;

            if (!li.HasProperty(property))
                newval = SAVEMODE_PREFIX + value;
            li.SetValue(property, newval, false); //save to memory
            return li.GetValue(property);
        }

        #region Static Utils
        /// <summary>
        /// Indexed by (int)Language and parallel to IsLatin and LCIDs, all with 15 entries. Index 0
        /// has the empty symbol.
        /// </summary>
        internal static string[] LangSymbols = new string[] { "", "DE", "EN", "FR", "IT", "ES", "RU", "JP", "KO", "CT", "CS", "HU", "PL", "CZ", "PT" };

        internal static bool[] IsLatin = new bool[] { true, true, true, true, true, true, false, false, false, false, false, true, true, true, true };
        /// <summary>
        /// Indexes the table directly, so a Language cast outside 0..14 throws
        /// IndexOutOfRangeException.
        /// </summary>
        public static string LangToSymbol(Language lang)
        {
            return LangSymbols[(int)lang];
        }

        /// <summary>
        /// Case-insensitive through ToUpper, for example "fr" finds "FR" at index 3. An unknown
        /// symbol gives -1, which LangFromIdx maps to Language.Empty unless -1 is defined.
        /// </summary>
        public static Language LangFromSymbol(string symbol)
        {
            return LangFromIdx(Array.IndexOf(LangSymbols, symbol.ToUpper()));
        }

        public static bool IsLangLatin(Language lang)
        {
            bool b = IsLatin[(int)lang];
            return b;
        }

        /// <summary>
        /// Falls back to Language.Empty for any index that is not a defined Language value.
        /// </summary>
        static Language LangFromIdx(int idxLang)
        {
            return (Language)(Enum<Language>.IsDefined(idxLang) ? (int)idxLang : (int)Language.Empty);
        }
        #endregion

        /// <summary>
        /// Locale identifiers parallel to LangSymbols, so index n belongs to the Language whose
        /// value is n.
        /// </summary>
        internal static int[] LCIDs = new int[] { 0, 1031, 1033, 1036, 1040, 1034, 1049, 1041, 1042, 1028, 2052, 1038, 1045, 1029, 2070 };
        public static int LangToLCID(Language lang)
        {
            return LCIDs[(int)lang];
        }

        /// <summary>
        /// Reverse lookup in the same table; an unknown identifier gives Language.Empty.
        /// </summary>
        public static Language LangFromLCID(int lcid)
        {
            return LangFromIdx(Array.IndexOf(LCIDs, lcid));
        }

        #region Interna

        /// <summary>
        /// Exposes the string namespace naming, for example "MyApp.Forms" becomes
        /// "MyApp.Forms-STRINGS".
        /// </summary>
        public static string GetStringNS(string ns)
        {
            return BuildNSP(ns, STRINGS);
        }
        #endregion
        #endregion

        #region RootControlLoading event handling
        /// <summary>
        /// Raised once per Load with the root control, before its namespace is loaded.
        /// </summary>
        public event EventHandler<ControlEventArgs> RootControlLoading;

        protected virtual void OnRootControlLoading(ControlEventArgs e)
        {
            if (RootControlLoading != null)
                RootControlLoading(this, e);
        }
        #endregion

        #region ControlLoading event handling
        /// <summary>
        /// Handlers of ControlLoading may replace Lrsable to override what LangRes decided for the
        /// control.
        /// </summary>
        public class LoadControlEventArgs : ControlEventArgs
        {
            LRSOption _lrsable;

            public LoadControlEventArgs(Control control, LRSOption lrsable)
                : base(control)
            {
                _lrsable = lrsable;
            }

            public LRSOption Lrsable
            {
                get { return _lrsable; }
                set { _lrsable = value; }
            }
        }

        public event EventHandler<LoadControlEventArgs> ControlLoading;

        protected virtual void OnControlLoading(LoadControlEventArgs e)
        {
            if (ControlLoading != null)
                ControlLoading(this, e);
        }
        #endregion

        #region ControlLoaded event handling
        /// <summary>
        /// Raised after the control's tooltip, Text and reflected properties were applied; it
        /// carries the item used.
        /// </summary>
        public class ControlLoadedEventArgs : ControlEventArgs
        {
            public ControlLoadedEventArgs(Control control, LRSItem item)
              : base(control)
            {
                _item = item;
            }

            LRSItem _item;

            public LRSItem Item
            {
                get { return _item; }
            }
        }


        public event EventHandler<ControlLoadedEventArgs> ControlLoaded;

        protected virtual void OnControlLoaded(ControlLoadedEventArgs e)
        {
            if (ControlLoaded != null)
                ControlLoaded(this, e);
        }
        #endregion

        #region NamespaceLoaded event handling
        /// <summary>
        /// Raised on every LoadNamespaceInternal call, cache hits included, and once per language
        /// in save or test mode.
        /// </summary>
        public class NamespaceLoadedEventArgs : EventArgs
        {
            public NamespaceLoadedEventArgs(LRSNamespaceItem @namespace)
            {
                _namespace = @namespace;
            }

            LRSNamespaceItem _namespace;

            public LRSNamespaceItem Namespace => _namespace;
        }

        public event EventHandler<NamespaceLoadedEventArgs> NamespaceLoaded;

        protected virtual void OnNamespaceLoaded(NamespaceLoadedEventArgs e)
        {
            NamespaceLoaded?.Invoke(this, e);
        }
        #endregion

        #region static member functions

        /// <summary>
        /// Joins the parts with DELIM and drops the trailing one. For example ("MainForm", "btnOk")
        /// gives "MainForm.btnOk", and ("", "Save") gives ".Save".
        /// </summary>
        private static string Build(params string[] what)
        {
            StringBuilder sb = new StringBuilder();
            foreach (string w in what)
            {
                sb.Append(w);
                sb.Append(DELIM);
            }
            sb.Remove(sb.Length - 1, 1); // remove the last DELIM
            return sb.ToString();
        }

        /// <summary>
        /// For example ("GLOBAL", "STRINGS") gives "GLOBAL-STRINGS". Control items use the bare
        /// form namespace, and strings use this suffixed one.
        /// </summary>
        private static string BuildNSP(string parent, string child)
        {
            return parent + "-" + child;
        }

        /// <summary>
        /// Recursive walk of the control tree. Each control's item key is the parent path plus its
        /// Name.
        /// </summary>
        private void LoadControl(LangRes res, Control ctrl, string path, LRSNamespaceItem lni, List<Component> cmps)
        {
            LoadControlEventArgs e = new LoadControlEventArgs(ctrl, res.IsLrsable(ctrl));
            OnControlLoading(e);

            // No skips this control but still visits its children. Yes localizes it and continues
            // into the children. Yes_Break localizes it and stops there. Break skips both the
            // control and its children.
            switch (e.Lrsable)
            {
                case LRSOption.No: { break; }
                case LRSOption.Yes:
                case LRSOption.Yes_Break:
                    LRSItem li = lni.GetItem(path);

                    ProcessExtenderProviders(ctrl, cmps, li, lni.Namespace);

                    // The design-time Text is the fallback. TextBox and ComboBox are left alone
                    // because their Text is content rather than a label.
                    if (ctrl.Text != "")
                        if (!(ctrl is TextBox) && !(ctrl is ComboBox))
                            ctrl.Text = GetStrCoded(li, ctrl.Text, lni.Namespace);

                    LRSReflect.LoadProperties(ctrl, li, _recipes[lni.Namespace], res);

                    OnControlLoaded(new ControlLoadedEventArgs(ctrl, li));

                    if (e.Lrsable == LRSOption.Yes_Break) return;
                    break;
                case LRSOption.Break:
                    return;
            }

            foreach (Control c in ctrl.Controls)
                LoadControl(res, c, Build(path, c.Name), lni, cmps);
        }

        /// <summary>
        /// With a LangRes only LRSOption.Yes qualifies, so Yes_Break actions are skipped. Without
        /// one the action's own LRSable flag decides. Text and tooltip share the id path.Name in
        /// the given namespace, and the tooltip is its "ToolTip" property.
        /// </summary>
        private void LoadAction(LangRes rs, Action act, string path, string Namespace)
        {
            if (rs != null)
            {
                if (rs.IsLrsable(act) != LRSOption.Yes) return;
            }
            else if (!act.LRSable) return;

            string where = Build(path, act.Name);

            // Set again before each lookup so that in DEBUG save mode both the text and the
            // tooltip get captured.
            if (CommonFlags.DEBUG)
                _SaveNextItem = true;
            if (act.Text != "")
                act.Text = GetStrCoded(Namespace, where, act.Text);

            if (CommonFlags.DEBUG)
                _SaveNextItem = true;
            if (act.ToolTipText != "")
                act.ToolTipText = GetStrCoded(Namespace, where, TOOLTIP, act.ToolTipText, Language);
        }

        /// <summary>
        /// Only ToolTip components among the collected ones act on the control.
        /// </summary>
        private void ProcessExtenderProviders(Control c, IEnumerable<Component> cmp, LRSItem li, string ns)
        {
            foreach (Component o in cmp)
            {
                if (o is ToolTip) LoadToolTip(c, o as ToolTip, li, ns);
            }
        }

        /// <summary>
        /// A control without tooltip text is skipped. Otherwise the text is stored as the "ToolTip"
        /// property of the control's item, with the current text as the default.
        /// </summary>
        private void LoadToolTip(Control ctrl, ToolTip tt, LRSItem li, string ns)
        {
            string oldVal = tt.GetToolTip(ctrl);
            if (oldVal != "")
                tt.SetToolTip(ctrl, GetStrCoded(li, TOOLTIP, oldVal, ns));
        }

        /// <summary>
        /// The help file name is looked up under "ControlName.Help", with the current HelpNamespace
        /// as default. The "@" marker is stripped and ".chm" is ensured. A path without "\Helps" is
        /// rebuilt as &lt;assemblyDir&gt;\Helps\&lt;name&gt;&lt;LANG&gt;.chm, for example
        /// "manual.chm" in French becomes "Helps\manualFR.chm". If that file is missing, the EN
        /// variant is used.
        /// </summary>
        private void LoadHelp(HelpProvider hp, string controlname, string ns)
        {
            if (hp == null || string.IsNullOrEmpty(hp.HelpNamespace)) return;

            string helpname = GetStrCoded(ns, Build(controlname, "Help"), hp.HelpNamespace);

            if (helpname == null) return;

            helpname = helpname.Replace(SAVEMODE_PREFIX, "");

            if (!helpname.EndsWith(".chm"))
                helpname += ".chm";

            hp.HelpNamespace = helpname;
            if (!hp.HelpNamespace.Contains("\\Helps")) hp.HelpNamespace = Path.Combine(GetAssemblyDir(), @"Helps\" + helpname.Replace(".chm", LangToSymbol(Language) + ".chm"));
            if (!File.Exists(hp.HelpNamespace))
            {
                hp.HelpNamespace = Path.Combine(GetAssemblyDir(), @"Helps\" + helpname.Replace(".chm", "EN" + ".chm"));
            }
        }

        /// <summary>
        /// Turns each "$N$" into Environment.NewLine, so "Line1$N$Line2" becomes two lines.
        /// </summary>
        private string GetStrCoded(string ns, string id, string property, string emptyval, Language lng)
        {
            string ret = GetStrUncoded(ns, id, property, emptyval, lng);
            ret = ret.Replace("$N$", Environment.NewLine);
            return ret;
        }

        private string GetStrCoded(string ns, string id, string emptyval, Language lng)
        {
            return GetStrCoded(ns, id, null, emptyval, lng);
        }

        private string GetStrCoded(string ns, string id, string emptyval)
        {
            return GetStrCoded(ns, id, null, emptyval, Language);
        }

        private string GetStrCoded(LRSItem li, string emptyval, string ns)
        {
            return GetStrCoded(li, null, emptyval, ns);
        }

        /// <summary>
        /// Unlike the namespace-based overloads, this one applies CheckStr but leaves "$N$"
        /// unreplaced.
        /// </summary>
        private string GetStrCoded(LRSItem li, string property, string emptyval, string ns)
        {
            return CheckStr(GetStrUncoded(li, property, emptyval, ns));
        }


        /// <summary>
        /// In save or test mode every language of the namespace is loaded, so DebugProvider.Save
        /// and _TestModeInfo see all of them; only the requested one is returned. In those modes a
        /// language not in Languages, such as Empty, gives null.
        /// </summary>
        private LRSNamespaceItem LoadNamespace(string ns, Language lng)
        {
            LRSNamespaceItem result=null;

            // at saving we have to write out all files at save...
            if (SAVEMODE || _TestMode)
            {
                foreach (Language l in Languages)
                {
                    if (l == Language.Empty) continue;
                    if (l == lng)
                        result = LoadNamespaceInternal(ns, l);
                    else
                        LoadNamespaceInternal(ns, l);
                }
            }
            // ...otherwise not
            else
                result = LoadNamespaceInternal(ns, lng);
            return result;
        }

        /// <summary>
        /// Caches per language and namespace. On first access it creates the namespace item,
        /// assigns the default recipe if none was registered, and copies in the owning provider's
        /// items by ID. A namespace no provider declared stays empty, so its lookups return
        /// defaults.
        /// </summary>
        private LRSNamespaceItem LoadNamespaceInternal(string ns, Language lng)
        {
            int idxLang = (int)lng;
            if (_items[idxLang] == null)
            {
                _items[idxLang] = new Dictionary<string, LRSNamespaceItem>();
            }
            LRSNamespaceItem list;

            if (!_items[idxLang].TryGetValue(ns, out list))
            {
                list = new LRSNamespaceItem(ns);
                _items[idxLang][ns] = list;
                if (!_recipes.ContainsKey(ns))
                    _recipes[ns] = _defaultRecipe;
                if (_namespaces.ContainsKey(ns))
                {
                    var items = _namespaces[ns].LoadNamespace(ns, lng);
                    foreach (LRSItem i in items)
                    {
                        list[i.ID] = i;
                    }
                }
            }

            OnNamespaceLoaded(new NamespaceLoadedEventArgs(list));

            return list;
        }

        /// <summary>
        /// Each action is loaded with no LangRes and an empty path, so its own LRSable flag decides
        /// and its key is ".ActionName".
        /// </summary>
        public void LoadALP(ActionListProvider alp, string Namespace)
        {
            foreach (Action a in alp.Actions)
            {
                LoadAction(null, a, "", Namespace);
            }
        }

        /// <summary>
        /// `_TestModeInForm` is set for the whole call and reset in finally, even if loading
        /// throws. An empty Namespace is replaced by the CLR namespace of the parent control's
        /// type.
        /// </summary>
        public void Load(LangRes rs)
        {
            _TestModeInForm = true;

            try
            {

                if (rs.Namespace == "")
                {
                    rs.Namespace = rs.Parent.GetType().Namespace;
                }

                OnRootControlLoading(new ControlEventArgs(rs.Parent));

                // Uses the `_language` field rather than Language. In test mode the constructor
                // already put the ini language there and the setter cannot change it.
                LRSNamespaceItem lni = LoadNamespace(rs.Namespace, _language);
                // ControlClass, or else the parent's type name, is the root of every key, for
                // example "MainForm.btnOk".
                string control_name = (String.IsNullOrEmpty(rs.ControlClass)) ? rs.Parent.GetType().Name : rs.ControlClass;

                List<Component> cmps = new List<Component>();

                // Components are handled before the control tree, because the ToolTips collected
                // here are applied during LoadControl. Help providers, context menus, menus and
                // actions are localized directly, keyed by control_name plus their Name.
                foreach (Component lrsable in rs.GetAllComponents())
                {
                    LRSOption ret = rs.IsLrsable(lrsable);

                    if (ret != LRSOption.Yes && ret != LRSOption.Yes_Break) continue;

                    if (lrsable is ToolTip) cmps.Add(lrsable);

                    if (lrsable is HelpProvider) LoadHelp(lrsable as HelpProvider, control_name, rs.Namespace);

                    if (lrsable is ContextMenuStrip)
                    {
                        ContextMenuStrip cms = lrsable as ContextMenuStrip;
                        LRSItem li = lni.GetItem(Build(control_name, cms.Name));
                        LRSReflect.LoadProperties(cms, li, _recipes[lni.Namespace], rs);
                    }

                    if (lrsable is Menu)
                    {
                        Menu m = lrsable as Menu;
                        LRSItem li = lni.GetItem(Build(control_name, m.Name));
                        LRSReflect.LoadProperties(m, li, _recipes[lni.Namespace], rs);
                    }
                    else if (lrsable is Action)
                        LoadAction(rs, lrsable as Action, control_name, rs.Namespace);
                }

                LoadControl(rs, rs.Parent, control_name, lni, cmps);
            }
            finally
            {
                _TestModeInForm = false;
            }
        }
        #endregion


        /// <summary>
        /// Writes only in DEBUG builds, with save mode on, when the first registered provider is a
        /// DebugProvider. It receives the whole per-language cache, which LoadNamespace filled for
        /// all languages in save mode.
        /// </summary>
        public void Save()
        {
            if (CommonFlags.DEBUG)
                if (_SAVE_MODE)
                    if (_providers[0] is DebugProvider)
                        (_providers[0] as DebugProvider).Save(_items);
        }

    }
}
