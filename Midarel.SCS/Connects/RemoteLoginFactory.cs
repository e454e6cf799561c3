/*
 * Chooses the login client for a server: the SSH client when the server's SystemDefault parameter
 * is a CorrespondenceModel reporting SSL for Telnet, and the plain Telnet wrapper otherwise; it
 * mirrors FtpClientFactory but tests the Telnet flag.
 */
using Midarel.Entity;
using Midarel.SCS.Entity;

namespace Midarel.SCS.Connects
{
    /// <summary>
    /// IRemoteLoginClient生成クラス定義
    /// </summary>
    public static class RemoteLoginFactory
    {
        /// <summary>
        /// IRemoteLoginClient生成
        /// </summary>
        /// <param name="server">接続サーバー</param>
        /// <returns>リモートログイン</returns>
        public static IRemoteLoginClient Create(ServerEntity server)
        {
            // A missing or differently typed parameter yields null from the cast, so the plain
            // Telnet client is used.
            var correspondence = server.GetParameter("SystemDefault") as CorrespondenceModel;
            if (correspondence != null && correspondence.IsConnectionSSL(ConnectionMethodType.Telnet))
            {
                // 暗号化ログインクライアント生成クラスを返します。
                return new DartSshClient();
            }
            else
            {
                // 通常IRemoteLoginClient生成クラスを返します。
                return new FrameworkTelnetClient();
            }
        }
    }
}
