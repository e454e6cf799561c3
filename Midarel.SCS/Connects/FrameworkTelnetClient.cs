/*
 * Adapts the framework's Telnet class to IRemoteLoginClient, so plain Telnet can be used through
 * the same interface as the encrypted client that RemoteLoginFactory may choose. Every member
 * forwards straight to one Telnet instance made in the constructor, so settings, connection state
 * and the stream all live in that object.
 */
using PSC.Framework.Net;
using PSC.Framework.Net.Telnet;

namespace Midarel.SCS.Connects
{
    public class FrameworkTelnetClient : IRemoteLoginClient
    {
        /// <summary>
        /// Created once in the constructor and never replaced, so a Close forwarded to it applies
        /// to the only instance this wrapper has.
        /// </summary>
        private readonly Telnet _baseClient;
        
        public FrameworkTelnetClient()
        {
            _baseClient = new Telnet();
        }

        /// <summary>
        /// Milliseconds, per the interface; the value is kept only in the wrapped client, and
        /// nothing here checks it for zero or negative values.
        /// </summary>
        public int ConnectTimeout
        {
            get
            {
                return _baseClient.ConnectTimeout;
            }
            set
            {
                _baseClient.ConnectTimeout = value;
            }
        }
        
        public int ReceiveTimeout
        {
            get
            {
                return _baseClient.ReceiveTimeout;
            }
            set
            {
                _baseClient.ReceiveTimeout = value;
            }
        }

        public string Charset
        {
            get
            {
                return _baseClient.Charset;
            }
            set
            {
                _baseClient.Charset = value;
            }
        }
        
        /// <summary>
        /// Read live from the wrapped client, so it reflects whatever Login and Close have done to
        /// that instance.
        /// </summary>
        public bool Connected
        {
            get
            {
                return _baseClient.Connected;
            }
        }
        
        public SegmentedStream Stream
        {
            get
            {
                return _baseClient.Stream;
            }
        }

        public string WaitFor(string prompt)
        {
            return _baseClient.WaitFor(prompt);
        }

        public void Login(string server, string username, string password, string commandPrompt)
        {
            _baseClient.Login(server, username, password, commandPrompt);
        }

        /// <summary>
        /// Lets a caller give its own wait strings for the username and password prompts, instead
        /// of the login: and password: prompts the four-argument form waits for.
        /// </summary>
        public void Login(string server, string username, string usernameWaitString, string password, string passwordWaitString, string commandPrompt)
        {
            _baseClient.Login(server, username, usernameWaitString, password, passwordWaitString, commandPrompt);
        }

        public void Send(string buffer)
        {
            _baseClient.Send(buffer);
        }

        public void Close()
        {
            _baseClient.Close();
        }
    }
}
