/*
 * Implements IFtpClient over SFTP by driving a Dart.Ssh Sftp instance on port 22, so callers can
 * make the same file-transfer calls they would make against a plain FTP client. Most operations
 * call Connect first when no session is open. Connect starts the blocking SSH connect on a worker
 * thread, polls two shared fields for the outcome within a time limit, then authenticates with
 * Username and Password. Listing fetches the remote directory and filters names locally with a
 * regular expression built from the wildcard pattern, and the multi-file Get and Delete calls
 * build on List. Transfers copy data in 1024-byte chunks between caller streams and either a
 * temporary file or the Sftp upload stream.
 */
using Dart.Ssh;
using PSC.Framework.Net.Ftp;
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using Midarel.SCS.Extensions;
using File = PSC.Framework.Net.Ftp.FtpFile;

namespace Midarel.SCS.Connects
{
    /// <summary>
    /// SFTP を使用して FTP 通信を行います。
    /// Dart.Netをラップしています。
    /// </summary>
    public class DartSftpClient : IFtpClient
    {
        /// <summary>
        /// Fixed SSH port; Connect writes it into the remote endpoint on every call, so no other
        /// port can be used.
        /// </summary>
        private const int PortNo = 22;
        private readonly Sftp _baseClient;
        /// <summary>
        /// Set to true by ConnectForSFTP on the worker thread when Sftp.Connect returns, and polled
        /// by Connect; it is reset to false before each new attempt.
        /// </summary>
        private bool _baseConnected = false;
        /// <summary>
        /// Holds the exception from a failed worker-thread connect so Connect can rethrow it on the
        /// caller's thread; null means no failure has been seen in the current attempt.
        /// </summary>
        private Exception _baseConnectError = null;
        /// <summary>
        /// Midarel.SCS.Connects.DartSftpClient のインスタンスを初期化します。
        /// </summary>
        public DartSftpClient() : base()
        {
            this._baseClient = new Dart.Ssh.Sftp();
        }

        /// <summary>
        /// Signature used to run ConnectForSFTP asynchronously through BeginInvoke, so Connect can
        /// wait on it with its own time limit.
        /// </summary>
        private delegate void ConnectForSFTPDelegate();
        #region プロパティ

        /// <summary>
        /// FTP サーバーのアドレス
        /// </summary>
        public string Server { get; set; }

        /// <summary>
        /// タイムアウト時間。
        /// </summary>
        public int Timeout { get; set; }

        /// <summary>
        /// FTP サーバーに関連付けられているユーザー名。
        /// </summary>
        public string Username { get; set; }

        /// <summary>
        /// FTP サーバーに関連付けられているパスワード。
        /// </summary>
        public string Password { get; set; }

        /// <summary>
        /// FTP サーバー転送のファイルの種類。
        /// </summary>
        public PSC.Framework.Net.Ftp.FileType FileType { get; set; }

        /// <summary>
        /// ファイルの送受信に使用する文字コード。
        /// </summary>
        public string Charset
        {
            get
            {
                // Reports the web name of the encoding the Sftp instance uses, such as "utf-8".
                return this._baseClient.Encoding.WebName;
            }
            set
            {
                // The name goes through Encoding.GetEncoding, which throws for a name it does not
                // know; Invoke uses this same encoding when it builds an FtpRequest.
                this._baseClient.Encoding = Encoding.GetEncoding(value);
            }
        }

