using PSC.Framework.Net.Ftp;
using System.IO;
using File = PSC.Framework.Net.Ftp.FtpFile;

namespace Midarel.SCS.Connects
{
    /// <summary>
    /// FtpClient をラップするクラスを提供します。
    /// </summary>
    public class FrameworkFtpClient : IFtpClient
    {
        /// <summary>
        /// Every member passes straight to FtpClient, so behaviour, defaults and exceptions are
        /// those of FtpClient.
        /// </summary>
        private readonly FtpClient _baseClient;
        /// <summary>
        /// Midarel.SCS.Connects.FrameworkFtpClient のインスタンスを初期化します。
        /// </summary>
        public FrameworkFtpClient() : base()
        {
            // One FtpClient per wrapper; the wrapper keeps no state of its own.
            this._baseClient = new FtpClient();
        }

        #region プロパティ

        /// <summary>
        /// FTP サーバーのアドレス
        /// </summary>
        public string Server
        {
            get
            {
                return this._baseClient.Server;
            }
            set
            {
                // The connection values are stored on the underlying client, so changing them here
                // changes FtpClient directly.
                this._baseClient.Server = value;
            }
        }

        /// <summary>
        /// タイムアウト時間。
        /// </summary>
        public int Timeout
        {
            get
            {
                return this._baseClient.Timeout;
            }
            set
            {
                // Unlike the SFTP wrapper, this value goes straight to FtpClient with no extra
                // margin added.
                this._baseClient.Timeout = value;
            }
        }

        /// <summary>
        /// FTP サーバーに関連付けられているユーザー名。
        /// </summary>
        public string Username
        {
            get
            {
                return this._baseClient.Username;
            }
            set
            {
                this._baseClient.Username = value;
            }
        }

        /// <summary>
        /// FTP サーバーに関連付けられているパスワード。
        /// </summary>
        public string Password
        {
            get
            {
                return this._baseClient.Password;
            }
            set
            {
                this._baseClient.Password = value;
            }
        }

        /// <summary>
        /// FTP サーバー転送のファイルの種類。
        /// </summary>
        public PSC.Framework.Net.Ftp.FileType FileType
        {
            get
            {
                return this._baseClient.FileType;
            }
            set
            {
                this._baseClient.FileType = value;
            }
        }

        /// <summary>
        /// ファイルの送受信に使用する文字コード。
        /// </summary>
        public string Charset
        {
            get
            {
                return this._baseClient.Charset;
            }
            set
            {
                // Whether a name is checked is left to FtpClient; nothing is checked here.
                this._baseClient.Charset = value;
            }
        }

        /// <summary>
        /// サーバに接続中の場合にのみ、true を返します。
        /// </summary>
        public bool Connected
        {
            get
            {
                // Reports FtpClient's own connection flag rather than reading a socket state.
                return this._baseClient.Connected;
            }
        }
        #endregion

        #region メソッド

        /// <summary>
        /// サーバにコマンドを送信して、その応答を受信します。
        /// </summary>
        /// <param name="command">実行するコマンド。</param>
        /// <returns>WinFtp.Invoke</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public Invoke Invoke(FtpCommand command)
        {
            // Connecting and authenticating on demand, if done at all, are left to FtpClient.
            return this._baseClient.Invoke(command);
        }

        /// <summary>
        /// サーバにコマンドを送信して、その応答を受信します。
        /// </summary>
        /// <param name="command">実行するコマンド。</param>
        /// <param name="modifier">コマンド実行に必要な修飾語。</param>
        /// <returns>WinFtp.Invoke</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public Invoke Invoke(FtpCommand command, string modifier)
        {
            return this._baseClient.Invoke(command, modifier);
        }

        /// <summary>
        /// サーバにコマンドを送信して、その応答を受信します。
        /// </summary>
        /// <param name="command">実行するコマンド。</param>
        /// <param name="modifier">コマンド実行に必要な修飾語。</param>
        /// <param name="throwException">コマンド実行に失敗した場合、例外を返すかどうかを示す値。</param>
        /// <returns>WinFtp.Invoke</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public Invoke Invoke(FtpCommand command, string modifier, bool throwException)
        {
            // Whether failures are swallowed depends on FtpClient's handling of throwException.
            return this._baseClient.Invoke(command, modifier, throwException);
        }

        public void ApplyExtension()
        {
            // Sends the client's extension commands, unlike the SFTP wrapper where this does
            // nothing.
            this._baseClient.ApplyExtension();
        }

        public void Clear()
        {
            // Passed through to FtpClient; the SFTP wrapper does nothing here.
            this._baseClient.Clear();
        }

        public void Clear(int milliseconds)
        {
            // The timeout in milliseconds is passed to FtpClient without change.
            this._baseClient.Clear(milliseconds);
        }

