/*
 * Base RADIUS server built on the UDP service. At construction it loads a data access object by
 * assembly name. On start it fills RadiusClients, a map from client IP text to shared secret,
 * before the socket opens. Each received datagram is moved to a thread-pool worker and rejected if
 * its sender is not in the map. Otherwise it is parsed and then dropped, answered with
 * Access-Reject, or handed to the derived class through ProcessRadiusPacketBuffer.
 */
namespace LANTATRA.Radius
{
    using System;
    using System.Collections.Generic;
    using System.Text;

    using System.Net;
	using System.Threading;
	using System.ServiceProcess;
    using System.Diagnostics;
    using LANTATRA.Radius.Common;
    using LANTATRA.Utils;

	/// <summary>
	/// Summary description for RadiusServer.
	/// </summary>
	public abstract class RadiusServer : UDPServerService
	{
		/// <summary>
		/// Keyed by the client's IP address in the form IPAddress.ToString gives; the value is the
		/// shared secret text.
		/// </summary>
		protected Dictionary<string, string> RadiusClients;
        protected IRadiusDataAccess RadiusDataAccess;

        public RadiusServer(int port, int bufferCount, string serviceName, string dataAccessAssemblyName)
            : base(port, bufferCount, serviceName)
        {
            try
            {
                // The type name is the assembly name plus ".RadiusDataAccess", e.g.
                // LANTATRA.DataAccess.Sql.RadiusDataAccess. A failure is logged and not rethrown,
                // so construction still completes.
                RadiusDataAccess = (IRadiusDataAccess)CreateObjectFromAssembly(dataAccessAssemblyName, "RadiusDataAccess");
            }
            catch (Exception e)
            {
                EventLog.WriteEntry("CAT Radius", "An Exception occurred in CAT.Radius.RadiusServer():\n\n" + e.Message, EventLogEntryType.Error);
                LogManagement.AddToLog("An Exception occurred in CAT.Radius.RadiusServer():\n\n" + e.Message);
            }
			RadiusClients = new Dictionary<string, string>();
		}

        /// <summary>
        /// Activator.CreateInstance with string names loads the assembly and calls the type's
        /// public parameterless constructor; it returns a handle that Unwrap turns into the object.
        /// </summary>
        private object CreateObjectFromAssembly(string assemblyName, string className)
        {
            System.Runtime.Remoting.ObjectHandle obj = Activator.CreateInstance(
                assemblyName,
                assemblyName + "." + className);
            return obj.Unwrap();
        }

		protected override void OnStart(string[] args)
		{
            // Called when service is started

			// Load the list of RADIUS clients for fast lookup
			RadiusClients.Clear();
            // The map is filled before base.OnStart opens the socket, so no packet is looked up
            // against an unfilled map. A false result is only a warning, and the service still
            // starts.
            if (RadiusDataAccess.GetRadiusClients(ref RadiusClients) == false)
            {
                EventLog.WriteEntry(ServiceName, "Could not load RADIUS clients from IRadiusDataAccess. Check that there are clients.", EventLogEntryType.Warning);
                LogManagement.AddToLog("Could not load RADIUS clients from IRadiusDataAccess. Check that there are clients.");
            }
            else
            {
                LogManagement.AddToLog("RadiusServer: successful read of  Radius Clients");
            }
			
			// Call the base OnStart() function
			base.OnStart(args);
		}

		/// <summary>
		/// Returns the secret as ASCII bytes, or an empty array for an address not in
		/// RadiusClients; the endpoint must be an IPEndPoint or the cast throws.
		/// </summary>
		protected byte[] GetSharedSecret(EndPoint endpoint)
		{
			IPEndPoint endpoint4 = (IPEndPoint)endpoint;
			string ipAddress = endpoint4.Address.ToString();
			if(RadiusClients.ContainsKey(ipAddress))
			{
				return Encoding.ASCII.GetBytes(RadiusClients[ipAddress]);
			}
			else
			{
				return new byte[0];
			}
		}

		protected override void PacketReceived(UDPPacketBuffer buffer)
		{
			// Handing the buffer to the thread pool keeps parsing and authentication off the
			// socket callback.
			ThreadPool.QueueUserWorkItem(new WaitCallback(ProcessPacketBuffer), buffer);
		}

