/*
 * UDP datagram server run as a Windows service. OnStart binds the socket and posts one
 * asynchronous receive. Each completed receive posts the next one before passing its buffer to
 * PacketReceived, and AsyncBeginSend and AsyncEndSend send a reply and pass it to PacketSent.
 * Buffers come from a shared pool and return to it. A reader-writer lock and the rwOperationCount
 * counter let OnStop close the socket while no begin or end step is running, then wait for every
 * outstanding callback to finish.
 */
namespace LANTATRA.Radius
{
    using System;
    using System.ServiceProcess;

    using System.Threading;
	using System.Net;
	using System.Net.Sockets;
    using System.Diagnostics;
    using LANTATRA.Utils;

	/// <summary>
	/// Summary description for UDPServerService.
	/// </summary>
	public abstract class UDPServerService : ServiceBase
	{
		private int udpPort;
		private Socket udpSocket;
		private ObjectPool packetBufferPool;

		/// <summary>
		/// Number of begin calls whose end callback has not yet run. It is raised at each
		/// BeginReceiveFrom or BeginSendTo and lowered when the matching end step finishes or the
		/// begin call fails.
		/// </summary>
		private int rwOperationCount;
        private ReaderWriterLock rwLock = new ReaderWriterLock();
        /// <summary>
        /// True until OnStart binds the socket and again after OnStop; every callback reads it
        /// under the reader lock.
        /// </summary>
        private bool shutdownFlag = true;

		public UDPServerService(int port, int bufferCount, string serviceName)
		{
            LogManagement.AddToLog("UDPServerService: about to create the packetBufferPool.");
			ServiceName = serviceName;
			udpPort = port;
			packetBufferPool = new ObjectPool(new PacketBufferFactory());
			// Pre-fills the pool with bufferCount buffers, so a count of 100 gives 100 ready
			// buffers before any receive.
			for(int i = 0; i < bufferCount; i++)
			{
				packetBufferPool.AddToPool(new UDPPacketBuffer());
			}
		}

		protected override void OnStart(string[] args)
		{
            LogManagement.AddToLog("UDPServerService OnStart: about to open socket. shutdownFlag =" + shutdownFlag);
			// Called when service is started
			if(shutdownFlag == true)
			{
				try
				{
                    IPEndPoint serverEP = new IPEndPoint(IPAddress.Any, udpPort);

					udpSocket = new Socket(
						AddressFamily.InterNetwork, 
						SocketType.Dgram, 
						ProtocolType.Udp);
                    // Zero means no timeout for synchronous calls.
                    udpSocket.SendTimeout = 0;
                    udpSocket.ReceiveTimeout = 0;
                    udpSocket.Bind(serverEP);
                    shutdownFlag = false;
					AsyncBeginReceive();
				}
				catch(SocketException sockex)
				{
                    LogManagement.AddToLog("UDPServerService OnStart Socket error: " + sockex.Message);
                    EventLog.WriteEntry("CAT Radius", "UDPServerService OnStart Socket error: " + sockex.Message, EventLogEntryType.Error);
                    // Both kinds of failure are rethrown as the same exception, so a failed bind
                    // stops the service from starting.
                    throw new Exception("CAT Radius Auth Server can not establish a bind connection with the port.");
                }
				catch(Exception ex)
				{
                    LogManagement.AddToLog("UDPServerService OnStart error: " + ex.Message);
                    EventLog.WriteEntry("CAT Radius", "UDPServerService OnStart error: " + ex.Message, EventLogEntryType.Error);
                    throw new Exception("CAT Radius Auth Server can not establish a bind connection with the port.");
                }
			}
		}

		protected override void OnStop()
		{
            if (shutdownFlag == false)
            {
                // Called when service is stopped
                // Close the socket with acquiring the writer lock, so there are
                // no other operations in action.
                LogManagement.AddToLog("UDPServerService OnStop: about to close socket. shutdownFlag =" + shutdownFlag);
                // The writer lock waits until no thread holds the reader lock, so no begin or end
                // step is part-way through when the socket closes.
                rwLock.AcquireWriterLock(Timeout.Infinite);
                shutdownFlag = true;
                udpSocket.Close();
                rwLock.ReleaseWriterLock();
                // Closing the socket completes any pending operations. Their callbacks see
                // shutdownFlag set, lower the counter and return, and this loop waits for that.
                while(rwOperationCount > 0)
                    Thread.Sleep(1);
            }
        }

		protected abstract void PacketReceived(UDPPacketBuffer buffer);
		protected abstract void PacketSent(UDPPacketBuffer buffer, int bytesSent);
		

        public bool IsRunning
        {
            get
            {
                return shutdownFlag == false;
            }
        }


		public UDPPacketBuffer AllocatePacketBuffer()
		{
			// The cast is needed because the pool hands out PoolableObject.
			return (UDPPacketBuffer) packetBufferPool.GetObject();
		}

		public void ReleasePacketBuffer(UDPPacketBuffer buf)
		{
			// The buffer is cleared so stale bytes, length and endpoint never reach its next user.
			buf.Clear();
			packetBufferPool.AddToPool(buf);
		}

