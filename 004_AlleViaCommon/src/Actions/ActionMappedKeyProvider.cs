/*
 * Keeps a process-wide table from string action ids to keyboard shortcuts, created empty by the
 * static constructor and shared by every caller. SetKey and LoadShortCuts add or overwrite
 * entries, so a later load wins for a repeated id. GetKey answers Keys.None for an id never set,
 * and Clear empties the table.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace AlleVia.Common.Actions
{
    public static class ActionMappedKeyProvider
    {
        private static Dictionary<String, Keys> _keys;

        #region public Interface
        static ActionMappedKeyProvider()
        {
            _keys=new Dictionary<String,Keys>();
        }
        public static Keys GetKey(String id)
        {
            Keys k; if (!_keys.TryGetValue(id, out k)) k = Keys.None; 
            return k;
        }
        public static void SetKey(String id, Keys k)
        {
            _keys[id] = k;
        }
        #endregion
        public static void LoadShortCuts(Dictionary<String,Keys> d)
        {
            foreach (KeyValuePair<String,Keys> kvp in d)
                _keys[kvp.Key] = kvp.Value;
        }
        public static void Clear()
        {
            _keys.Clear();
        }
    }
}