		private void ProcessPacketBuffer(object context)
		{
			UDPPacketBuffer buf = (UDPPacketBuffer)context;
			RadiusPacketBuffer rad_buf = new RadiusPacketBuffer();
			// The new buffer takes over the received array by reference, so the packet bytes are
			// not copied.
			rad_buf.Data = buf.Data;
			rad_buf.DataLength = buf.DataLength;
			rad_buf.RemoteEndPoint = buf.RemoteEndPoint;
			if(RadiusClients.ContainsKey(((IPEndPoint)rad_buf.RemoteEndPoint).Address.ToString()) == false)
			{
				// Invalid remote client
				EventLog.WriteEntry(ServiceName, 
                    "Unknown RADIUS client. (" + ((IPEndPoint)rad_buf.RemoteEndPoint).Address.ToString() + ")",
									EventLogEntryType.Warning);
                LogManagement.AddToLog("Unknown RADIUS client. (" + ((IPEndPoint)rad_buf.RemoteEndPoint).Address.ToString() + ")", false, "SYS");
                // Unknown senders get no reply; the buffer is cleared and returned to the pool.
                ReleasePacketBuffer(rad_buf);
				return;
			}

			// Parse the packet
			switch(rad_buf.Parse())
			{
					
					// On parse errors, we have to determine how to respond
				case RadiusPacketBuffer.ParseError.InvalidPacketLength:
					// Throw away the packet
					EventLog.WriteEntry(ServiceName, 
						"An invalid packet length was detected.", EventLogEntryType.Warning);
                    LogManagement.AddToLog("An invalid packet length was detected.", false, "SYS");
                    ReleasePacketBuffer(rad_buf);
					return;
					
				case RadiusPacketBuffer.ParseError.InvalidCodeField:
					// Throw away the packet
					EventLog.WriteEntry(ServiceName, 
						"An invalid code field was detected.", EventLogEntryType.Warning);
                    LogManagement.AddToLog("An invalid code field was detected.", false, "SYS");
                    ReleasePacketBuffer(rad_buf);
					return;
					
				case RadiusPacketBuffer.ParseError.InvalidLengthField:
					// Throw away the packet
					EventLog.WriteEntry(ServiceName, 
						"An invalid length field was detected.", EventLogEntryType.Warning);
                    LogManagement.AddToLog("An invalid length field was detected.", false, "SYS");
                    ReleasePacketBuffer(rad_buf);
					return;
					
				case RadiusPacketBuffer.ParseError.InvalidAttributeLengthField:
					// Send an Access-Reject packet
					EventLog.WriteEntry(ServiceName, 
						"An invalid attribute length field was detected.", EventLogEntryType.Warning);
                    LogManagement.AddToLog("An invalid attribute length field was detected.", false, "SYS");

					// The request attributes are dropped and the same buffer is reused as the
					// reply. It keeps the remote endpoint, so the reject goes back to the sender.
					rad_buf.Attributes.Clear();
                    rad_buf.CodeType = RadiusCodeType.AccessReject;
					rad_buf.Attributes.Add(
                        new RadiusAttribute(RadiusAttributeType.ReplyMessage, "An invalid attribute length field was detected."));
					// Serialization needs the client's shared secret, which is looked up again
					// from the sender's address.
					byte[] sharedKey = GetSharedSecret(rad_buf.RemoteEndPoint);
					rad_buf.Serialize(ref sharedKey);
					// The buffer goes back to the pool later, in PacketSent, once the send
					// completes.
					AsyncBeginSend(rad_buf);
					return;
			}

			// Abstract-call the derivered function to process the packet
			ProcessRadiusPacketBuffer(rad_buf);
		}
		/// <summary>
		/// A short send is only logged; the buffer is released in every case.
		/// </summary>
		protected override void PacketSent(UDPPacketBuffer buffer, int bytesSent)
		{
			if(bytesSent != buffer.DataLength)
			{
				EventLog.WriteEntry(ServiceName, 
					"Packet was not completely sent.", EventLogEntryType.Warning);
                LogManagement.AddToLog("Packet was not completely sent.", false, "SYS");
            }
			ReleasePacketBuffer(buffer);
		}

		/// <summary>
		/// Receives every packet that parsed without error, and owns its buffer from then on.
		/// </summary>
		protected abstract void ProcessRadiusPacketBuffer(RadiusPacketBuffer buffer);
	}
}