		private void AsyncBeginReceive()
		{
            LogManagement.AddToLog("UDPServerService AsyncBeginReceive.");
            rwLock.AcquireReaderLock(Timeout.Infinite);
            // After shutdown no new receive is posted.
            if(shutdownFlag == false)
            {
				// Counted before the call, so OnStop cannot see zero while this receive is
				// pending.
				Interlocked.Increment(ref rwOperationCount);
				UDPPacketBuffer buf = AllocatePacketBuffer();
				try
				{
					udpSocket.BeginReceiveFrom(buf.Data, 0, 
						UDPPacketBuffer.BUFFER_SIZE, SocketFlags.None, 
						ref buf.RemoteEndPoint, new 
						AsyncCallback(AsyncEndReceive), buf);
                }
				catch(SocketException se)
				{
                    EventLog.WriteEntry(ServiceName, 
                        "A SocketException occurred in UDPServer.AsyncBeginReceive():\n\n" + se.Message, EventLogEntryType.Error);
                    LogManagement.AddToLog("A SocketException occurred in UDPServer.AsyncBeginReceive():\n\n" + se.Message, false, "SYS");
                    // release the acquired buffers
                    Interlocked.Decrement(ref rwOperationCount);
				    // A failed begin call undoes the count and returns its buffer, and no further
				    // receive is posted.
				    ReleasePacketBuffer(buf);
				}
            }
			rwLock.ReleaseReaderLock();
		}

		private void AsyncEndReceive(IAsyncResult iar)
		{
            LogManagement.AddToLog("UDPServerService AsyncEndReceive.");
            // The lock is taken before AsyncBeginReceive, which takes the reader lock again on
            // this thread; ReaderWriterLock lets the same thread hold it recursively.
            rwLock.AcquireReaderLock(Timeout.Infinite);
            if (shutdownFlag == false)
            {
				// The next receive is posted before this datagram is handled, so the socket keeps
				// listening while PacketReceived works.
				AsyncBeginReceive();
                UDPPacketBuffer buf = (UDPPacketBuffer)iar.AsyncState;
                try
                {
                    buf.DataLength = udpSocket.EndReceiveFrom(iar, ref buf.RemoteEndPoint);
                    Interlocked.Decrement(ref rwOperationCount);
                    // The lock is released before PacketReceived, so the handler runs outside it
                    // and cannot delay OnStop.
                    rwLock.ReleaseReaderLock();
                    PacketReceived(buf);
                }
                catch (SocketException se)
                {
                    EventLog.WriteEntry(ServiceName, 
                        "A SocketException occurred in UDPServer.AsyncEndReceive():\n\n" + se.Message, EventLogEntryType.Error);
                    LogManagement.AddToLog("A SocketException occurred in UDPServer.AsyncEndReceive():\n\n" + se.Message, false, "SYS");
                            // release the acquired buffers
                    Interlocked.Decrement(ref rwOperationCount);
                    rwLock.ReleaseReaderLock();
				    ReleasePacketBuffer(buf);
				}
			}
			else
			{
                // On shutdown the pending receive is only counted off; its buffer is not passed
                // on.
                Interlocked.Decrement(ref rwOperationCount);
                rwLock.ReleaseReaderLock();
			}
		}

		public void AsyncBeginSend(UDPPacketBuffer buf)
		{
            LogManagement.AddToLog("About to send response.", true, "");
            rwLock.AcquireReaderLock(Timeout.Infinite);
            if(shutdownFlag == false)
            {
				try
				{
					// The increment sits inside the try, and the catch undoes it if BeginSendTo
					// throws.
					Interlocked.Increment(ref rwOperationCount);
					udpSocket.BeginSendTo(
						buf.Data, 0, buf.DataLength, 
						SocketFlags.None, buf.RemoteEndPoint, 
						new AsyncCallback(AsyncEndSend), buf);
                }
				catch(SocketException se)
				{
                    EventLog.WriteEntry(ServiceName, 
                        "A SocketException occurred in UDPServer.AsyncBeginSend():\n\n" + se.Message, EventLogEntryType.Error);
                    LogManagement.AddToLog("A SocketException occurred in UDPServer.AsyncBeginSend():\n\n" + se.Message, false, "SYS");
                    Interlocked.Decrement(ref rwOperationCount);
                    ReleasePacketBuffer(buf);
				}
            }
            rwLock.ReleaseReaderLock();
            LogManagement.AddToLog("Response sent.", true, "");

        }

		private void AsyncEndSend(IAsyncResult iar)
		{
            rwLock.AcquireReaderLock(Timeout.Infinite);
            if (shutdownFlag == false)
			{
				UDPPacketBuffer buf = (UDPPacketBuffer)iar.AsyncState;
				try
				{
					int bytesSent = udpSocket.EndSendTo(iar);
					// The derived class's PacketSent is responsible for releasing the buffer.
					PacketSent(buf, bytesSent);
                }
				catch(SocketException se)
				{
                    EventLog.WriteEntry(ServiceName, 
                        "A SocketException occurred in UDPServer.AsyncEndSend():\n\n" + se.Message, EventLogEntryType.Error);
                    LogManagement.AddToLog("A SocketException occurred in UDPServer.AsyncEndSend():\n\n" + se.Message, false, "SYS");
				}
			}
            // Lowered whether the send succeeded or failed, and also during shutdown, so the wait
            // in OnStop can end.
            Interlocked.Decrement(ref rwOperationCount);
            rwLock.ReleaseReaderLock();
        }
	}
}
