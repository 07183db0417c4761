using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Common.Types;
using Common.Exceptions;

namespace Common.Network
{
	// Send Parameters
	public class SendParams
	{
		public CallbackProc	m_CallbackProc;
		public Subscriber m_Subscriber;
		// Send specific
		public byte[] m_Buffer;
		public int m_InOffset;
		public int m_InDataSize;
		public int m_SentDataSize = 0;
		public object m_Object = null;
		public Exception m_Exception = null;
	}

	// Receive Parameters
	public class ReceiveParams
	{
		public CallbackProc	m_CallbackProc;
		public Subscriber m_Subscriber;
		// Receive specific
		public byte[] m_Buffer;
		public int m_InOffset;
		public int m_InDataSize;
		public int m_ReceivedDataSize = 0;
		public object m_Object = null;
		public Exception m_Exception = null;
	}
	/// <summary>
	/// A network framework
	/// </summary>
	public class NetworkLibrary
	{
		public static void AsyncSendData(SendParams aSendParams)
		{
			// Asynchronously send the data to remote process
			aSendParams.m_Subscriber.Socket.BeginSend
				(aSendParams.m_Buffer, aSendParams.m_InOffset, aSendParams.m_InDataSize, SocketFlags.None, CallbackSend, aSendParams);
		}

		public static void AsyncReceiveData(ReceiveParams aReceiveParams)
		{
			// Asynchronously receive the data from remote process
			aReceiveParams.m_Subscriber.Socket.BeginReceive
				(aReceiveParams.m_Buffer, aReceiveParams.m_InOffset, aReceiveParams.m_InDataSize, SocketFlags.None, CallbackReceive, aReceiveParams);
		}
		
		internal static void CallbackSend(IAsyncResult ar)
		{
			SendParams sendParams = (SendParams)ar.AsyncState;
			int iLength = 0;

			try
			{
				iLength = sendParams.m_Subscriber.Socket.EndSend(ar);
			}
			catch (Exception ex)
			{
				sendParams.m_Exception = ex;
			}
            
			sendParams.m_SentDataSize += iLength;

			// And call the callback
            sendParams.m_CallbackProc(sendParams);
		}

		internal static void CallbackReceive(IAsyncResult ar)
		{
            ReceiveParams receiveParams = (ReceiveParams)ar.AsyncState;
			int iLength = 0;

			try
			{
                iLength = receiveParams.m_Subscriber.Socket.EndReceive(ar);
			}
			catch (Exception ex)
			{
                receiveParams.m_Exception = ex;
			}

            receiveParams.m_ReceivedDataSize += iLength;

            // And call the callback
            receiveParams.m_CallbackProc(receiveParams);
		}
	}

    public class AcceptParams
    {
        public Socket m_SocketToExchange;
        public object m_UserObject;

        public AcceptParams(Socket aSocketToExchange, object UserObject)
        {
            m_SocketToExchange = aSocketToExchange;
            m_UserObject = UserObject;
        }
    }

    public class AcceptState
    {
        public EventWaitHandle m_EventAcceptEnd;
        public Socket m_AcceptSocket;
        public Socket m_ConnectSocket;

        public AcceptState(Socket aAcceptSocket, EventWaitHandle aEventAcceptEnd)
        {
            m_AcceptSocket = aAcceptSocket;
            m_EventAcceptEnd = aEventAcceptEnd;
            m_ConnectSocket = null;
        }
    }

    /// <summary>
    /// This implements a service accept connection that can be used to accept TCP connections
    /// </summary>
    public class ServiceAccept : IDisposable
    {
        /// <summary>
        /// A method to release resources used in the service accept socket and events
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
        }

        /// <summary>
        /// The socket that accepts connections
        /// </summary>
        private Socket m_AcceptSocket = null;
	/// <summary>
        /// The thread that runs this service
        /// </summary>
        private Thread m_Thread = null;
	/// <summary>
        /// An event that shuts down the accept service
        /// </summary>
        private AutoResetEvent m_EventServiceShutdown = null;
	/// <summary>
        /// An event that is set when an accept request has been accepted
        /// </summary>
        private AutoResetEvent m_EventAcceptEnd = null;
	/// <summary>
	/// A user specified callback that is call on accept event
	/// </summary>
        private CallbackProc m_AcceptCallback = null;
        /// <summary>
        /// A user object passed as reference that is fed to the callback method
        /// </summary>
        private object m_UserObject = null;
        /// <summary>
        /// The maximum backlog of connections
        /// </summary>
        private int m_MaxQueuedConnections;
        /// <summary>
        /// The IP to listen for connections for
        /// </summary>
        private IPEndPoint m_IPEndPoint = null;

	/// <summary>
	/// MaxQueuedConections accessor allowing to override the default setting
	/// </summary>
        public int MaxQueuedConnections
	{
		get
		{
			return m_MaxQueuedConnections;
		}
		set
		{
			m_MaxQueuedConnections = value;
		}
	}
	/// <summary>
	/// IPEndPoint accessor
	/// </summary>
        public IPEndPoint IPEndPoint
	{
		get
		{
			return m_IPEndPoint;
		}
		set
		{
			m_IPEndPoint = value;
		}
	}

        /// <summary>
        /// An accessor to the user object defined when the Start method is called
        /// </summary>
        public object UserObject
        {
            get
            {
                return m_UserObject;
            }
        }

        /// <summary>
        /// Checks to see if the accept service is running
        /// </summary>
        public bool IsStarted
        {
            get
            {
                if (m_Thread == null)
                {
                    return false;
                }

                return true;
            }
        }

