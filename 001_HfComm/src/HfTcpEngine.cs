using System;
using System.Collections.Generic;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading.Tasks;
using HfModel;

namespace HfComm
{
    /// <summary>
    /// Communication Engine.
    /// Handles all interaction with server.
    /// </summary>
    public class HfTcpEngine : IConnectionEngine
    {
        private TcpClient _unsecureTcpClient;
        private TcpClient _secureTcpClient;
        private NetworkStream _networkStream;
        private Queue<HfRequest> _commandQueue;
        private Queue<HfRequest> _responseQueue;
        private SslStream _sslStream;
        private long _currentResponseId;
        private bool _processingCommand;

        #region Events

        /// <summary>
        /// Called when a connection to a server is attempted. (test is true/false)
        /// </summary>
        public event AttemptingConnectionEventHandler AttemptingConnection;

        /// <summary>
        /// Called when a connection is successfully made.
        /// </summary>
        public event ConnectedEventHandler Connected;

        /// <summary>
        /// Called when a connection is dropped.
        /// </summary>
        public event DisconnectedEventHandler Disconnected;

        /// <summary>
        /// Called when a connection attempt has timed out.
        /// </summary>
        public event TimeoutErrorEventHandler TimeoutError;

        /// <summary>
        /// Called when a response is received.
        /// </summary>
        public event ResponseReceivedEventHandler ResponseReceived;

        /// <summary>
        /// Called when a command is added to the queue.
        /// </summary>
        private event EventHandler<EventArgs> CommandEnqueued;

        #endregion Events

        #region Properties

        public TcpClient _tcpClient { get; private set; }
        public System.IO.Stream _stream { get; private set; }
        public string ServerAddress { get; set; }
        public int Port { get; set; }
        public double Timeout { get; set; }
        public HfConnectionEnums.ConnectionStatusEnum ConnectionStatus { get; set; }
        public HfConnectionEnums.ConnectionTypeEnum ConnectionType { get; set; }

        #endregion Properties

        #region Constructor

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="serverAddress">Hostname or IP address of server.</param>
        public HfTcpEngine(string serverAddress)
        {
            this.ServerAddress = serverAddress;

            this._commandQueue = new Queue<HfRequest>();
            this.CommandEnqueued += this.DequeueCommand;

            this._responseQueue = new Queue<HfRequest>();
            this._currentResponseId = 0;
        }
        #endregion

        #region Methods

        /// <summary>
        /// Establish connection to the server.
        /// </summary>
        public void ConnectToServer()
        {
            this._tcpClient = new TcpClient();
            this._unsecureTcpClient = new TcpClient();
            this._secureTcpClient = new TcpClient();

            string host = this.ServerAddress;
            int port = 9001;
            bool portSpecified = false;
            // LastIndexOf lets an address such as "host:9001" split at its final colon; a trailing
            // part that is not a number leaves the whole string as the host.
            int colonIndex = this.ServerAddress.LastIndexOf(':');
            if (colonIndex >= 0 && int.TryParse(this.ServerAddress.Substring(colonIndex + 1), out int parsedPort))
            {
                host = this.ServerAddress.Substring(0, colonIndex);
                port = parsedPort;
                portSpecified = true;
            }

            // With no explicit port, plain 9001 and encrypted 9003 are tried together and
            // whichever connects first is used.
            var tasks = new List<Task> { this._unsecureTcpClient.ConnectAsync(host, port) };
            if (!portSpecified)
            {
                tasks.Add(this._secureTcpClient.ConnectAsync(host, 9003));
            }
            this.OnAttemptingConnection(true);


            // Each pass removes one finished attempt; the plain client is checked before the
            // secure one, so if both have connected by the time a pass runs, plain wins.
            while (tasks.Count > 0) {
                Task<Task> first_completed = Task.WhenAny(tasks);
                first_completed.Wait();
                tasks.Remove(first_completed.Result);

                if (this._unsecureTcpClient.Connected)
                {
                    this._tcpClient = this._unsecureTcpClient;
                    this._networkStream = this._tcpClient.GetStream();
                    this._stream = this._networkStream;
                    this.Port = port;

                    this.OnAttemptingConnection(false);

                    return;
                }

                if (this._secureTcpClient.Connected)
                {
                    this._tcpClient = this._secureTcpClient;

                    this._networkStream = this._tcpClient.GetStream();
                    this._sslStream = new SslStream(this._networkStream, false, new RemoteCertificateValidationCallback(ValidateServerCertificate));

                    // The handshake runs synchronously and uses the host part only, without the
                    // port, as the expected server name.
                    this._sslStream.AuthenticateAsClient(host);

                    this._stream = this._sslStream;
                    this.Port = 9003;

                    this.OnAttemptingConnection(false);

                    return;
                }

                // Only after every attempt has finished without a connection is a failure
                // reported, after listeners are told the attempt is over.
                if (tasks.Count == 0) {
                    this.OnAttemptingConnection(false);
                    this._tcpClient.Close(); this._unsecureTcpClient.Close(); this._secureTcpClient.Close();
                    throw new SocketException();
                }
            }
        }
        private static bool ValidateServerCertificate(object sender, X509Certificate certificate, X509Chain chain, SslPolicyErrors sslPolicyErrors)
        {
            // Any chain, name or availability error rejects the certificate; no exception is made
            // for self-signed servers.
            return sslPolicyErrors == SslPolicyErrors.None;
        }

