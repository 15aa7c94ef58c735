using System;

namespace AlleVia.Common
{
    /// <summary>
    /// One lazily created instance of T per process; T may keep its constructor private or
    /// protected.
    /// </summary>
    public abstract class Singleton<T> where T : class
    {
        private static readonly Lazy<T> _instance = new Lazy<T>(() => (T)Activator.CreateInstance(typeof(T), true));

        public static T Instance => _instance.Value;
    }
}