        /// <summary>
        /// Retrieve the accept event
        /// </summary>
        internal EventWaitHandle EventAcceptEnd
        {
            get
            {
                return m_EventAcceptEnd;
            }
        }

        /// <summary>
        /// Retrieve the close event
        /// </summary>
        internal EventWaitHandle EventServiceShutdown
        {
            get
            {
                return m_EventServiceShutdown;
            }
        }

        /// <summary>
        /// Retrieves the accept socket
        /// </summary>
        internal Socket AcceptSocket
        {
            get
            {
                return m_AcceptSocket;
            }
        }

        /// <summary>
        /// Retrieve the accep callback
        /// </summary>
        internal CallbackProc AcceptCallback
        {
            get
            {
                return m_AcceptCallback;
            }
        }

        /// <summary>
        /// The meat of this class Dispose method
        /// </summary>
        /// <param name="bDisposeManagedObjects">Whether to dispose managed objects</param>
        public void Dispose(bool bDisposeManagedObjects)
        {
            // Release the accept socket
            if (m_AcceptSocket != null)
            {
                m_AcceptSocket.Close();
                m_AcceptSocket = null;
            }

            // Release the events
            if (m_EventAcceptEnd != null)
            {
                m_EventAcceptEnd.Close();
                m_EventAcceptEnd = null;
            }

            if (m_EventServiceShutdown != null)
            {
                m_EventServiceShutdown.Close();
                m_EventServiceShutdown = null;
            }

            // Release the thread if there is one
            if (m_Thread != null)
            {
                if (m_Thread.IsAlive == true)
                {
                    m_Thread.Interrupt();
                }

                m_Thread = null;
            }
        }

        /// <summary>
        /// This method will start the thread and accept connections based on the 
        /// member data defined within this class
        /// </summary>
        /// <param name="aAcceptCallback">The callback method that will be invoked</param>
        /// on a successfull accept request
        /// <param name="aUserObject">The user object that will be included as parameter
        /// with the accept connection</param>
        public void Start(CallbackProc aAcceptCallback, object aUserObject)
        {
            // Check to see if we already have a thread created
            if (m_Thread != null)
            {
                throw new CustomException("ServiceAccept.Start : thread is already started.", null);
            }

            // Check to see if we already have an accept socket created
            if (m_AcceptSocket != null)
            {
                // We already have an accept socket created
                throw new CustomException("ServiceAccept.Start: socket is already initialized.", null);
            }

            if (m_EventAcceptEnd != null)
            {
                throw new CustomException("ServiceAccept.Start: accept event is already created.", null);
            }

            if (m_EventServiceShutdown != null)
            {
                throw new CustomException("ServiceAccept.Start: shutdown event is already created.", null);
            }

            // Create the accept and close event handle
            // Use the auto reset event to automatically reset them 
            // After they are signalized
            m_EventAcceptEnd = (AutoResetEvent)WindowsObjects.GetEvent(false, EventResetMode.AutoReset);
            m_EventServiceShutdown = (AutoResetEvent)WindowsObjects.GetEvent(false, EventResetMode.AutoReset);

            // Create the socket that will accept connections
            m_AcceptSocket = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);

            // Attach the accept socket to the address
            m_AcceptSocket.Bind(IPEndPoint);

            // Listen on the accept socket for connection requests
            m_AcceptSocket.Listen(MaxQueuedConnections);

            // Store our callback
            m_AcceptCallback = aAcceptCallback;
            // Store our reference pointer
            m_UserObject = aUserObject;

            // Create the thread then start it
            m_Thread = new Thread(ThreadAcceptProc);
            m_Thread.Start(this);
        }

        /// <summary>
        /// Stops a service accept connection
        /// It waits for the thread to finish and release its resources
        /// </summary>
        public void Stop()
        {
            if (m_Thread != null)
            {
                // Send the event to shut down
                m_EventServiceShutdown.Set();

                // Join the thread, waiting for it to finish accepting
                m_Thread.Join();
                m_Thread = null;
            }

            Dispose(true);
        }

        /// <summary>
        /// The method that will run
        /// </summary>
        /// <param name="obj">The service accept instance</param>
	public static void ThreadAcceptProc(object obj)
	{
		ServiceAccept service = (ServiceAccept)obj;

        WaitHandle[] waits = {service.EventServiceShutdown, service.EventAcceptEnd};
		bool bRunService = true;

        // This is created only once, since we will still be using the 
        // same socket for each accept
        AcceptState state = new AcceptState(service.AcceptSocket, service.EventAcceptEnd);

        while (bRunService)
        {
            service.AcceptSocket.BeginAccept(CallbackAccept, state);

            // Wait until a connection is accepted or the service is shut down
            switch (WaitHandle.WaitAny(waits))
            {
                case 0:
                    bRunService = false;
                    break;

                case 1:
                    service.AcceptCallback(new AcceptParams(state.m_ConnectSocket, service.UserObject));
                    break;
            }
        }
	}

        /// <summary>
        /// Callback when the socket has completed accepting a connection
        /// </summary>
        /// <param name="ar">The data and state passed</param>
        public static void CallbackAccept(IAsyncResult ar)
        {
            try
            {
                AcceptState state = (AcceptState)ar.AsyncState;

                // We got a new connection, signal this event
                state.m_ConnectSocket = state.m_AcceptSocket.EndAccept(ar);

                // We should have now accept this socket
                // Signal the worker thread that the accept has completed
                state.m_EventAcceptEnd.Set();
            }
            catch (ObjectDisposedException)
            {
                // Prevent Microsoft from throwing an exception when the thread is not properly destroyed
                // and then called an async event on a non-existing socket
            }
        }
    }
}
