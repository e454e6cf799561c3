/*
 * Chooses the FTP client for a server: the encrypted SFTP client when the server's SystemDefault
 * parameter is a CorrespondenceModel that reports SSL for FTP, and the framework FTP client
 * otherwise.
 */
using Midarel.Entity;
using Midarel.SCS.Entity;

namespace Midarel.SCS.Connects
{
    #region "FtpClientFactory"
    /// <summary>
    /// FtpClient生成クラス定義
    /// </summary>
    public static class FtpClientFactory
    {
        #region "メソッド"
       /// <summary>
       /// FtpClient生成
       /// </summary>
       /// <param name="server">接続サーバー</param>
       /// <returns>ファイルクライアント</returns>
        public static IFtpClient Create(ServerEntity server)
        {
            // A missing parameter, or one of another type, makes the as cast yield null, so the
            // plain client is returned and no exception is thrown.
            var correspondence = server.GetParameter("SystemDefault") as CorrespondenceModel;
            if (correspondence != null && correspondence.IsConnectionSSL(ConnectionMethodType.FTP))
            {
                // 暗号化SFTPクライアント生成クラスを返します。
                return new DartSftpClient();
            }
            else
            {
                // 通常FTPクライアント 生成クラスを返します。
                return new FrameworkFtpClient();
            }
        }
        #endregion
    }
    #endregion
}
