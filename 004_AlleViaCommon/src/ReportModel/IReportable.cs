using System;
using System.Collections.Generic;

namespace AlleVia.Common.ReportModel
{
  /// <summary>
  /// Describes an read only interface for DataModels. This Interface is realized by an structure
  /// that represents an real value structure.
  /// Specified Types are T = data type for Iteration
  /// </summary>
  [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
  public interface IReportable<T>
  {
    IEnumerable<T> Iterator { get; }
    int Count { get; }

    event EventHandler DataChanged;
    void OnDataChange();
  }

  /// <summary>
  /// Describes an incremental interface for DataModels. This Interface is realized by an structure
  /// that represents an real value structure.
  /// Specified Types are 
  /// T = data type for Iteration
  /// </summary>
  [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
  public interface IReportableInc<T> : IReportable<T>
  {
    void Add(T item);
    event EventHandler<DataEventArgs<T>> ItemAdded;
  }

  /// <summary>
  /// Describes an sortable(alterable) interface for DataModels. This Interface is realized by an structure
  /// that represents an real value structure.
  /// Specified Types are 
  /// T = data type for Iteration
  /// </summary>
  [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
  public interface IReordableReportable<T> : IReportable<T>
  {
    void MoveTo(int index, T what);
  }

  /// <summary>
  /// Describes an updateable(alterable) interface for DataModels. This Interface is realized by an structure
  /// that represents an real value structure.
  /// Specified Types are 
  /// T = data type for Iteration
  /// </summary>
  [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
  public interface IUpdatableReportable<T> : IReportable<T>
    where T : class
  {
    void Delete(T what);
    T AddEmtpyItem();
  }
}
