/*
 * Lets a type supply its own byte-array serialization and the matching deserialization.
 */
namespace AlleVia.Common.Persistence
{
    public interface IOwnSerialize
    {
        void BinDeser(byte[] data);
        byte[] BinSer();
    }
}
