// Stand-in for the Dart SSH library (Dart.Ssh): only the members the program calls, handing the work on to SSH.NET.
using System;
using System.Diagnostics;
using System.IO;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Renci.SshNet;
using Renci.SshNet.Common;

namespace Dart.Ssh
{
    /// <summary>
    /// State of a connection; Closed is 0, as in System.Data.ConnectionState, because callers compare the two by number.
    /// </summary>
    public enum ConnectionState
    {
        Closed,
        Connecting,
        Connected
    }

    /// <summary>
    /// The server to connect to.
    /// </summary>
    public class RemoteEndPoint
    {
        public string HostNameOrAddress { get; set; }

        public int Port { get; set; } = 22;
    }

    /// <summary>
    /// Connection settings of a session.
    /// </summary>
    public class Connection
    {
        /// <summary>
        /// Only direct connections are supported: null, and anything else throws NotSupportedException.
        /// </summary>
        public object Proxy
        {
            get { return null; }
            set { if (value != null) throw new NotSupportedException("Proxies are not supported."); }
        }

        public RemoteEndPoint RemoteEndPoint { get; } = new RemoteEndPoint();
    }

    /// <summary>
    /// Members shared by Ssh and Sftp. SSH.NET opens and authenticates a session in one step, so connecting only
    /// checks, within the timeout, that an SSH server answers at the end point; Authenticate then opens the session.
    /// </summary>
    public abstract class SshBase
    {
        private BaseClient _client;
        private TcpClient _probe;
        private ConnectionState _state;
        private int _timeout;

        public Connection Connection { get; } = new Connection();

        /// <summary>
        /// Encoding of file names and shell text; it applies to sessions authenticated after it is set.
        /// </summary>
        public Encoding Encoding { get; set; } = new UTF8Encoding(false);

        /// <summary>
        /// Closed once the server has dropped the session.
        /// </summary>
        public ConnectionState State
        {
            get { return (this._client == null) ? this._state : (this._client.IsConnected ? ConnectionState.Connected : ConnectionState.Closed); }
        }

        /// <summary>
        /// Logs in with a password, offered as password and as keyboard-interactive authentication.
        /// </summary>
        public void Authenticate(string username, string password)
        {
            if (this._state != ConnectionState.Connected)
            {
                throw new InvalidOperationException("Connect must succeed before Authenticate.");
            }

            var keyboard = new KeyboardInteractiveAuthenticationMethod(username);
            keyboard.AuthenticationPrompt += (sender, e) => { foreach (var prompt in e.Prompts) prompt.Response = password; };
            var endPoint = this.Connection.RemoteEndPoint;
            var info = new ConnectionInfo(endPoint.HostNameOrAddress, endPoint.Port, username, new PasswordAuthenticationMethod(username, password), keyboard)
            {
                Encoding = this.Encoding,
                Timeout = TimeSpan.FromMilliseconds(this._timeout)
            };
            this._client?.Dispose();
            this._client = this.CreateClient(info);
            try
            {
                this._client.Connect();
            }
            catch
            {
                this.Close();
                throw;
            }
        }

        public void Close()
        {
            this._client?.Dispose();
            this._client = null;
            this._state = ConnectionState.Closed;
        }

        protected abstract BaseClient CreateClient(ConnectionInfo info);

        protected BaseClient Client
        {
            get { return this._client ?? throw new SshConnectionException("Client not authenticated."); }
        }

        /// <summary>
        /// Connects to the end point and reads the server's identification line; a timeout of 0 or less waits for ever.
        /// </summary>
        protected void Open(int timeout)
        {
            this.Close();
            this._timeout = (timeout > 0) ? timeout : Timeout.Infinite;
            var endPoint = this.Connection.RemoteEndPoint;
            this._state = ConnectionState.Connecting;
            try
            {
                using (var probe = this._probe = new TcpClient())
                {
                    var result = probe.BeginConnect(endPoint.HostNameOrAddress, endPoint.Port, null, null);
                    if (result.AsyncWaitHandle.WaitOne(this._timeout) == false)
                    {
                        throw new TimeoutException("No answer from " + endPoint.HostNameOrAddress + ":" + endPoint.Port + ".");
                    }

                    probe.EndConnect(result);
                    probe.ReceiveTimeout = Math.Max(this._timeout, 0);
                    var reader = new StreamReader(probe.GetStream(), Encoding.ASCII);
                    string line;
                    do
                    {
                        line = reader.ReadLine() ?? throw new SshConnectionException("The server closed the connection without identifying as SSH.");
                    }
                    while (line.StartsWith("SSH-") == false);
                }

                this._state = ConnectionState.Connected;
            }
            catch
            {
                this._state = ConnectionState.Closed;
                throw;
            }
            finally
            {
                this._probe = null;
            }
        }