        /// <summary>
        /// サーバに接続中の場合にのみ、true を返します。
        /// </summary>
        public bool Connected
        {
            get
            {
                // Any Dart client state other than closed counts as connected; the check compares
                // the ToInt forms of the state and of System.Data.ConnectionState.Closed.
                return (this._baseClient.State.ToInt() != System.Data.ConnectionState.Closed.ToInt());
            }
        }
        #endregion
        #region メソッド
        /// <summary>
        /// サーバにコマンドを送信して、その応答を受信します。
        /// </summary>
        /// <param name="command">実行するコマンド。</param>
        /// <returns>PSC.Framework.Net.Ftp.Invoke</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        public Invoke Invoke(FtpCommand command)
        {
            // Chains to the three-argument overload with an empty modifier and throwException
            // true.
            return Invoke(command, "");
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
            // Failures are rethrown because throwException is passed as true.
            return Invoke(command, modifier, true);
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
            // The request is built before any connect so that its RequireAuthentication flag can
            // decide whether to connect, and so that its text can label the returned Invoke, even
            // for commands this class does not carry out.
            FtpRequest request = FtpRequest.Create(command, modifier, this._baseClient.Encoding);
            PSC.Framework.Net.Response response;

            try
            {
                // Commands whose request needs no authentication run without opening a session;
                // all others connect first when no session is open.
                if (this.Connected == false && request.RequireAuthentication == true)
                {
                    this.Connect();
                }

                switch (command)
                {
                    case FtpCommand.CD:
                        {
                            // CD changes the Sftp working directory, which later calls that pass
                            // relative paths depend on.
                            this._baseClient.ChangeWorkingDirectory(modifier);
                            break;
                        }
                    case FtpCommand.DELE:
                        {
                            this._baseClient.Remove(modifier);
                            break;
                        }
                    case FtpCommand.LS:
                        {
                            // Listing through Invoke is refused; List filters the directory itself
                            // and returns a Listing.
                            throw new NotImplementedException("List メソッドを使用してください。");
                        }
                    case FtpCommand.MKD:
                        {
                            // The directory is created only when listing the modifier path returns
                            // no entries, so an existing non-empty directory of that name is left
                            // as it is.
                            if (this._baseClient.List(modifier).Count == 0)
                            {
                                // The new directory copies the permission bits of the current
                                // working directory. The mask 0x1FF keeps the nine owner, group
                                // and other read/write/execute bits: for example 0x41ED (directory
                                // type plus 755 octal) becomes 0x1ED, which is 755 octal.
                                int authority = Convert.ToInt32(this._baseClient.GetAttributes(this._baseClient.WorkingDirectory).Permissions) & 0x1FF;//10進数で511と一緒
                                this._baseClient.CreateDirectory(modifier, authority);
                            }
                            break;
                        }
                    case FtpCommand.RMD:
                        {
                            //ディレクトリの削除
                            this._baseClient.RemoveDirectory(modifier);
                            break;
                        }
                    default:
                        {
                            // Any command not handled above throws; when throwException is false
                            // this is swallowed like any other failure.
                            throw new NotImplementedException(request.ToString());
                        }
                }
            }
            catch (Exception)
            {
                // With throwException false every failure, NotImplementedException included, is
                // hidden and the caller gets the same empty response as a success.
                if (throwException == true)
                {
                    throw;
                }
            }
            //エラーの中身は当面考えない
            response = new PSC.Framework.Net.Response("");
            return new Invoke(request.ToString(), response);
        }
        #endregion
        #region ファイル転送管理
        void Connect()
        {
            // The endpoint is rewritten from Server and the fixed port on every call, with no
            // proxy, so a change to Server takes effect at the next connect.
            this._baseClient.Connection.Proxy = null;
            this._baseClient.Connection.RemoteEndPoint.HostNameOrAddress = this.Server;
            this._baseClient.Connection.RemoteEndPoint.Port = DartSftpClient.PortNo;

            // The connect step runs only when the client is closed; an already open session goes
            // straight to Authenticate below.
            if (this._baseClient.State.ToInt() == System.Data.ConnectionState.Closed.ToInt())
            {
                // Both shared fields are cleared before the worker starts so that a result left
                // from an earlier attempt cannot end this wait.
                this._baseConnected = false;
                this._baseConnectError = null;
                //Connectメソッドはサーバーに接続するまで復帰してこない。その為Timeoutを効かせる為BeginInvokeで呼び出す 
                new ConnectForSFTPDelegate(ConnectForSFTP).BeginInvoke(null, null);
                //タイムアウトの指定に従ってタイムアウトが起こるまで時間を数える
                Stopwatch t = new Stopwatch();
                // The wait allows 1.2 times Timeout in milliseconds and checks the shared fields
                // about once a second. With Timeout 10000 the loop runs for up to 12000 ms,
                // roughly twelve checks, leaving room for the worker's own Connect(Timeout) to
                // report first. With Timeout 0 or less the loop is skipped, so the method times
                // out unless the worker has already finished.
                t.Start();
                //Timeoutの指定時間は必ずSFTP接続のタイムアウトの時間より長くしないといけない
                while (this.Timeout * 1.2 > t.ElapsedMilliseconds)
                {
                    //接続が出来たらループを抜ける
                    if (this._baseConnected == true)
                    {
                        break;
                    }
                    //SFTP接続でのエラーが起こったら例外を投げる
                    if (this._baseConnectError != null)
                    {
                        // The worker's exception is rethrown here with its original type, on the
                        // caller's thread.
                        throw this._baseConnectError;
                    }
                    // Because of the one-second sleep, a successful connect can be noticed up to a
                    // second late.
                    Thread.Sleep(1000);
                }
                //タイムアウトが起こっていたら例外を投げる
                //または上のSFTP接続でのエラーの中でエラー処理が行われなかった場合
                if (this._baseConnected == false)
                {
                    // A connect error that arrives after the last check also ends up here as a
                    // timeout, because only _baseConnected is tested after the loop.
                    this._baseClient.Abort();
                    throw new TimeoutException("一定時間内に SFTP で接続出来ませんでした。");
                }
            }

            // Authentication runs on every Connect call, including when the session was already
            // open, so Username and Password must be set before the first operation that connects.
            this._baseClient.Authenticate(this.Username, this.Password);
        }
        void ConnectForSFTP()
        {
            try
            {
                // Runs on a thread-pool thread through BeginInvoke; Sftp.Connect is given the same
                // Timeout value that Connect scales for its wait.
                this._baseClient.Connect(this.Timeout);
                this._baseConnected = true;
            }
            catch (Exception e)
            {
                // The exception is stored rather than thrown because nothing observes the
                // asynchronous call's result; Connect picks it up from the field.
                this._baseConnectError = e;
            }
        }
        /// <summary>
        /// Kept as an empty member so that IFtpClient callers can call it on either client type.
        /// </summary>
        public void ApplyExtension()
        {
            //SSHにはApplyExtensionはない
            return;
        }

