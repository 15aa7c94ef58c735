using System;



namespace AlleVia.Common
{
    #region Language
    /// <summary>
    /// These languages are supported.
    /// </summary>
    [CLSCompliant(true)]
    public enum Language
    {
        Empty,
        German,
        English,
        French,
        Italian,
        Spanish,
        Russian,
        Japanese,
        Korean,
        Chinese_traditional,
        Chinese_simplified,
        Hungarian,
        Polish,
        Czech,
        Portuguese
    }
    #endregion 

    #region Allevia.Common.CancelableEventArgs
    /// <summary>
    /// Represents a method that will handle a cancelable event.
    /// </summary>
    public delegate void CancelableEventHandler(object sender, CancelableEventArgs e);

    /// <summary>
    /// Represents the method that will handle an event with 
    /// cancelable event data.
    /// </summary>
    public delegate void CancelableDataEventHandler<T>(object sender, CancelableDataEventArgs<T> e);

    #endregion

    #region Allevia.Common.CancelInfoEventArgs
    /// <summary>
    /// Represents the method that will handle an event with cancelable
    /// event data.
    /// </summary>
    public delegate void CancelInfoEventHandler(object sender, CancelableEventArgs e);
    #endregion

    #region PlatformType
    public enum PlatformType
    {
        Platform32 = 4,
        Platform64 = 8
    }
    #endregion

    #region Allevia.Framework.TraceEventType
    public enum TraceEventType
    {
        Critical = 1,
        Error = 2,
        Warning = 4,
        Information = 8,
        Verbose = 16
    }
    #endregion
}