        /// <summary>
        /// Stops a connect running on another thread and closes the session.
        /// </summary>
        protected void Cancel()
        {
            this._probe?.Close();
            this.Close();
        }
    }

    /// <summary>
    /// An SSH session with an interactive shell.
    /// </summary>
    public class Ssh : SshBase
    {
        /// <summary>
        /// Connects with SSH.NET's default timeout of 30 seconds.
        /// </summary>
        public void Connect()
        {
            this.Open(30000);
        }

        /// <summary>
        /// Opens a shell on a vt100 terminal of 80 × 24.
        /// </summary>
        public SessionStream StartShell()
        {
            return new SessionStream(((SshClient)this.Client).CreateShellStream("vt100", 80, 24, 0, 0, 4096), this);
        }

        protected override BaseClient CreateClient(ConnectionInfo info)
        {
            return new SshClient(info);
        }
    }

    /// <summary>
    /// The shell of an Ssh session as a stream; reads wait at most ReadTimeout milliseconds (0 or less: for ever) and
    /// then throw TimeoutException.
    /// </summary>
    public class SessionStream : Stream
    {
        private readonly ShellStream _shell;
        private readonly Ssh _owner;
        private volatile bool _closed;

        internal SessionStream(ShellStream shell, Ssh owner)
        {
            this._shell = shell;
            this._owner = owner;
            this._shell.Closed += (sender, e) => this._closed = true;
        }

        public override int ReadTimeout { get; set; } = Timeout.Infinite;

        public override bool CanTimeout => true;

        public override bool CanRead => true;

        public override bool CanSeek => false;

        public override bool CanWrite => true;

        public override long Length => throw new NotSupportedException();

        public override long Position
        {
            get { throw new NotSupportedException(); }
            set { throw new NotSupportedException(); }
        }

        private TimeSpan Wait => TimeSpan.FromMilliseconds((this.ReadTimeout > 0) ? this.ReadTimeout : Timeout.Infinite);

        /// <summary>
        /// Reads up to and including prompt and returns the text read.
        /// </summary>
        public string Read(string prompt)
        {
            return this._shell.Expect(prompt, this.Wait, -1) ?? throw new TimeoutException("\"" + prompt + "\" did not arrive in time.");
        }

        public void Write(string text)
        {
            this._shell.Write(text);
        }

        /// <summary>
        /// Waits for data, then reads what has arrived; returns 0 once the shell or the session has closed.
        /// </summary>
        public override int Read(byte[] buffer, int offset, int count)
        {
            var clock = Stopwatch.StartNew();
            while (this._shell.DataAvailable == false)
            {
                if (this._closed || this._owner.State == ConnectionState.Closed)
                {
                    return 0;
                }

                if (this.ReadTimeout > 0 && clock.ElapsedMilliseconds > this.ReadTimeout)
                {
                    throw new TimeoutException("No data arrived in time.");
                }

                Thread.Sleep(10);
            }

            return this._shell.Read(buffer, offset, count);
        }

        public override void Write(byte[] buffer, int offset, int count)
        {
            this._shell.Write(buffer, offset, count);
            this._shell.Flush();
        }

        public override void Flush()
        {
            this._shell.Flush();
        }

        public override long Seek(long offset, SeekOrigin origin) => throw new NotSupportedException();

        public override void SetLength(long value) => throw new NotSupportedException();

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                this._shell.Dispose();
            }

            base.Dispose(disposing);
        }
    }
}