        public void Clear()
        {
            //SSHにはClearはない
            return;
        }

        public void Clear(int milliseconds)
        {
            //SSHにはClearはない
            return;
        }
        /// <summary>
        /// サーバーへの接続を閉じリソースを解放します。
        /// </summary>
        public void Close()
        {
            // Close is skipped when the client already reads as closed, so a second call does
            // nothing.
            if (this.Connected == true)
            {
                this._baseClient.Close();
            }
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
            // Connects on demand, as List, Get, Put and Delete do, so SetDirectory can be the
            // first call made.
            if (this.Connected == false)
            {
                this.Connect();
            }
            this._baseClient.ChangeWorkingDirectory(remoteDirectory);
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
            // Passing an empty path lists the current working directory.
            return List(searchPattern, "", full);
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
            if (this.Connected == false)
            {
                this.Connect();
            }

            // "*" and "**" become an empty pattern, which as a regular expression matches every
            // name.
            if ((searchPattern.Equals("*", StringComparison.OrdinalIgnoreCase) == true) || (searchPattern.Equals("**", StringComparison.OrdinalIgnoreCase) == true))
            {
                searchPattern = string.Empty;
            }
            else if (searchPattern.StartsWith("*", StringComparison.OrdinalIgnoreCase) == true)
            {
                // Only a leading "*" is removed; in the rest every character stands for itself
                // but "*" (any characters) and "?" (one character), so "a*.b" matches "ax.b".
                searchPattern = searchPattern.Substring(1, searchPattern.Length - 1);
            }

            // Escaping first makes every character literal; then the escaped \* and \? are turned
            // back into .* and . as wildcards. The regex is not anchored, so it can match anywhere
            // in the name: "*.txt" becomes "\.txt" and matches both "a.txt" and "a.txt.bak".
            // Matching ignores case.
            Regex r = new Regex(Regex.Escape(searchPattern).Replace(@"\*", ".*").Replace(@"\?", "."), RegexOptions.IgnoreCase | RegexOptions.Compiled);
            StringBuilder listBuilder = new StringBuilder();

            // Only file names are matched, but the server's long listing line of each match is
            // kept, one per line, and handed to the non-public Listing constructor together with
            // path and full.
            foreach (var item in this._baseClient.List(path))
            {
                if (r.IsMatch(item.FileName) == true)
                {
                    listBuilder.AppendLine(item.LongEntry);
                }
            }
            //リストビルダからリスト構造を返す。
            return (Listing)Activator.CreateInstance(typeof(Listing), BindingFlags.Instance | BindingFlags.NonPublic, null, new object[] { listBuilder.ToString(), path, full }, null);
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
            // A null remoteFileName throws NullReferenceException from Trim before this check; an
            // empty or whitespace-only name gets the ArgumentException.
            if (string.IsNullOrEmpty(remoteFileName.Trim()) == true)
            {
                throw new ArgumentException("要求された引数に無効な文字が含まれているか、引数が空か、または空白スペースのみが含まれています。", "remoteFileName");
            }

            if (string.IsNullOrEmpty(localFileName.Trim()) == true)
            {
                // With no local name, the file is written in the process's current directory under
                // the remote file's name, so "in/a.txt" becomes "a.txt".
                localFileName = Path.GetFileName(remoteFileName);
            }

            File file = null;
            // FileMode.Create truncates an existing local file, so a download that fails partway
            // can leave it empty or partial.
            using (FileStream localStream = new FileStream(localFileName, FileMode.Create, FileAccess.Write))
            {
                file = this.Get(remoteFileName, localStream);
                // The result is rebuilt through File's non-public constructor so it carries the
                // local path and the written length, keeps Count from the stream-based result, and
                // is marked Transferring.
                file = (File)Activator.CreateInstance(typeof(File), BindingFlags.Instance | BindingFlags.NonPublic, null, new object[] { localFileName, remoteFileName, localStream.Length, file.Count, FtpFileStatus.Transferring }, null);
            }
            return file;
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
            // Backslashes become slashes and a trailing slash is added, so "data\in" turns into
            // "data/in/"; an empty root stays empty and the working directory is listed.
            remoteRoot = remoteRoot.Replace('\\', '/');

            if ((remoteRoot.Length > 0) && (remoteRoot.EndsWith("/") == false))
            {
                remoteRoot = (remoteRoot + "/");
            }

            List<File> files = new List<File>();

            foreach (ListEntry entry in this.List(searchPattern, remoteRoot, true))
            {
                // Only file entries are fetched. The remote path is entry.Path plus the name with
                // any copy of that path removed, so Path "data/in/" with Name "data/in/a.txt" or
                // with Name "a.txt" both give "data/in/a.txt".
                if (entry.Type == EntryType.File)
                {
                    //カレントディレクトリにおけるRemoteFileNameにするため、一度メモリストリームに落としておく
                    string fullPath = entry.Path + entry.Name.Replace(entry.Path, string.Empty);
                    MemoryStream stream = new MemoryStream();
                    // Each file's content stays in its own MemoryStream, which is returned inside
                    // the File, so all downloaded files are held in memory together.
                    files.Add(this.Get(fullPath, stream));
                }
            }
            return files.ToArray();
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
            remoteRoot = remoteRoot.Replace('\\', '/');

            if ((remoteRoot.Length > 0) && (remoteRoot.EndsWith("/") == false))
            {
                remoteRoot = (remoteRoot + "/");
            }

            // The local root is normalized the other way, to backslashes with a trailing
            // backslash, so "C:/dl" becomes "C:\dl\". An empty localRoot stays empty, and
            // Path.GetFullPath then throws when the first file entry is reached.
            localRoot = localRoot.Replace('/', '\\');

            if ((localRoot.Length > 0) && (localRoot.EndsWith("\\") == false))
            {
                localRoot = (localRoot + "\\");
            }

            List<File> files = new System.Collections.Generic.List<File>();

            foreach (ListEntry entry in this.List(searchPattern, remoteRoot, true))
            {
                if (entry.Type == EntryType.File)
                {
                    // rootPath is the absolute form of localRoot; a relative root is resolved
                    // against the process's current directory.
                    string rootPath = Path.GetFullPath(localRoot);
                    string fullPath = rootPath;

                    if (subDirectories == true)
                    {

                        // With subDirectories the entry's remote folder is mirrored under the
                        // root: a leading slash is dropped and slashes become backslashes, so
                        // rootPath "C:\dl\" with Path "/in/sub" gives "C:\dl\in\sub\".
                        if ((entry.Path.Length > 0) && (entry.Path.StartsWith("/") == true))
                        {
                            fullPath = (fullPath + entry.Path.Substring(1).Replace('/', '\\'));
                        }
                        else
                        {
                            fullPath = (fullPath + entry.Path.Replace('/', '\\'));
                        }

                        if ((entry.Path.Length > 0) && (entry.Path.EndsWith("/") == false))
                        {
                            fullPath = (fullPath + "\\");
                        }

                        // A remote path whose ".." segments would resolve outside rootPath is
                        // skipped before any local folder is created for it.
                        if (IsWithinDirectory(rootPath, fullPath) == false)
                        {
                            continue;
                        }

                        if (Directory.Exists(fullPath) == false)
                        {
                            Directory.CreateDirectory(fullPath);
                        }
                    }

                    // The local name joins the folder with the entry name after removing any copy
                    // of entry.Path, the same way the remote path is formed.
                    string path = (fullPath + entry.Name.Replace(entry.Path, string.Empty));

                    // Checked again because the name part can itself lead out of the folder.
                    if (IsWithinDirectory(rootPath, path) == false)
                    {
                        continue;
                    }

                    // With synchronize, a local file whose length equals the listed Size is taken
                    // as up to date and left out of the result; only a size difference triggers a
                    // new download.
                    if ((synchronize == true) && (System.IO.File.Exists(path) == true) && (new FileInfo(path).Length == entry.Size))
                    {
                        continue;
                    }

                    // The remote download path is formed from the entry alone, independent of the
                    // local mapping above.
                    string downloadPath = (entry.Path + entry.Name.Replace(entry.Path, string.Empty));
                    files.Add(this.Get(downloadPath, path));
                }
            }
            return files.ToArray();
        }

