/*
 * Pooled receive and send buffer holding a fixed-size byte array, the count of bytes in use and
 * the remote endpoint.
 */
namespace LANTATRA.Radius
{
    using System;

	/// <summary>
	/// Summary description for UDPPacketBuffer.
	/// </summary>
	public class UDPPacketBuffer : PoolableObject
	{
		public const int BUFFER_SIZE = 4224;
		
		public byte[] Data;
		public int DataLength;
		public System.Net.EndPoint RemoteEndPoint;

		public UDPPacketBuffer()
		{
			Data = new byte[BUFFER_SIZE];
			// Any:0 is the placeholder endpoint that ReceiveFrom overwrites with the sender's
			// address.
			RemoteEndPoint = new System.Net.IPEndPoint(System.Net.IPAddress.Any, 0);
		}

		public void Clear()
		{
			Array.Clear(Data, 0, BUFFER_SIZE);
			DataLength = 0;
			RemoteEndPoint = new System.Net.IPEndPoint(System.Net.IPAddress.Any, 0);
		}
	}
}