        /// <summary>
        /// Verifies whether or not the engine is connected.
        /// </summary>
        /// <returns>True if this engine is connect to a valid host.</returns>
        public bool IsConnected()
        {
            // This throws if called before ConnectToServer, because the client is null until then,
            // and the stream stays null until a connection succeeds.
            return (this._tcpClient.Connected && this._stream.CanRead && this._stream.CanWrite);
        }
        /// <summary>
        /// Write string to client stream
        /// </summary>
        /// <param name="request">the command to send</param>
        public void SendCommand(HfRequest request)
        {
            this._processingCommand = true;
            // The send and receive timeouts are set per request, so a long query's timeout also
            // applies to later requests until they set their own.
            this._tcpClient.SendTimeout = request.TimeoutInMs;
            this._tcpClient.ReceiveTimeout = request.TimeoutInMs;
            var bytesToSend = ASCIIEncoding.ASCII.GetBytes(request.Command);
            var bytes = new byte[this._tcpClient.ReceiveBufferSize];
            int amountRead;

            var response = "";
            try
            {
                this._stream.Write(bytesToSend, 0, bytesToSend.Length);
                if (request.ResponseExpected)
                {
                    amountRead = this._stream.Read(bytes, 0, bytes.Length);
                    // A read of 0 bytes is the instrument closing the link, not an empty reply.
                    if (amountRead <= 0) throw new System.IO.IOException("Connection closed by the instrument.");
                    response += ASCIIEncoding.ASCII.GetString(bytes, 0, amountRead);
                    
                    // check to see if this looks like a block length / check sum block response.
                    if (response.Length > 1
                        &&
                        response.StartsWith("#")
                        &&
                        int.TryParse(response.Substring(1,1), out int blockStrLen)
                        &&
                        blockStrLen >= 0
                        &&
                        response.Length >= blockStrLen + 2
                        &&
                        int.TryParse(response.Substring(2, blockStrLen), out int blockLen)
                        &&
                        blockLen >= 0)
                    {
                        // The total expected is header plus data, e.g. "#15hello" gives 5 + 1 + 2
                        // = 8 characters; the count is in characters, which matches bytes only
                        // because ASCII decoding maps each byte to one character.
                        long expectedLength = (long)blockLen + blockStrLen + 2;
                        // Reads continue until the whole block has arrived, since a large block
                        // can span several socket reads.
                        while (response.Length < expectedLength)
                        {
                            amountRead = this._stream.Read(bytes, 0, bytes.Length);
                            if (amountRead <= 0)
                            {
                                throw new System.IO.IOException("Connection closed before the data block was complete.");
                            }
                            response += ASCIIEncoding.ASCII.GetString(bytes, 0, amountRead);

                        }
                    }
                    
                    request.Response = response;
                    this.OnResponseReceived(request);
                }
            }
            catch (Exception ex)
            {
                // The link is made again for the next request, and the failure goes on to the
                // caller waiting in DequeueResponse: a read that ran out of time (TimedOut, or
                // WouldBlock under Mono) as a TimeoutException, which callers tell apart from a
                // failed link.
                this.ConnectToServer();
                this._processingCommand = false;
                if (ex.InnerException is SocketException se && (se.SocketErrorCode == SocketError.TimedOut || se.SocketErrorCode == SocketError.WouldBlock))
                    throw new TimeoutException(ex.Message, ex);
                throw;
            }
            // Every request sent without error is placed on the response queue, including those
            // that expect no reply, so callers matching by request must dequeue in order.
            this._responseQueue.Enqueue(request);
            this._processingCommand = false;
        }

