/*
 * Wraps a Dart.Ssh Ssh client as an interactive shell login on port 22. Login connects when
 * closed, authenticates, starts a shell and reads up to the command prompt; WaitFor, Send and
 * Stream then work on that shell's session stream. Login has to come first, since those members
 * use the stream it creates.
 */
using Dart.Ssh;
using PSC.Framework.Net;
using System.Data;
using System.IO;
using System.Text;
using Midarel.SCS.Extensions;

namespace Midarel.SCS.Connects
{
    /// <summary>
    /// Dart.Net 製の SSHClient をラップするクラスを提供します。
    /// </summary>
    public class DartSshClient : IRemoteLoginClient
    {
        private const int PortNo = 22;
        private Ssh _baseClient;
        private SessionStream _sessionStream;
        private SegmentedStream _segmentedStream;

        public DartSshClient() : base()
        {
            this._baseClient = new Dart.Ssh.Ssh();
        }

        #region プロパティ

        public int ConnectTimeout
        {
            get;
            set;
        }

        public int ReceiveTimeout
        {
            get;
            set;
        }

        public string Charset
        {
            get
            {
                return this._baseClient.Encoding.WebName;
            }
            set
            {
                this._baseClient.Encoding = Encoding.GetEncoding(value);
            }
        }

        /// <summary>
        /// Created on first use around the current session stream, so it must not be read before
        /// Login; a new Login drops it, so it then wraps the new session.
        /// </summary>
        public SegmentedStream Stream
        {
            get
            {
                if (this._segmentedStream == null)
                {
                    this._segmentedStream = new SegmentedStream(this._sessionStream);
                }

                return this._segmentedStream;
            }
        }

        public bool Connected
        {
            get
            {
                return (this._baseClient.State != Dart.Ssh.ConnectionState.Closed);
            }
        }
        #endregion
        #region メソッド
        public string WaitFor(string prompt)
        {
            // Blocks until prompt is read or the ReadTimeout that Login set from ConnectTimeout
            // runs out, and returns the result of that read as a string.
            return this._sessionStream.Read(prompt).ToString();
        }

        public void Login(string server, string username, string password, string commandPrompt)
        {
            this._baseClient.Connection.Proxy = null;
            this._baseClient.Connection.RemoteEndPoint.HostNameOrAddress = server;
            this._baseClient.Connection.RemoteEndPoint.Port = DartSshClient.PortNo;

            // An already open connection is reused and only authenticated again.
            if (this._baseClient.State.ToInt() == System.Data.ConnectionState.Closed.ToInt())
            {
                this._baseClient.Connect();
            }

            this._baseClient.Authenticate(username, password);

            this._sessionStream = this._baseClient.StartShell();
            this._segmentedStream = null;
            // ConnectTimeout becomes the read timeout for every later read on this shell, WaitFor
            // included.
            this._sessionStream.ReadTimeout = this.ConnectTimeout;
            // Consumes output up to the first prompt so that later reads start after it.
            this._sessionStream.Read(commandPrompt);
        }

        public void Login(string server, string username, string usernameWaitString, string password, string passwordWaitString, string commandPrompt)
        {
            // Forwards to the four-argument Login; the two wait strings are not passed on.
            Login(server, username, password, commandPrompt);
        }

        public void Send(string buffer)
        {
            this._sessionStream.Write(buffer);
        }

        public void Close()
        {
            // There is no shell to dispose when Login has not started one.
            this._sessionStream?.Dispose();
            this._baseClient.Close();
        }
        #endregion
    }
}
