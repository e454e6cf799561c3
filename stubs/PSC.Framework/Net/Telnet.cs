// Stand-in for the maker's framework (PSC.Framework.Net.Telnet): a telnet-style login session over a
// plain TCP connection (no option negotiation). Written from the program's calls only.
using System;
using System.Net.Sockets;
using System.Text;

namespace PSC.Framework.Net.Telnet
{
    /// <summary>Logs in to a device's command line and exchanges text with it.</summary>
    public class Telnet
    {
        private TcpClient _client;
        private Encoding _encoding = Encoding.UTF8;
        private int _receiveTimeout = 30000;

        /// <summary>How long connecting may take, in milliseconds.</summary>
        public int ConnectTimeout { get; set; } = 30000;

        /// <summary>How long a read waits for text, in milliseconds; a change applies to the open connection too.</summary>
        public int ReceiveTimeout
        {
            get { return _receiveTimeout; }
            set
            {
                _receiveTimeout = value;
                if (_client != null && _client.Connected) _client.GetStream().ReadTimeout = value;
            }
        }

        /// <summary>The name of the encoding of the text sent and received; set it before Login.</summary>
        public string Charset
        {
            get { return _encoding.WebName; }
            set { _encoding = Encoding.GetEncoding(value); }
        }

        /// <summary>True while the connection is open at both ends.</summary>
        public bool Connected
        {
            get
            {
                if (_client == null || !_client.Connected) return false;
                Socket socket = _client.Client;
                return !(socket.Poll(0, SelectMode.SelectRead) && socket.Available == 0);
            }
        }

        /// <summary>The text received from the device; null before Login.</summary>
        public SegmentedStream Stream { get; private set; }

        /// <summary>Reads until prompt arrives and returns the text read, prompt included.</summary>
        public string WaitFor(string prompt)
        {
            return Stream.ReadUntil(prompt);
        }

        /// <summary>Connects and logs in at the usual "login:" and "Password:" prompts, then waits for commandPrompt.</summary>
        public void Login(string server, string username, string password, string commandPrompt)
        {
            Login(server, username, "login:", password, "Password:", commandPrompt);
        }

        /// <summary>
        /// Connects to server ("host" or "host:port", port 23 by default), sends username after
        /// usernameWaitString and password after passwordWaitString, then waits for commandPrompt.
        /// An empty wait string skips its step.
        /// </summary>
        public void Login(string server, string username, string usernameWaitString, string password, string passwordWaitString, string commandPrompt)
        {
            Close();
            int port;
            string host = HostName.Split(server, 23, out port);
            _client = new TcpClient();
            IAsyncResult connecting = _client.BeginConnect(host, port, null, null);
            if (!connecting.AsyncWaitHandle.WaitOne(ConnectTimeout))
            {
                Close();
                throw new TimeoutException(string.Format("Could not connect to {0} within {1} ms.", server, ConnectTimeout));
            }
            _client.EndConnect(connecting);
            _client.Client.Blocking = true; // Mono leaves a socket connected this way non-blocking
            ReceiveTimeout = _receiveTimeout;
            Stream = new SegmentedStream(_client.GetStream(), _encoding);
            Answer(usernameWaitString, username);
            Answer(passwordWaitString, password);
            if (!string.IsNullOrEmpty(commandPrompt)) WaitFor(commandPrompt);
        }

        private void Answer(string prompt, string value)
        {
            if (string.IsNullOrEmpty(prompt)) return;
            WaitFor(prompt);
            Send(value + "\r");
        }

        /// <summary>Sends buffer as it is (the caller adds the line end).</summary>
        public void Send(string buffer)
        {
            byte[] bytes = _encoding.GetBytes(buffer);
            _client.GetStream().Write(bytes, 0, bytes.Length);
        }

        /// <summary>Closes the connection; does nothing when there is none.</summary>
        public void Close()
        {
            if (_client != null) _client.Close();
            _client = null;
        }
    }
}
