namespace AlleVia.Common.Persistence
{
    /// <summary>
    /// Specifies the data format for file persistence
    /// </summary>
    public enum SerializeFormat
    {
        /// <summary>
        /// Xml format, compatible with other applications
        /// </summary>
        Xml,
        /// <summary>
        /// fastest method, c# or c++ binary format,
        /// files are not viewable/editable with text editors
        /// </summary>
        Binary,
        /// <summary>
        /// .Net SOAP XML format(viewable/editable),
        /// for .Net-to-.Net application communication
        /// </summary>
        DotNetSoap,
        /// <summary>
        /// .Net XML format(viewable/editable)
        /// </summary>
        DotNetXml,
        /// <summary>
        /// somewhat slower method, but generates the smaller file.
        /// c# or c++ binary format,
        /// files are not viewable/editable with text editors
        /// </summary>
        DotNetBinary
    }
}
