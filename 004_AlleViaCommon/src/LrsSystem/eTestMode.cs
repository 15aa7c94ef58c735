namespace AlleVia.Common.LrsSystem
{
    /// <summary>
    /// create different stings to determine the longest one (for GUIs)
    /// </summary>
    enum eTestMode
    {
        /// <summary>
        /// use original strings only
        /// </summary>
        Normal,
        /// <summary>
        /// use . instead of any char
        /// </summary>
        Dot,
        /// <summary>
        /// use * instead of any char
        /// </summary>
        Star,
        /// <summary>
        /// use longest original string
        /// </summary>
        Longest
    }
}