        private static bool IsWithinDirectory(string rootPath, string path)
        {
            // A trailing backslash is forced onto the root so that a sibling folder sharing its
            // prefix is not taken as inside: with root "C:\dl", the path "C:\dl2\x" fails while
            // "C:\dl\x" passes.
            string root = rootPath.EndsWith("\\") ? rootPath : (rootPath + "\\");
            // The path is made absolute so that "." and ".." segments are collapsed before the
            // comparison, which ignores case.
            string full = Path.GetFullPath(path);
            // The root itself, given without a trailing backslash, also counts as inside.
            return full.StartsWith(root, StringComparison.OrdinalIgnoreCase) || string.Equals(full, rootPath, StringComparison.OrdinalIgnoreCase);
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
            if (this.Connected == false)
            {
                this.Connect();
            }

            // The Sftp download goes to a temporary file first and is then copied into the
            // caller's stream. The temporary file is deleted in the finally block whether the
            // download or the copy succeeds or throws.
            var localFileName = Path.GetTempFileName();
            try
            {
                // CopyMode.Overwrite is needed because GetTempFileName has already created the
                // empty file.
                this._baseClient.Get(remoteFileName, localFileName, CopyMode.Overwrite);

                byte[] b = new byte[1024];
                using (FileStream transferStream = new FileStream(localFileName, FileMode.Open, FileAccess.Read))
                {

                    // Copies in 1024-byte blocks until the read position reaches the temporary
                    // file's length; localStream is left positioned after the copied data and is
                    // not rewound.
                    while (transferStream.Position < transferStream.Length)
                    {
                        int size = transferStream.Read(b, 0, b.Length);
                        localStream.Write(b, 0, size);
                    }
                }
            }
            finally
            {
                //一時ファイル削除
                System.IO.File.Delete(localFileName);
            }

            // The returned File wraps the caller's stream, which remains the caller's to dispose.
            return new File(localStream, remoteFileName);
        }

