namespace LANTATRA.Radius
{
    /// <summary>
    /// Base factory for objects kept in an object pool.
    /// </summary>
    public abstract class PoolableObjectFactory
    {
        /// <summary>
        /// Called by the pool to make a new object, so each concrete factory decides which pooled
        /// type it hands back.
        /// </summary>
        public abstract PoolableObject CreatePoolableObject();
    }

    /// <summary>
    /// Creates UDP packet buffers for the packet buffer pool.
    /// </summary>
    public class PacketBufferFactory : PoolableObjectFactory
    {
        public override PoolableObject CreatePoolableObject()
        {
            // Callers cast the pooled object back to UDPPacketBuffer, so this factory must return
            // that type.
            return new UDPPacketBuffer();
        }
    }
}
