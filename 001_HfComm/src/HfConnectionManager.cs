using System;
using System.Collections.Generic;
using System.Net.Sockets;

namespace HfComm
{
    /// <summary>
    /// Pool of engines keyed by address ("host" or "host:port"): one engine per address,
    /// connected on first use and replaced when it is no longer connected.
    /// </summary>
    public class HfConnectionManager
    {
        private readonly Dictionary<string, HfTcpEngine> _engines = new Dictionary<string, HfTcpEngine>();
        private readonly object _lock = new object();

        /// <summary>
        /// Returns the connected engine for this address; a failed connection is thrown to the caller.
        /// </summary>
        public HfTcpEngine GetConnection(string url)
        {
            lock (this._lock)
            {
                HfTcpEngine engine;
                if (this._engines.TryGetValue(url, out engine) && IsAlive(engine))
                {
                    return engine;
                }
                if (engine != null)
                {
                    this._engines.Remove(url);
                    engine._tcpClient?.Close();
                }

                engine = new HfTcpEngine(url);
                engine.ConnectToServer();
                this._engines[url] = engine;
                return engine;
            }
        }

        private static bool IsAlive(HfTcpEngine engine)
        {
            try
            {
                // Connected tells only of the last operation: a link the instrument has closed
                // polls readable with nothing to read.
                var socket = engine._tcpClient.Client;
                return engine.IsConnected() && !(socket.Poll(0, SelectMode.SelectRead) && socket.Available == 0);
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