        /// <summary>
        /// ローカルのファイルを FTP サーバーのリモートディレクトリにコピーします。
        /// </summary>
        /// <param name="localFiles">転送するファイル群</param>
        /// <param name="remoteRoot">後方互換性のために残されています。</param>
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
            remoteRoot = remoteRoot.Replace('\\', '/');

            if ((remoteRoot.Length > 0) && (remoteRoot.EndsWith("/") == false))
            {
                remoteRoot = (remoteRoot + "/");
            }

            List<File> files = new List<File>();
            foreach (File file in localFiles)
            {
                // An entry with no local name but a stream is uploaded from the stream. Otherwise
                // LocalFileName is used, and the Put call throws when that name is null or blank.
                if (string.IsNullOrEmpty(file.LocalFileName) && (file.LocalStream != null))
                {
                    // A stream that cannot seek or cannot read is passed over without an error, so
                    // the result can have fewer entries than localFiles.
                    if (file.LocalStream.CanSeek && file.LocalStream.CanRead)
                    {
                        file.LocalStream.Seek(0, SeekOrigin.Begin);
                        files.Add(this.Put(file.LocalStream, file.RemoteFileName));
                    }
                }
                else
                {
                    files.Add(this.Put(file.LocalFileName, file.RemoteFileName));
                }
            }

