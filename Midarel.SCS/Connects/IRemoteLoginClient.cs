/*
 * Common contract for remote command-line sessions, implemented by the Telnet wrapper and the SSH
 * client that RemoteLoginFactory picks. A typical session sets the timeouts and Charset, logs in,
 * sends commands with Send, reads replies through WaitFor or Stream, and ends with Close.
 */
using PSC.Framework.Net;

namespace Midarel.SCS.Connects
{
    public interface IRemoteLoginClient
    {
        /// <summary>
        /// 接続時のタイムアウト(ms)
        /// </summary>
        int ConnectTimeout { set; get; }

        /// <summary>
        /// 受信時のタイムアウト(ms)
        /// </summary>
        int ReceiveTimeout { set; get; }

        /// <summary>
        /// 文字列エンコード方式
        /// </summary>
        string Charset { set; get; }

        SegmentedStream Stream { get; }

        bool Connected { get; }

        /// <summary>
        /// 指定した文字列が来るまで受信します。（これをPromptに使います）
        /// </summary>
        string WaitFor(string prompt);

        /// <summary>
        /// ログインします。login:→username,password:→passwordと入力します。
        /// </summary>
        void Login(string server, string username, string password, string commandPrompt);

        /// <summary>
        /// For servers whose prompts differ from login: and password:; each wait string stands in
        /// for the matching default prompt.
        /// </summary>
        void Login(string server, string username, string usernameWaitString, string password, string passwordWaitString, string commandPrompt);

        void Send(string buffer);

        void Close();
    }
}