        /// <summary>
        /// サーバーへの接続を閉じリソースを解放します。
        /// </summary>
        public void Close()
        {
            // Called even when not connected; what that does is up to FtpClient.
            this._baseClient.Close();
        }

        /// <summary>
        /// FTP サーバー上の作業ディレクトリを設定します。
        /// </summary>
        /// <param name="remoteDirectory">remoteDirectory as string, 設定する remoteDirectory。</param>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public void SetDirectory(string remoteDirectory)
        {
            // Changes the working directory used by later relative paths.
            this._baseClient.SetDirectory(remoteDirectory);
        }

        /// <summary>
        /// FTP サーバー上のリストを列挙して返します。
        /// 
        /// プログラムの後方互換性が崩れる理由により、ディレクトリのパスは取得されるファイルリストのパス間で共有されないように配慮する必要があります。
        /// </summary>
        /// <param name="searchPattern">`as string, サーバー文字列がファイル名を照合するパターン。</param>
        /// <param name="full">完全一致で照合するかどうかを示す値。</param>
        /// <returns>WinFtp.ListEntry</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public Listing List(string searchPattern, bool full)
        {
            // The pattern is passed as given, to the FTP server; the SFTP wrapper matches '*' and '?' itself.
            return this._baseClient.List(searchPattern, full);
        }

        /// <summary>
        /// FTP サーバー上のリストを列挙して返します。
        /// 
        /// プログラムの後方互換性が崩れる理由により、ディレクトリのパスは取得されるファイルリストのパス間で共有されないように配慮する必要があります。
        /// </summary>
        /// <param name="searchPattern">`as string, サーバー文字列がファイル名を照合するパターン。</param>
        /// <param name="path">`as string, リストを取得する対象のパス</param>
        /// <param name="full">完全一致で照合するかどうかを示す値。</param>
        /// <returns>WinFtp.ListEntry</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public Listing List(string searchPattern, string path, bool full)
        {
            // The path is passed through as given, without the slash handling done by the SFTP
            // wrapper.
            return this._baseClient.List(searchPattern, path, full);
        }

        /// <summary>
        /// FTP サーバー上のファイルを取得します。
        /// </summary>
        /// <param name="remoteFileName">サーバー上のファイルのパス。</param>
        /// <param name="localFileName">ローカルのファイルパス。</param>
        /// <returns>WinFtp.File</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public File Get(string remoteFileName, string localFileName)
        {
            // Empty-name handling is left to FtpClient.
            return this._baseClient.Get(remoteFileName, localFileName);
        }

        /// <summary>
        /// FTP サーバー上のファイルを取得します。
        /// </summary>
        /// <param name="remoteRoot">ダウンロードするディレクトリのパス。</param>
        /// <param name="searchPattern">対象のファイルを取得します。</param>
        /// <param name="subDirectories">ダウンロードの対象に含めるサブディレクトリが含まれるがどうかを示す値。</param>
        /// <returns>WinFtp.File</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public File[] Get(string remoteRoot, string searchPattern, bool subDirectories)
        {
            // Whether subDirectories is honoured here is up to FtpClient.
            return this._baseClient.Get(remoteRoot, searchPattern, subDirectories);
        }

        /// <summary>
        /// FTP サーバー上のファイルを取得します。
        /// </summary>
        /// <param name="remoteRoot">ダウンロードするディレクトリのパス。</param>
        /// <param name="searchPattern">対象のファイルを取得します。</param>
        /// <param name="localRoot">ローカルにダウンロードするディレクトリのパス。</param>
        /// <param name="subDirectories">ダウンロードの対象に含めるサブディレクトリが含まれるがどうかを示す値。</param>
        /// <param name="synchronize">同期を行うかどうかを示す値。</param>
        /// <returns>WinFtp.File</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public File[] Get(string remoteRoot, string searchPattern, string localRoot, bool subDirectories, bool synchronize)
        {
            // Synchronize is passed on, and its rules are those of FtpClient.
            return this._baseClient.Get(remoteRoot, searchPattern, localRoot, subDirectories, synchronize);
        }

        /// <summary>
        /// FTP サーバー上のファイルを取得します。
        /// </summary>
        /// <param name="remoteFileName">'サーバー上のファイルの名前。</param>
        /// <param name="localStream">サーバー上のファイル受信するためのストリーム。</param>
        /// <returns>WinFtp.File</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public File Get(string remoteFileName, Stream localStream)
        {
            // Position and ownership of the stream follow FtpClient's rules.
            return this._baseClient.Get(remoteFileName, localStream);
        }