            return files.ToArray();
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
            // A null name throws NullReferenceException from Trim; an empty or whitespace-only
            // name throws ArgumentException.
            if (string.IsNullOrEmpty(localFileName.Trim()) == true)
            {
                throw new ArgumentException("要求された引数に無効な文字が含まれているか、引数が空か、または空白スペースのみが含まれています。", "localFileName");
            }

            if (string.IsNullOrEmpty(remoteFileName.Trim()) == true)
            {
                // A blank remote name uploads the file under its own name into the current remote
                // directory, so "C:\out\a.csv" becomes "a.csv".
                remoteFileName = Path.GetFileName(localFileName);
            }

            File file = null;
            // FileShare.Read lets other readers keep the file open during the upload.
            using (FileStream localStream = new FileStream(localFileName, FileMode.Open, FileAccess.Read, FileShare.Read))
            {
                file = this.Put(localStream, remoteFileName);
                // Rebuilt through File's non-public constructor to carry the local path and length
                // with Transferring status, as in the single-file Get.
                file = (File)Activator.CreateInstance(typeof(File), BindingFlags.Instance | BindingFlags.NonPublic, null, new object[] { localFileName, remoteFileName, localStream.Length, file.Count, FtpFileStatus.Transferring }, null);
            }
            return file;
        }

        /// <summary>
        /// ローカルのファイルを FTP サーバーのリモートディレクトリにコピーします。
        /// </summary>
        /// <param name="localRoot">送信元のディレクトリのパス。</param>
        /// <param name="searchPattern">送信するファイルのパターン</param>
        /// <param name="remoteRoot">送信先のディレクトリのパス。</param>
        /// <param name="subDirectories">転送の対象に含めるサブディレクトリを含むかどうかを示す値。</param>
        /// <param name="synchronize">後方互換性のために残されています。</param>
        /// <returns>WinFtp.File</returns>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// サーバアドレスが有効ではない場合。
        /// </exception>
        /// <exception cref="PSC.Framework.Net.Ftp.FtpRequestException">
        /// FTP サーバーに接続していない場合。
        /// </exception>
        /// <remarks>
        /// synchronizeは無視される仕様
        /// </remarks>
        public File[] Put(string localRoot, string searchPattern, string remoteRoot, bool subDirectories, bool synchronize)
        {
            remoteRoot = remoteRoot.Replace('\\', '/');

            if ((remoteRoot.Length > 0) && (remoteRoot.EndsWith("/") == false))
            {
                remoteRoot += "/";
            }

            localRoot = localRoot.Replace('/', '\\');

            if ((localRoot.Length > 0) && localRoot.EndsWith("\\") == false)
            {
                localRoot += "\\";
            }

            List<File> files = new System.Collections.Generic.List<File>();

            DirectoryInfo directory = new DirectoryInfo(localRoot);
            // DirectoryInfo.GetFiles applies searchPattern to the files directly in localRoot
            // only, so nothing in its subfolders is sent.
            FileInfo[] fileInfos = directory.GetFiles(searchPattern);

            foreach (FileInfo fileInfo in fileInfos)
            {
                string fileName = fileInfo.FullName;
                string remoteFile = fileInfo.Name;

                if (subDirectories == true)
                {
                    // With subDirectories the remote name gets only the local root's own folder
                    // name joined by "/"; files are taken from the top level of localRoot only,
                    // and synchronize is not used.
                    remoteFile = (directory.Name + "/" + remoteFile);
                }

                // For example, remoteRoot "up/", localRoot "C:\out\" and file "a.csv" give
                // "up/a.csv", or "up/out/a.csv" with subDirectories.
                remoteFile = (remoteRoot + remoteFile);

                // Files are sent one at a time through Put(string, string), in the order GetFiles
                // returned them; an exception stops the rest.
                files.Add(this.Put(fileName, remoteFile));
            }
            return files.ToArray();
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
            if (this.Connected == false)
            {
                this.Connect();
            }
            // The remote write stream from _baseClient.Put is disposed by the using block after
            // the last write, and also when a write throws.
            using (Stream transferStream = _baseClient.Put(remoteFileName))
            {
                byte[] b = new byte[1024];
                if (localStream.CanSeek == true)
                {
                    // Rewinding sends the whole stream even if the caller left its position at the
                    // end; a non-seekable stream is sent from wherever it stands.
                    localStream.Seek(0, SeekOrigin.Begin);
                }

                while (true)
                {
                    // Reads in 1024-byte blocks until Read returns 0 at the end of the stream.
                    int size = localStream.Read(b, 0, b.Length);

                    if (size == 0)
                    {
                        break;
                    }

                    transferStream.Write(b, 0, size);
                }
                return new File(localStream, remoteFileName);
            }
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
            // An empty remoteRoot makes the listing run on the current working directory.
            return this.Delete(string.Empty, searchPattern, subDirectories, removeEmptyDirectories);
        }

