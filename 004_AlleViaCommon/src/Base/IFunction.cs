/*
 * Wraps a parameterless operation that yields a typed result from Execute.
 */
namespace AlleVia.Common.Base
{
    public interface IFunction<TResult>
    {
        TResult Execute();
    }
}
