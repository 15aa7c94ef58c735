/*
 * Contract for forcing garbage collection, with a separate method for all generations.
 */
namespace EvnoNor
{
    public interface Refuse
    {
       void Collect();
       void CollectAllGenerations();
    }
}