        /// <summary>
        /// ローカルのファイルを FTP サーバーのリモートディレクトリにコピーします。
        /// </summary>
        /// <param name="localFiles">転送するファイル群</param>
        /// <param name="remoteRoot">送信先のディレクトリのパス。</param>
        /// <param name="subDirectories">サーバー上のファイルを含むかどうかを示す値。</param>
        /// <returns>WinFtp.File</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public File[] Put(File[] localFiles, string remoteRoot, bool subDirectories)
        {
            // remoteRoot is passed on here, whereas the SFTP wrapper takes target paths from each
            // file.
            return this._baseClient.Put(localFiles, remoteRoot, subDirectories);
        }

        /// <summary>
        /// ローカルのファイルを FTP サーバーのリモートディレクトリにコピーします。
        /// </summary>
        /// <param name="localFileName">送信元の、ローカルのファイルのパス。</param>
        /// <param name="remoteFileName">送信先の、remoteFileName。</param>
        /// <returns>WinFtp.File</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public File Put(string localFileName, string remoteFileName)
        {
            // Empty-name handling is left to FtpClient.
            return this._baseClient.Put(localFileName, remoteFileName);
        }

        /// <summary>
        /// ローカルのファイルを FTP サーバーのリモートディレクトリにコピーします。
        /// </summary>
        /// <param name="localRoot">送信元のディレクトリのパス。</param>
        /// <param name="searchPattern">送信するファイルのパターン</param>
        /// <param name="remoteRoot">送信先のディレクトリのパス。</param>
        /// <param name="subDirectories">転送の対象に含めるサブディレクトリを含むかどうかを示す値。</param>
        /// <param name="synchronize">同期を行うかどうかを示す値。</param>
        /// <returns>WinFtp.File</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public File[] Put(string localRoot, string searchPattern, string remoteRoot, bool subDirectories, bool synchronize)
        {
            // Unlike the SFTP wrapper, synchronize is passed on and not dropped.
            return this._baseClient.Put(localRoot, searchPattern, remoteRoot, subDirectories, synchronize);
        }

        /// <summary>
        /// ローカルのファイルを FTP サーバーのリモートディレクトリにコピーします。
        /// </summary>
        /// <param name="localStream">送信するデータを含むストリーム。</param>
        /// <param name="remoteFileName">送信先の、ファイルの名前。</param>
        /// <returns>WinFtp.File</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public File Put(Stream localStream, string remoteFileName)
        {
            // Whether the stream is rewound first is decided by FtpClient.
            return this._baseClient.Put(localStream, remoteFileName);
        }

        /// <summary>
        /// FTP サーバー上のファイルを削除します。
        /// </summary>
        /// <param name="searchPattern">対象のファイルが格納されているディレクトリ</param>
        /// <param name="subDirectories">転送の対象に含めるサブディレクトリを含むかどうかを示す値。</param>
        /// <param name="removeEmptyDirectories">ファイルの削除後、対象となっているディレクトリが空の場合、空のディレクトリをサーバから削除するかどうかを示す値。</param>
        /// <returns>WinFtp.File</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public File[] Delete(string searchPattern, bool subDirectories, bool removeEmptyDirectories)
        {
            // The overload without a root is used as it is, not sent through the four-argument
            // Delete.
            return this._baseClient.Delete(searchPattern, subDirectories, removeEmptyDirectories);
        }

        /// <summary>
        /// FTP サーバー上のファイルを削除します。
        /// </summary>
        /// <param name="remoteRoot">削除対象のディレクトリのパス。</param>
        /// <param name="remoteFileName">削除するファイルの名前。</param>
        /// <returns>WinFtp.File</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public File Delete(string remoteRoot, string remoteFileName)
        {
            // How remoteRoot and the file name are joined is decided by FtpClient.
            return this._baseClient.Delete(remoteRoot, remoteFileName);
        }

        /// <summary>
        /// FTP サーバー上のファイルを削除します。
        /// </summary>
        /// <param name="remoteRoot">対象のファイルが格納されているディレクトリ</param>
        /// <param name="searchPattern">転送の対象を特定するファイルパターン。</param>
        /// <param name="subDirectories">転送の対象に含めるサブディレクトリを含むかどうかを示す値。</param>
        /// <param name="removeEmptyDirectories">ファイルの削除後、対象となっているディレクトリが空の場合、空のディレクトリをサーバから削除するかどうかを示す値。</param>
        /// <returns>WinFtp.File</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public File[] Delete(string remoteRoot, string searchPattern, bool subDirectories, bool removeEmptyDirectories)
        {
            // subDirectories and removeEmptyDirectories are passed on; the SFTP wrapper does not
            // use them.
            return this._baseClient.Delete(remoteRoot, searchPattern, subDirectories, removeEmptyDirectories);
        }
        #endregion
    }
}
