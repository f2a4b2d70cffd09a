/*
 * Defines what a connection engine exposes: connection settings and status, connection and
 * response events, and methods to queue and send server commands.
 */
using HfModel;

namespace HfComm
{
    /// <summary>
    /// HfTcpEngine raises this with true just before it starts connecting and with false once a
    /// connection succeeds or every attempt fails.
    /// </summary>
    public delegate void AttemptingConnectionEventHandler(object sender, bool attemptingConnection);

    public delegate void ConnectedEventHandler(object sender);

    public delegate void DisconnectedEventHandler(object sender);

    public interface IConnectionEngine
    {
        #region Properties

        string ServerAddress { get; set; }
        int Port { get; set; }
        double Timeout { get; set; }
        HfConnectionEnums.ConnectionStatusEnum ConnectionStatus { get; set; }
        HfConnectionEnums.ConnectionTypeEnum ConnectionType { get; set; }

        #endregion Properties
        #region Events

        event AttemptingConnectionEventHandler AttemptingConnection;
        event ConnectedEventHandler Connected;
        event DisconnectedEventHandler Disconnected;
        event TimeoutErrorEventHandler TimeoutError;
        event ResponseReceivedEventHandler ResponseReceived;

        #endregion Events
        #region Methods

        /// <summary>
        /// Returns the connection status of this engine.
        /// </summary>
        /// <returns>True if this engine has been connected to a valid host.</returns>
        bool IsConnected();

        void SendCommand(HfRequest request);

        #endregion Methods
        
        /// <summary>
        /// The interface gives no default timeout, so callers going through it must pass
        /// timeoutInMs; HfTcpEngine appends a newline and expects a reply only when the command
        /// contains a question mark.
        /// </summary>
        HfRequest EnqueueCommand(string cmd, int timeoutInMs);
    }


}
