namespace AlleVia.Common.Persistence.Reflection
{
  /// <summary>
  /// trida dokumentujici namespace
  /// </summary>
  class NamespaceDoc
  {
  }
}