        /// <summary>
        /// FTP サーバー上のファイルを削除します。
        /// </summary>
        /// <param name="remoteRoot">後方互換性のために残されています。</param>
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
            if (this.Connected == false)
            {
                this.Connect();
            }

            remoteRoot = remoteRoot.Replace('\\', '/');

            if ((remoteRoot.Length > 0) && (remoteRoot.EndsWith("/") == false))
            {
                remoteRoot += "/";
            }

            // remoteRoot "in" and name "a.txt" give "in/a.txt"; with an empty root, the name is
            // removed relative to the working directory.
            string path = remoteRoot + remoteFileName;
            this._baseClient.Remove(path);
            // Built through File's non-public constructor with the name as given and Deleted
            // status; a failed Remove throws before this point.
            return (File)Activator.CreateInstance(typeof(File), BindingFlags.Instance | BindingFlags.NonPublic, null, new object[] { remoteFileName, FtpFileStatus.Deleted }, null);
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
            if (this.Connected == false)
            {
                this.Connect();
            }

            remoteRoot = remoteRoot.Replace('\\', '/');

            if ((remoteRoot.Length > 0) && (remoteRoot.EndsWith("/") == false))
            {
                remoteRoot = (remoteRoot + "/");
            }

            List<File> files = new List<File>();

            // Every matching entry from List is a candidate for removal, directories included.
            foreach (ListEntry entry in this.List(searchPattern, remoteRoot, true))
            {
                // Entries of unknown type and the "." and ".." directory entries are never
                // removed.
                if ((entry.Type == EntryType.Unknown) || (entry.Name == ".") || (entry.Name == ".."))
                {
                    continue;
                }
                string fullPath = (entry.Path + entry.Name.Replace(entry.Path, string.Empty));

                // When the listing gives no path, the name is joined to remoteRoot instead.
                if (string.IsNullOrEmpty(entry.Path) == true)
                {
                    fullPath = (remoteRoot + entry.Name);
                }

                // Files and links keep the Deleted status.
                FtpFileStatus status = FtpFileStatus.Deleted;
                switch (entry.Type)
                {
                    case EntryType.Directory:
                        // A directory gets Removed status only when the value RemoveDirectory
                        // returns has zero length; otherwise it is reported as Deleted.
                        if (this._baseClient.RemoveDirectory(fullPath).Length == 0)
                        {
                            status = FtpFileStatus.Removed;
                        }

                        break;
                    case EntryType.File:
                    case EntryType.Link:
                        this._baseClient.Remove(fullPath);
                        break;
                }
                // The reported name is the listed entry name, not the full path that was removed.
                files.Add((File)Activator.CreateInstance(typeof(File), BindingFlags.Instance | BindingFlags.NonPublic, null, new object[] { entry.Name, status }, null));
            }

            return files.ToArray();
        }
        #endregion
    }
}