        public string DequeueResponse(string cmd, int timeoutInMs = 5000)
        {
            // Callers on other threads wait their turn, so a request still ahead of this one was
            // left by a caller that never took it (a thread aborted), and is dequeued and discarded.
            lock (this._responseQueue)
            {
                var request = this.EnqueueCommand(cmd, timeoutInMs);
                // This spins without sleeping until this request reaches the head of the response queue.
                while (true)
                {
                    if (this._responseQueue.Count > 0)
                    {
                        if (this._responseQueue.Peek().Equals(request))
                        {
                            break;
                        }
                        this._responseQueue.Dequeue();
                    }
                }

                return this._responseQueue.Dequeue().Response;
            }
        }
        /// <summary>
        /// Enqueues command while the driver is processing other requests
        /// </summary>
        /// <param name="cmd">The command to add to the queue</param>
        public HfRequest EnqueueCommand(string cmd, int timeoutInMs = 5000)
        {
            // Embedded CR and LF are stripped so the command stays on one line, and exactly one
            // newline terminates it.
            cmd = cmd.Replace("\r", "").Replace("\n", "");
            cmd += "\n";
            // Any "?" anywhere in the command marks it as a query that waits for a reply; only
            // queries get an increasing response id, and everything else gets -1.
            bool responseExpected = cmd.Contains("?");

            var request = new HfRequest(
                cmd,
                responseExpected,
                responseExpected
                    ? ++this._currentResponseId
                    : -1, timeoutInMs);
            this._commandQueue.Enqueue(request);
            // Raising this event runs DequeueCommand on the caller's thread, so enqueuing also
            // sends the command before this method returns.
            this.OnCommandEnqueued(new EventArgs());
            return request;
        }
        /// <summary>
        /// Removes a command from the queue and executes it
        /// </summary>
        private void DequeueCommand(object sender, EventArgs e)
        {
            // This busy-waits until no command is being processed and the queue is non-empty.
            while ((this._processingCommand || this._commandQueue.Count <= 0))
            {
                //Wait until the queue has a command and driver is finished processing
            }
            this.SendCommand(this._commandQueue.Dequeue());
        }

        #endregion

        #region EventRaisers
        /// <summary>
        /// Raise the AttemptingConnection event
        /// </summary>
        /// <param name="attemptingConnection">Triggers if a connection attempt was made</param>
        public void OnAttemptingConnection(bool attemptingConnection)
        {
            var handler = AttemptingConnection;
            handler?.Invoke(this, attemptingConnection);
        }
        /// <summary>
        /// Raise the CommandEnqueued event
        /// </summary>
        private void OnCommandEnqueued(EventArgs e)
        {
            var handler = this.CommandEnqueued;
            handler?.Invoke(this, e);
        }
        
        /// <summary>
        /// Raise the ResponseReceived event
        /// </summary>
        /// <param name="response">Passes the response that was received</param>
        private void OnResponseReceived(HfRequest response)
        {
            var handler = ResponseReceived;
            handler?.Invoke(response);
        }

        #endregion EventRaisers
    }
}
