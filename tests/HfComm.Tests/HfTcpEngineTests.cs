/*
 * Exercises HfTcpEngine and HfConnectionManager against real loopback sockets. TestServer listens
 * on a port the system picks, accepts a single client on a background task and hands each received
 * line, with the stream, to a lambda that scripts the instrument: answer, echo, stay silent,
 * close, or split a reply over several writes. The tests then call DequeueResponse or
 * GetConnection and assert the returned text, the instance, or the thrown exception. Each test
 * closes the engine's client before the server is disposed.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using HfComm;
using Xunit;

namespace HfComm.Tests
{
    /// <summary>
    /// A one-connection SCPI server on 127.0.0.1 that answers each received line as the test says.
    /// </summary>
    internal sealed class TestServer : IDisposable
    {
        /// <summary>
        /// Port 0 lets the system choose a free port, so tests running side by side do not collide.
        /// </summary>
        private readonly TcpListener _listener = new TcpListener(IPAddress.Loopback, 0);
        public int Port { get; }
        public string Address => "127.0.0.1:" + this.Port;

        public TestServer()
        {
            this._listener.Start();
            // LocalEndpoint holds the chosen port only once Start has run, which is why this line
            // follows it.
            this.Port = ((IPEndPoint)this._listener.LocalEndpoint).Port;
        }

        /// <summary>Accepts one client and, for each line read, calls reply(line, stream).</summary>
        public Task Serve(Action<string, NetworkStream> reply)
        {
            // Only one client is accepted per call; the read loop ends when ReadLine returns null,
            // that is, when the client closes its end, and a second connection needs another Serve
            // call.
            return Task.Run(() =>
            {
                using (var client = this._listener.AcceptTcpClient())
                {
                    // NoDelay sends small replies at once instead of holding them back to be
                    // coalesced.
                    client.NoDelay = true;
                    var stream = client.GetStream();
                    // ReadLine strips the "\n" or "\r\n", so reply sees the bare command.
                    var reader = new StreamReader(stream, Encoding.ASCII);
                    string line;
                    while ((line = reader.ReadLine()) != null)
                    {
                        reply(line, stream);
                    }
                }
            });
        }

        /// <summary>
        /// The text is written exactly as given, so callers add "\n" themselves, and a reply
        /// without it tests framing that does not rest on a line end.
        /// </summary>
        public static void Send(NetworkStream stream, string text)
        {
            var bytes = Encoding.ASCII.GetBytes(text);
            stream.Write(bytes, 0, bytes.Length);
            stream.Flush();
        }

        public void Dispose()
        {
            // Stopping the listener ends a pending AcceptTcpClient with an exception; the Serve
            // tasks are never awaited, so that does not fail a test.
            this._listener.Stop();
        }
    }

    public class HfTcpEngineTests
    {
        [Fact]
        public void QueryGetsItsReply()
        {
            using (var server = new TestServer())
            {
                server.Serve((line, s) => { if (line == "*IDN?") TestServer.Send(s, "SIM,1\n"); });
                var engine = new HfTcpEngine(server.Address);
                engine.ConnectToServer();

                // The reply is expected back raw, its trailing "\n" included.
                Assert.Equal("SIM,1\n", engine.DequeueResponse("*IDN?", 5000));
                engine._tcpClient.Close();
            }
        }

        [Fact]
        public void CommandWithoutQuestionMarkGetsNoReplyAndIsSent()
        {
            using (var server = new TestServer())
            {
                var received = new System.Collections.Concurrent.BlockingCollection<string>();
                server.Serve((line, s) =>
                {
                    received.Add(line);
                    if (line.EndsWith("?")) TestServer.Send(s, "1\n");
                });
                var engine = new HfTcpEngine(server.Address);
                engine.ConnectToServer();

                // A command with no "?" is expected to get no reply and return an empty string.
                Assert.Equal("", engine.DequeueResponse("FREQ:CENT 100000000", 5000));
                // The next query gets its own reply, not one left over from the command.
                Assert.Equal("1\n", engine.DequeueResponse("*OPC?", 5000));
                // The server saw the command as its first line, so it was sent even though nothing
                // was read back.
                Assert.True(received.TryTake(out var first, 5000));
                Assert.Equal("FREQ:CENT 100000000", first);
                engine._tcpClient.Close();
            }
        }

        [Fact]
        public void QueriesFromTwoThreadsEachGetTheirOwnReply()
        {
            using (var server = new TestServer())
            {
                // A poller and the window share one engine per address, as the Demod Viewer's do.
                server.Serve((line, s) => TestServer.Send(s, line + "\n"));
                // The server echoes each query, so any reply that matches the other thread's query
                // shows the shared engine handed out the wrong response.
                var engine = new HfTcpEngine(server.Address);
                engine.ConnectToServer();
                int wrong = 0;
                var threads = new Thread[2];
                for (int t = 0; t < threads.Length; t++)
                {
                    // id copies t because the loop variable is shared, and the lambdas would
                    // otherwise read its later value.
                    int id = t;
                    threads[t] = new Thread(() =>
                    {
                        for (int i = 0; i < 300; i++)
                        {
                            // For example, thread 1 at iteration 7 sends "Q1_7?" and must get
                            // "Q1_7?\n".
                            string query = "Q" + id + "_" + i + "?";
                            try
                            {
                                if (engine.DequeueResponse(query, 5000) != query + "\n") Interlocked.Increment(ref wrong);
                            }
                            catch (Exception)
                            {
                                // A timeout or I/O failure is counted rather than ending the
                                // thread, so the assertion below reports it.
                                Interlocked.Increment(ref wrong);
                            }
                        }
                    }) { IsBackground = true };
                    threads[t].Start();
                }

                // The bound turns a caller that hangs into a failure with this message instead of
                // a stalled run.
                foreach (var thread in threads) Assert.True(thread.Join(20000), "a caller never got its reply");
                Assert.Equal(0, wrong);
                engine._tcpClient.Close();
            }
        }

        [Fact]
        public void QueryWithNoReplyOrADroppedLinkThrowsToTheCaller()
        {
            using (var silent = new TestServer())
            using (var dropping = new TestServer())
            {
                // The silent server reads lines and never answers; the dropping one closes the
                // stream on the first line.
                silent.Serve((line, s) => { });
                dropping.Serve((line, s) => s.Close());
                var timingOut = new HfTcpEngine(silent.Address);
                timingOut.ConnectToServer();
                var dropped = new HfTcpEngine(dropping.Address);
                dropped.ConnectToServer();

                // The short 300 ms timeout keeps the test quick; no reply must surface as
                // TimeoutException.
                Assert.Throws<TimeoutException>(() => timingOut.DequeueResponse("*IDN?", 300));
                // A closed link must surface as IOException, well before the 5000 ms timeout.
                Assert.Throws<IOException>(() => dropped.DequeueResponse("*IDN?", 5000));
                timingOut._tcpClient.Close();
                dropped._tcpClient.Close();
            }
        }

        [Fact]
        public void BlockReplyInSeveralReadsIsJoinedWhole()
        {
            using (var server = new TestServer())
            {
                server.Serve((line, s) =>
                {
                    // "#210" is a definite-length block header: two digits give the length, 10, so
                    // ten data bytes follow, sent as 2, 3 and 5 bytes with pauses between.
                    TestServer.Send(s, "#210ab");
                    Thread.Sleep(200);
                    TestServer.Send(s, "cde");
                    Thread.Sleep(200);
                    TestServer.Send(s, "fghij");
                });
                var engine = new HfTcpEngine(server.Address);
                engine.ConnectToServer();

                // All pieces must be joined into one reply, header included, though no line end
                // closes it.
                Assert.Equal("#210abcdefghij", engine.DequeueResponse(":TRACE?", 5000));
                engine._tcpClient.Close();
            }
        }
    }

    public class HfConnectionManagerTests
    {
        [Fact]
        public void SameAddressGivesSameConnectedEngine()
        {
            using (var server = new TestServer())
            {
                server.Serve((line, s) => { if (line == "*IDN?") TestServer.Send(s, "SIM,1\n"); });
                var manager = new HfConnectionManager();

                // Both calls must return the very same instance, connected only once.
                var first = manager.GetConnection(server.Address);
                var second = manager.GetConnection(server.Address);

                Assert.Same(first, second);
                Assert.Equal("SIM,1\n", second.DequeueResponse("*IDN?", 5000));
                first._tcpClient.Close();
            }
        }

        [Fact]
        public void LinkDroppedByTheInstrumentIsReplacedOnTheNextCall()
        {
            using (var server = new TestServer())
            {
                // The first link answers once and is closed by the instrument; the second answers.
                server.Serve((line, s) => { TestServer.Send(s, "SIM,1\n"); s.Close(); })
                      .ContinueWith(t => server.Serve((line, s) => TestServer.Send(s, "SIM,2\n")));
                // The first Serve task ends when its client closes, and ContinueWith then accepts
                // the manager's new connection on the same listener.
                var manager = new HfConnectionManager();

                Assert.Equal("SIM,1\n", manager.GetConnection(server.Address).DequeueResponse("*IDN?", 5000));
                // The pause lets the close reach this side, so the next call finds the socket
                // readable with no data and reconnects.
                Thread.Sleep(200);
                var engine = manager.GetConnection(server.Address);
                Assert.Equal("SIM,2\n", engine.DequeueResponse("*IDN?", 5000));
                engine._tcpClient.Close();
            }
        }

        [Fact]
        public void NothingListeningThrows()
        {
            // Disposing the server frees its port, leaving nothing listening there.
            int port;
            using (var server = new TestServer())
            {
                port = server.Port;
            }
            var manager = new HfConnectionManager();

            // The failed connect is thrown out of GetConnection; ThrowsAny accepts any exception
            // type.
            Assert.ThrowsAny<Exception>(() => manager.GetConnection("127.0.0.1:" + port));
        }
    }
}
