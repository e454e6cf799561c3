/*
 * Loads an action script from plain or encrypted XML and runs one operation of it against a
 * server, stepping through its actions in order. Each action uses a service (ping, FTP, remote
 * login, an external process, or a blank step that only gathers values) and may retry. Its results
 * go into an argument list that is handed to the invoker under the action's identifier. FTP and
 * remote-login clients persist between actions within one Execute call and are closed in its
 * finally block. Progress, state and per-action events go to optional handlers, marshalled through
 * SynchronizingObject when it is set.
 */
using System;
using System.Diagnostics;
using System.Threading;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.ComponentModel;
using PSC.Framework;
using PSC.Framework.Collections;
using PSC.Framework.Util;
using PSC.Framework.Serialization;
using PSC.Framework.Net;
using PSC.Framework.Net.Sockets;
using PSC.Framework.Net.Ftp;
using PSC.Framework.Net.Scripts;
using PSC.Framework.Security.Cryptography;
using PSC.Framework.Trace;
using PSC.Framework.UI.Forms.Control;
using Midarel.Controller;
using Midarel.Entity;
using Midarel.Manager;
using Midarel.SCS.Connects;
using Common = Midarel.Common;
using Midarel.SCS.Utility;

namespace Midarel.SCS.Manager {

    #region CommandManager クラス

    /// <summary>
    /// SCS の山上コマンドスクリプト制御クラスを提供します。
    /// </summary>
    public class CommandManager {

        #region 変数

        // プロパティ
        private ISynchronizeInvoke _synchronizingObject;
        /// <summary>
        /// Script file path: AppUtils.GetAppPath() combined with the "Script" app setting. Its
        /// extension decides whether Load and Save use plain or encrypted XML.
        /// </summary>
        private string _path;
        /// <summary>
        /// Local directory that FTP get and put combine relative names with, and that wildcard gets
        /// pass to the client as their target.
        /// </summary>
        private string _workDirectory;
        /// <summary>
        /// Script set by Load. Execute reads devices, scripts and actions from it, so Load must run
        /// before Execute.
        /// </summary>
        private Command _command;
        /// <summary>
        /// Receives each action's argument list under the action's Identifier, and is loaded once
        /// in the constructor.
        /// </summary>
        private AbstractInvoker _invoker;
        /// <summary>
        /// Keyed texts for progress messages and the "Complete" message. Execute calls ContainsKey
        /// on it, so it must be assigned before Execute.
        /// </summary>
        private Dictionary<string, string> _messages;
        /// <summary>
        /// Used by Process actions and disposed at the end of every Execute.
        /// </summary>
        private AbstractProcessManager _process;
        /// <summary>
        /// Writes exception details from failed Execute calls under the name "debug".
        /// </summary>
        private LogWriter _trace;

        // 進捗ステータス通知イベント
        private ProcessStateChangedEventHandler _processStateChanged;

        // 進捗率通知イベント
        private ProgressChangedEventHandler _progressChanged;

        // 状態変更通知イベント
        private StatusChangedEventHandler _statusChanged;

        // アクション実行イベント
        private ActionExecutionEventHandler _actionExecution;

        #endregion

        #region プロパティ

        /// <summary>
        /// 非同期操作に使用する System.ComponentModel.ISynchronizeInvoke を取得または設定します。
        /// </summary>
        public ISynchronizeInvoke SynchronizingObject {
            get { return this._synchronizingObject; }
            set { this._synchronizingObject = value; }
        }

        /// <summary>
        /// ワークディレクトリを取得または設定します。
        /// </summary>
        public string WorkDirectory {
            get { return this._workDirectory; }
            set { this._workDirectory = value; }
        }

        /// <summary>
        /// スクリプトで使用するメッセージを保持しているセットへの参照を取得または設定します。
        /// </summary>
        public Dictionary<string, string> Messages {
            get { return this._messages; }
            set { this._messages = value; }
        }

        #endregion

        #region イベント

        /// <summary>
        /// Execute() メソッドによって進捗ステータスが変更したときに発生します。
        /// </summary>
        public event ProcessStateChangedEventHandler ProcessStateChanged {
            add { this._processStateChanged += value; }
            remove { this._processStateChanged -= value; }
        }

        /// <summary>
        /// Execute() メソッドによって進捗率が変更したときに発生します。
        /// </summary>
        public event ProgressChangedEventHandler ProgressChanged {
            add { this._progressChanged += value; }
            remove { this._progressChanged -= value; }
        }

        /// <summary>
        /// 状態や進捗ステータスが変化したときに発生します。
        /// </summary>
        public event StatusChangedEventHandler StatusChanged {
            add { this._statusChanged += value; }
            remove { this._statusChanged -= value; }
        }

        /// <summary>
        /// スクリプトを実行したときに発生します。
        /// </summary>
        public event ActionExecutionEventHandler ActionExecution {
            add { this._actionExecution += value; }
            remove { this._actionExecution -= value; }
        }
        #endregion

        #region コンストラクタ

        /// <summary>
        /// 初期化します。
        /// </summary>
        /// <param name="invoker">ビューの状態工程を起動するハンドラ</param>
        public CommandManager(AbstractInvoker invoker) {
            // Resolved once here, so later changes to the "Script" setting do not affect this
            // instance.
            this._path = Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("Script"));
            this._trace = new LogWriter();
            this._trace.Name = "debug";
            this._invoker = invoker;
            // The invoker is loaded immediately, before any script is loaded or executed.
            this._invoker.Load();
        }

        /// <summary>
        /// 初期化します。
        /// </summary>
        /// <param name="invoker">ビューの状態工程を起動するハンドラ</param>
        /// <param name="process">プロセスを取扱うオブジェクト</param>
        public CommandManager(AbstractInvoker invoker, AbstractProcessManager process)
            : this(invoker) {
            // Only this constructor supplies the handler that Process actions call, so _process
            // stays null otherwise.
            this._process = process;
        }

        #endregion

        #region 参照

        /// <summary>
        /// スクリプトを読み込みます。
        /// </summary>
        public void Load() {
            // The extension check ignores case, so "Script.XML" also loads as plain XML, and any
            // other extension is treated as encrypted.
            if (this._path.EndsWith(".xml", StringComparison.InvariantCultureIgnoreCase)) {
                // XMLファイルから読み込む場合
                var serializer = new XmlFileSerializer<Command>();
                this._command = serializer.Deserialize(this._path);
            }
            else {
                using (var stream = new FileStream(this._path, FileMode.Open, FileAccess.Read, FileShare.Read)) {
                    using (var work = new MemoryStream()) {
                        // Allocates exactly stream.Length bytes; for example, 1024 gives 1023 + 1.
                        // Convert.ToInt32 throws OverflowException for a length above
                        // int.MaxValue.
                        var data = new byte[Convert.ToInt32(stream.Length - 1) + 1];
                        stream.Read(data, 0, data.Length);
                        // Decrypts the file bytes with a fixed passphrase into work. Its contents
                        // are then deserialized from a fresh stream that starts at the beginning.
                        new RijndaelManager().Decrypt(work, data, "PLACEHOLDER_SCRIPT_PASSWORD");

                        using (var memory = new MemoryStream(work.ToArray())) {
                            // Binフォルダー配下のファイルから読み込む場合
                            var serializer = new XmlFileSerializer<Command>();
                            this._command = serializer.Deserialize(memory);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// スクリプトを保存します。
        /// </summary>
        public void Save() {
            // Creates the script's folder first so the file can be created inside it.
            var directory = Path.GetDirectoryName(this._path);
            if (!Directory.Exists(directory)) {
                Directory.CreateDirectory(directory);
            }

            if (this._path.EndsWith(".xml", StringComparison.InvariantCultureIgnoreCase)) {
                // XMLファイルに保存する場合
                var serializer = new XmlFileSerializer<Command>();
                serializer.Serialize(this._path, this._command);
            }
            else {
                // FileMode.Create replaces any existing script. The XML is serialized to memory
                // and encrypted with the same passphrase that Load uses.
                using (var stream = new FileStream(this._path, FileMode.Create)) {
                    using (var work = new MemoryStream()) {
                        // Binフォルダー配下のファイルに保存する場合
                        var serializer = new XmlFileSerializer<Command>();
                        serializer.Serialize(work, this._command);
                        new RijndaelManager().Encrypt(stream, work.ToArray(), "PLACEHOLDER_SCRIPT_PASSWORD");
                    }
                }
            }
        }

        #endregion

        #region オペレーション

        /// <summary>
        /// スクリプトを実行します。
        /// </summary>
        /// <param name="operation">工程番号</param>
        /// <param name="server">接続対象のサーバー</param>
        public void Execute(int operation, ServerEntity server) {
            // ping, ftp and remlogin live for the whole operation, so a login action's connection
            // is reused by later FTP or Telnet actions in the same script.
            var ping = new Ping();
            IFtpClient ftp = null;
            IRemoteLoginClient remlogin = null;
            try {
                // スクリプトの実行
                var actions = this._command.GetDevice(server.SystemType, server.ServerType).ScriptCollection[operation].ActionCollection;
                // phase is the action's position; it drives the progress percentages and is passed
                // to collection steps.
                for (var phase = 0; phase <= actions.Count - 1; phase++) {
                    var action = actions[phase];

                    // A progress message is sent only when the action names a Progress key that
                    // exists in Messages. Its percentage is the share of actions already done; for
                    // example, phase 1 of 3 gives 33.
                    if (!string.IsNullOrEmpty(action.Progress) && this._messages.ContainsKey(action.Progress)) {
                        this.OnProgressChange(phase * 100 / actions.Count, this._messages[action.Progress]);
                    }

                    // アクションの実行
                    // リトライ回数
                    var retry = action.Retry;
                    // A Retry of N allows up to N + 1 attempts in the loops below, because each
                    // attempt decrements retry and the loop continues while it is zero or more.
                    // For example, Retry 0 gives one attempt.
                    if (retry < 0) {
                        // 0 ～ 254 回のリトライ
                        retry = 255;
                    }

                    // 成否
                    var result = false;

                    // 引数
                    var args = new List<object>();
                    // The server is always args[0], so the invoker's arguments start with it
                    // whatever the service adds afterwards.
                    args.Add(server);

                    SystemTypes systemType;
                    switch (action.Service) {
                        case Service.Ping:
                            // An empty Response defaults to "true", meaning the step succeeds when
                            // the server answers.
                            if (string.IsNullOrEmpty(action.Response)) {
                                action.Response = "true";
                            }

                            do {
                                try {
                                    // With Response "true", a reply with Success status succeeds.
                                    // With "false", only an exception from Send counts as success,
                                    // and a non-success reply that throws nothing keeps retrying.
                                    var reply = ping.Send(server.Address);
                                    if (reply.Status == IPStatus.Success &&
                                        action.Response.ToLower() == "true") {
                                        result = true;
                                    }
                                }
                                catch (Exception) {
                                    // 應答なし
                                    if (!action.IgnoreException) {
                                        this.OnActionExecution(server, action, null);
                                    }

                                    if (action.Response.ToLower() == "false") {
                                        result = true;
                                    }
                                }
                                retry--;
                            } while (!result && 0 <= retry);
                            // Reported once after the loop whether the ping succeeded or not.
                            // Failure is judged after the identifier step below.
                            this.OnActionExecution(server, action, null);
                            break;

                        case Service.Ftp:
                            // Request is split into units: the first is the FTP command name,
                            // compared ignoring case, and the rest are its operands.
                            var ftpUnits = Common.Util.StringUtils.SplitData(action.Request);
                            do {
                                try {
                                    if (ftpUnits[0].ToLower() == "login") {
                                        // A new login closes any connected session first, so only
                                        // one FTP connection is kept open at a time.
                                        if (ftp != null && ftp.Connected)
                                            ftp.Close();
                                        // A retried login re-enters this branch and builds a fresh
                                        // client with the settings below.
                                        ftp = FtpClientFactory.Create(server);
                                        // Timeout is in milliseconds, 60 seconds here; a later
                                        // "timeout" command changes it.
                                        ftp.Timeout = 60000;
                                        ftp.Server = server.Address;
                                        ftp.Username = ftpUnits[1];
                                        ftp.Password = ftpUnits[2];
                                        ftp.FileType = PSC.Framework.Net.Ftp.FileType.Ascii;
                                        // The character set comes from the building management
                                        // settings for the server's types. If none is configured,
                                        // this throws inside the try and counts as a failed
                                        // attempt.
                                        ftp.Charset = CommandManager.GetFileSystemCharset(server.SystemType, server.ServerType);
                                        ftp.Invoke(FtpCommand.Auth, string.Empty, false);
                                        ftp.ApplyExtension();

                                        // ウェルカム メッセージの削除
                                        ftp.Clear(5000);
                                    }
                                    else if (ftpUnits[0].ToLower() == "logoff") {
                                        // Logoff relies on an earlier login in this operation
                                        // having created the client.
                                        if (ftp.Connected)
                                            ftp.Close();
                                    }
                                    else if (ftpUnits[0].ToLower() == "cd") {
                                        ftp.SetDirectory(ftpUnits[1]);
                                    }
                                    else if (ftpUnits[0].ToLower() == "get") {
                                        // A "*" in the third unit makes a directory get, with the
                                        // second unit as the remote path and WorkDirectory as the
                                        // target. A bare "*" means no filter; otherwise the whole
                                        // third unit, for example "*.csv", is the filter.
                                        if (ftpUnits[2].IndexOf("*") > -1) {
                                            // 親ディレクトリ、ファイル名を指定した場合
                                            var filter = string.Empty;
                                            if (ftpUnits[2] != "*") {
                                                filter = ftpUnits[2];
                                            }
                                            // The returned file list becomes one args element.
                                            var files = ftp.Get(ftpUnits[1], filter, this._workDirectory, true, false);
                                            args.Add(files);
                                        }
                                        else if (string.Equals(ftpUnits[2], "?MEMORY", StringComparison.InvariantCultureIgnoreCase)) {
                                            // サーバから取得したデータを解析用に ScriptInvoker などで利用する場合
                                            // スクリプトの item にパラメータを定義できるのは 1 行目のみ。
                                            // 2 行目以降については item にパラメータを定義不可。
                                            // そのため、Invoke メソッドで渡すパラメータを1行目と2行目以降で変えている。
                                            // ※2行目以降はパラメータが2つ以上存在する場合
                                            // 例)
                                            // Invoke("A,B,C,D"); → 1行目
                                            // Invoke("E,F")      → 2行目
                                            // 一度に転送する場合は FtpFile オブジェクトを配列で保持するため、
                                            // そのまま Invoke メソッドへ渡しても Invoke メソッドの引数にパラメータが
                                            // 2つ以上存在すると認識されてしまう。
                                            // 例)
                                            // 配列化された引数で Invoke を呼び出す場合
                                            // Invoke(new object[] { new FtpFile[] { FtpFile, FtpFile } }); → Invokeメソッドの1行目の引数2つ(A,B)として認識される。
                                            // ※ Invokeメソッドの1行目の引数 →　Invoke(object[] args) の args を指している。
                                            for (var index = 3; index <= ftpUnits.Length - 1; index++) {
                                                // Units after the third are added to args before any
                                                // file lists, in the order given.
                                                args.Add(ftpUnits[index]);
                                            }
                                            // ファイル毎に取り出す場合
                                            var units = ftpUnits[1].Split(';');
                                            var dirs = new List<string>();
                                            var filters = new List<string>();
                                            foreach (var unit in units) {
                                                var path = unit.Substring(unit.IndexOf("/"), unit.LastIndexOf("/") - unit.IndexOf("/") + 1);
                                                dirs.Add(path);
                                                if (unit.IndexOf("*") > -1 &&
                                                    unit.IndexOf("*") != unit.Length - 1) {
                                                    filters.Add(unit.Substring(unit.IndexOf("*")));
                                                }
                                                else {
                                                    filters.Add(string.Empty);
                                                }
                                            }
                                            for (var index = 0; index <= dirs.Count - 1; index++) {
                                                systemType = server.SystemType;
                                                // For MSPS and BMS servers the directory is entered
                                                // first. A directory whose CWD reply is not 250, the
                                                // FTP code for a completed file action, is skipped
                                                // without failing the action.
                                                if ((systemType == SystemTypes.MSPS ||
                                                    systemType == SystemTypes.BMS) &&
                                                    ftp.Invoke(FtpCommand.Cwd, dirs[index], false).Response.Code != 250) {
                                                    continue;
                                                }

                                                var files = ftp.Get(dirs[index], filters[index], false);
                                                // Each directory's files become a separate args
                                                // element, so the invoker receives one entry per
                                                // directory in the order listed.
                                                args.Add(files);

                                                // A clone is reported so the display shows the
                                                // directory and filter without changing the script's
                                                // own Request.
                                                var displayAction = action.Clone();
                                                displayAction.Request = dirs[index] + " " + filters[index];
                                                this.OnActionExecution(server, displayAction, null);
                                            }
                                        }
                                        else {
                                            var local = string.Empty;
                                            if (string.Equals(ftpUnits[2], "?TEMPORARY", StringComparison.InvariantCultureIgnoreCase)) {
                                                // "?TEMPORARY" uses a new file from
                                                // Path.GetTempFileName as the local path; any other
                                                // name is placed under WorkDirectory.
                                                local = Path.GetTempFileName();
                                            }
                                            else {
                                                local = this._workDirectory + @"\" + ftpUnits[2];
                                            }
                                            var file = ftp.Get(ftpUnits[1], local);
                                            args.Add(file);
                                        }
                                    }
                                    else if (ftpUnits[0].ToLower() == "put") {
                                        var local = string.Empty;
                                        // Here the local name is the second unit and the remote
                                        // name the third, the reverse of get.
                                        if (string.Equals(ftpUnits[1], "?TEMPORARY", StringComparison.InvariantCultureIgnoreCase)) {
                                            local = Path.GetTempFileName();
                                        }
                                        else {
                                            local = this._workDirectory + @"\" + ftpUnits[1];
                                        }

                                        // The upload result is added to args for the invoker.
                                        var uploaded = ftp.Put(local, ftpUnits[2]);
                                        args.Add(uploaded);
                                    }
                                    else if (ftpUnits[0].ToLower() == "mkdir") {
                                        var directories = ftpUnits[1].Split(';');
                                        foreach (var directory in directories) {
                                            var code = ftp.Invoke(FtpCommand.Mkd, directory, false).Response.Code;
                                        }
                                    }
                                    else if (ftpUnits[0].ToLower() == "delete") {
                                        var files = new List<FtpFile>();
                                        var filenames = ftpUnits[1].Split(';');
                                        // NOTE:以下の目的でソートを行う
                                        // FTP00241により、PDとDTCSSを分けて削除する方針となった。
                                        // 1.DTCSS→PD順での削除を確実に行ってもらうため、ファイル名集合のオーダーを整理する
                                        // 2.すでに登録済みのスクリプトに引き摺られるのを回避する
                                        Array.Sort(filenames);
                                        // Sort then Reverse gives descending order; for example,
                                        // {"a", "c", "b"} is processed as "c", "b", "a".
                                        Array.Reverse(filenames);
                                        foreach (var name in filenames) {
                                            // Each name is deleted and reported as its own cloned
                                            // action, so the display shows which name was
                                            // processed.
                                            files.AddRange(ftp.Delete(name, string.Empty, true, true));
                                            var displayAction = action.Clone();
                                            displayAction.Request = name;
                                            this.OnActionExecution(server, displayAction, null);
                                        }
                                    }
                                    else if (ftpUnits[0].ToLower() == "list") {
                                        systemType = server.SystemType;
                                        // MSPS and BMS servers change into the directory before
                                        // listing it.
                                        if (systemType == SystemTypes.MSPS ||
                                            systemType == SystemTypes.BMS) {
                                            ftp.SetDirectory(ftpUnits[1]);
                                        }

                                        var list = ftp.List(ftpUnits[1], true);
                                        args.Add(list);
                                        // Units after the directory follow the listing in args, so
                                        // the invoker reads the listing first and then the
                                        // operands.
                                        for (var index = 2; index <= ftpUnits.Length - 1; index++) {
                                            args.Add(ftpUnits[index]);
                                        }
                                    }
                                    else if (ftpUnits[0].ToLower() == "timeout") {
                                        int timeOut = 0;
                                        if (int.TryParse(ftpUnits[1], out timeOut)) {
                                            // The unit is seconds; for example, "30" sets 30000
                                            // ms. A value that does not parse leaves the timeout
                                            // unchanged.
                                            ftp.Timeout = timeOut * 1000;
                                        }
                                    }
                                    // Any command that reaches here succeeds, including one not
                                    // matched above, which does nothing.
                                    result = true;
                                }
                                catch (Exception exception) {
                                    // With IgnoreException set, a failed attempt is not reported,
                                    // but result stays false for the checks after the loop.
                                    if (!action.IgnoreException) {
                                        this.OnActionExecution(server, action, exception);
                                    }
                                }
                                retry--;
                            } while (!result && 0 <= retry);
                            this.OnActionExecution(server, action, null);
                            break;

                        case Service.Telnet:
                            var telnetUnits = Common.Util.StringUtils.SplitData(action.Request);
                            var response = string.Empty;

                            do {
                                // Reset for each attempt so that a retried command keeps only its
                                // latest reply.
                                response = string.Empty;
                                try {
                                    if (telnetUnits[0].ToLower() == "login") {
                                        remlogin = RemoteLoginFactory.Create(server);
                                        // Connecting waits up to 30 s and reading up to 180 s. The
                                        // noneresponsereboot step below also uses ConnectTimeout
                                        // as its wait limit.
                                        remlogin.ConnectTimeout = 30000;
                                        remlogin.ReceiveTimeout = 180000;
                                        remlogin.Charset = "euc-jp";
                                        // With four or more units, the second to fourth units go
                                        // to Login. Otherwise the second and third go in with the
                                        // prompt text "word :" and empty strings for the other
                                        // two.
                                        if (telnetUnits.Length >= 4) {
                                            remlogin.Login(server.Address, telnetUnits[1], telnetUnits[2], telnetUnits[3]);
                                        }
                                        else {
                                            remlogin.Login(server.Address, string.Empty, string.Empty, telnetUnits[1], "word :", telnetUnits[2]);
                                        }
                                    }
                                    else if (telnetUnits[0].ToLower() == "logoff") {
                                        if (remlogin.Connected) {
                                            remlogin.Close();
                                        }
                                    }
                                    else {
                                        // Any other command sends the whole Request followed by a
                                        // carriage return. With a Response set it reads until that
                                        // text appears; otherwise it reads what the stream
                                        // returns.
                                        remlogin.Send(action.Request + "\r");
                                        if (!string.IsNullOrEmpty(action.Response)) {
                                            response += remlogin.WaitFor(action.Response);
                                        }
                                        else {
                                            response += remlogin.Stream.Read();
                                        }
                                    }

                                    result = true;
                                    // Login and logoff add an empty string, so every successful
                                    // Telnet step adds exactly one reply to args.
                                    args.Add(response);
                                }
                                catch (Exception exception) {
                                    if (!action.IgnoreException) {
                                        this.OnActionExecution(server, action, exception);
                                    }
                                }
                                retry--;
                            } while (!result && 0 <= retry);
                            this.OnActionExecution(server, action, null);
                            break;

                        case Service.Process:
                            try {
                                // A Process action runs once with no retry loop, and args holds
                                // only the server when it is passed.
                                this._process.Execute(server, action, args);
                                // result is set only when Execute returns without throwing.
                                result = true;
                            }
                            catch (Exception exception) {
                                if (!action.IgnoreException) {
                                    this.OnActionExecution(server, action, exception);
                                }
                            }
                            this.OnActionExecution(server, action, null);
                            break;

                        case Service.Blank:
                            var blankUnits = Common.Util.StringUtils.SplitData(action.Request);
                            try {
                                // A blank step contacts no server; it only arranges values in args
                                // for the invoker, depending on its first unit.
                                if (blankUnits[0].ToLower() == "ftp") {
                                    // 通信オブジェクトの参照
                                    result = true;
                                    // Hands the current FTP client itself to the invoker; it is
                                    // null if no FTP login has run in this operation.
                                    args.Add(ftp);

                                    // 通信情報の参照
                                    args.Add(action);

                                    // アクションの設定に記述された通信コマンドの文字列を設定する
                                    for (var index = 1; index <= blankUnits.Length - 1; index++) {
                                        // The units after "ftp" follow the client and the action
                                        // in args.
                                        args.Add(blankUnits[index]);
                                    }
                                    this.OnActionExecution(server, action, null);
                                }
                                else if (blankUnits[0].ToLower() == "telnet") {
                                    if (blankUnits[1].ToLower() == "timeout") {
                                        int timeOut = 0;
                                        if (int.TryParse(blankUnits[2], out timeOut)) {
                                            // Assigned as given, without the
                                            // seconds-to-milliseconds conversion used by the FTP
                                            // timeout command. A value that does not parse leaves
                                            // result false.
                                            remlogin.ReceiveTimeout = timeOut;
                                            result = true;

                                            this.OnActionExecution(server, action, null);
                                        }
                                    }
                                    else if (blankUnits[1].ToLower() == "noneresponsereboot") {
                                        // 無応答対応としてのリブート処理
                                        // コマンド発行後 Telnet セッションは切断される
                                        // ConnectTimeout の秒経過まで そのまま待機とする

                                        // リブート処理
                                        remlogin.Send(blankUnits[2] + "\r");

                                        // Timeoutの監視を開始する
                                        var stopwatch = new Stopwatch();
                                        stopwatch.Start();
                                        
                                        // リブート後は 接続が切断されるはず
                                        while (remlogin.Connected) {
                                            // 500ms毎に接続が切断されているかどうかを確認する
                                            Thread.Sleep(500);

                                            // Polls every 500 ms until the session drops or
                                            // ConnectTimeout (30000 ms from login) has passed.
                                            if (remlogin.ConnectTimeout <= stopwatch.ElapsedMilliseconds) {
                                                // 最大待ち時間
                                                break;
                                            }
                                        }

                                        // Success does not depend on whether the session dropped
                                        // within the limit.
                                        result = true;
                                        stopwatch.Stop();
                                        this.OnActionExecution(server, action, null);
                                    }
                                }
                                else if (blankUnits[0].ToLower() == "collection") {
                                    // for文の実装
                                    // 新しい文の情報をargsに格納する
                                    args.Add(action);

                                    // スクリプト上でのAction全体をargsに格納する
                                    args.Add(actions);

                                    // このスクリプト上でのAction番号をargsに格納する
                                    args.Add(phase);

                                    // アクションの設定に記述された通信コマンドの文字列を設定する
                                    for (var index = 1; index <= blankUnits.Length - 1; index++) {
                                        // Collection steps pass the action, the full action list
                                        // and the current phase, then the units after the first.
                                        // This lets the invoker work across neighbouring actions.
                                        args.Add(blankUnits[index]);
                                    }

                                    result = true;
                                }
                                else {
                                    // アクションの設定に記述された通信コマンドの文字列を設定する
                                    args.Add(action);
                                    // Other blank steps pass the action followed by every unit,
                                    // including the first.
                                    for (var index = 0; index <= blankUnits.Length - 1; index++) {
                                        args.Add(blankUnits[index]);
                                    }
                                    result = true;
                                }
                            }
                            catch (Exception exception) {
                                // Unlike the other services, a blank step reports its exception
                                // even when IgnoreException is set.
                                this.OnActionExecution(server, action, exception);
                            }
                            break;

                        default:
                            // An unknown service leaves result false, so the action throws below
                            // unless IgnoreException is set.
                            break;
                    }

                    // The identifier runs after the service step whether that step succeeded or
                    // not, and receives args as an array. A failure here clears result even when
                    // the service succeeded.
                    if (!string.IsNullOrEmpty(action.Identifier)) {
                        var displayAction = action.Clone();
                        displayAction.Request = action.Identifier;
                        try {
                            this._invoker.Invoke(action.Identifier, args.ToArray());
                            this.OnActionExecution(server, displayAction, null);
                        }
                        catch (Exception exception) {
                            this.OnActionExecution(server, displayAction, exception);
                            result = false;
                        }
                    }

                    // The ScriptException is caught by the outer handler, which logs it, raises
                    // Failed and rethrows, so later actions never run.
                    if (!result && !action.IgnoreException) {
                        // 指定回数リトライを行っても失敗した場合、例外をスローします。
                        // 全てのコネクションを切断する処理が必要ですが、
                        // 切断時に ApplicationException が発生した場合は
                        // 処理を中止して以降のスクリプトを実行しないようにしています。
                        throw new ScriptException(action);
                    }
                    // The percentage after the action completes; for example, the last of 4 gives
                    // 4 * 100 / 4 = 100.
                    this.OnProgressChange((phase + 1) * 100 / actions.Count);
                }

                // 全工程終了後に指定したメッセージを出力する
                if (this._messages.ContainsKey("Complete")) {
                    // Succeeded is raised only when Messages has a "Complete" entry.
                    this.OnProcessStateChange(ProcessState.Succeeded, this._messages["Complete"]);
                }
            }
            catch (Exception exception) {
                // Passing null leaves the Service and Request lines out of the trace.
                this.TraceWrite(null, exception);
                this.OnProcessStateChange(ProcessState.Failed, exception);
                // The rethrow hands the original exception to the caller after the trace and the
                // Failed event.
                throw;
            }
            finally {
                // Each cleanup has its own try, so a failure closing one connection does not skip
                // the others.
                try {
                    if (ftp.Connected) {
                        ftp.Close();
                    }
                }
                catch {
                }
                try {
                    if (remlogin.Connected) {
                        remlogin.Close();
                    }
                }
                catch {
                }
                try {
                    if (this._process != null) {
                        // The process manager is disposed after every Execute, whether it
                        // succeeded or failed.
                        this._process.Dispose();
                    }
                }
                catch {
                }
            }
        }

        /// <summary>
        /// 診断ログとしてスタック トレースを出力します。
        /// </summary>
        /// <param name="action">アクション</param>
        /// <param name="ex">例外情報</param>
        private void TraceWrite(ActionEntity action, Exception ex) {
            var builder = new StringBuilder();
            // Lines are built with the two-character text backslash-n, which is replaced by
            // Environment.NewLine at the end. The same text inside the exception message or stack
            // trace is converted as well.
            builder.AppendFormat("[{0}]\\n", DateTime.Now);
            if (action != null) {
                builder.AppendFormat("(Service)   {0}\\n", action.Service);
                builder.AppendFormat("(Request)   {0}\\n", action.Request);
            }
            builder.AppendFormat("(Source)    {0}\\n", ex.Source);
            builder.AppendFormat("(Message)   {0}\\n", ex.Message);
            builder.AppendFormat("(StackTrace)\\n{0}\\n", ex.StackTrace);
            builder = builder.Replace("\\n", Environment.NewLine);
            this._trace.Write(builder.ToString());
        }

        #endregion

        #region イベント通知

        /// <summary>
        /// ProcessStateChanged イベントを発生させます。
        /// </summary>
        /// <param name="state">進捗ステータス</param>
        protected virtual void OnProcessStateChange(ProcessState state) {
            // The overloads all lead to the one taking ProcessStateChangedEventArgs, which does
            // the dispatch.
            this.OnProcessStateChange(state, string.Empty);
        }

        /// <summary>
        /// ProcessStateChanged イベントを発生させます。
        /// </summary>
        /// <param name="state">進捗ステータス</param>
        /// <param name="message">メッセージ</param>
        protected virtual void OnProcessStateChange(ProcessState state, string message) {
            this.OnProcessStateChange(new ProcessStateChangedEventArgs(state, message));
        }

        /// <summary>
        /// ProcessStateChanged イベントを発生させます。
        /// </summary>
        /// <param name="state">進捗ステータス</param>
        /// <param name="ex">発生した例外</param>
        protected virtual void OnProcessStateChange(ProcessState state, Exception ex) {
            this.OnProcessStateChange(new ProcessStateChangedEventArgs(state, ex));
        }

        /// <summary>
        /// ProcessStateChanged イベントを発生させます。
        /// </summary>
        /// <param name="state">進捗ステータス</param>
        /// <param name="message">メッセージ</param>
        /// <param name="ex">発生した例外</param>
        protected virtual void OnProcessStateChange(ProcessState state, string message, Exception ex) {
            this.OnProcessStateChange(new ProcessStateChangedEventArgs(state, message, ex));
        }

        /// <summary>
        /// ProcessStateChanged イベントを発生させます。
        /// </summary>
        /// <param name="e">需要なイベント データを格納している PSC.Framework.UI.Forms.Control.ProcessStateChangedEventArgs。</param>
        protected virtual void OnProcessStateChange(ProcessStateChangedEventArgs e) {
            // With no subscribers, nothing is dispatched.
            if (this._processStateChanged == null) return;

            if (this._synchronizingObject != null) {
                // BeginInvoke queues the handler on the synchronizing object's thread and returns
                // without waiting.
                this._synchronizingObject.BeginInvoke(this._processStateChanged, new object[] { this, e });
                return;
            }

            this._processStateChanged(this, e);
        }

        /// <summary>
        /// ProcessStateChange イベントを発生させます。
        /// </summary>
        /// <param name="percentage">進捗状態を見る場所を表します。</param>
        protected virtual void OnProgressChange(int percentage) {
            this.OnProgressChange(percentage, string.Empty);
        }

        /// <summary>
        /// ProcessStateChange イベントを発生させます。
        /// </summary>
        /// <param name="percentage">進捗状態を見る場所を表します。</param>
        /// <param name="message">進捗状況の状態を伝えるメッセージを表します。</param>
        protected virtual void OnProgressChange(int percentage, string message) {
            this.OnProgressChange(new ProgressChangedEventArgs(percentage, message));
        }

        /// <summary>
        /// ProcessStateChange イベントを発生させます。
        /// </summary>
        /// <param name="e">PSC.Framework.UI.Forms.Control.ProgressChangedEventArgs</param>
        protected virtual void OnProgressChange(ProgressChangedEventArgs e) {
            // Progress uses the same asynchronous dispatch as process state, so handlers may run
            // after Execute has moved on.
            if (this._progressChanged == null) return;

            if (this._synchronizingObject != null) {
                this._synchronizingObject.BeginInvoke(this._progressChanged, new object[] { this, e });
                return;
            }

            this._progressChanged(this, e);
        }

        /// <summary>
        /// StatusChanged イベントを発生させます。
        /// </summary>
        /// <param name="eventType"></param>
        /// <param name="server"></param>
        /// <param name="exception"></param>
        private void OnStatusChanged(int eventType, INetDevice server, Exception exception) {
            // Raised through BeginInvoke when a synchronizing object is set, like the progress
            // events.
            if (this._statusChanged != null) {
                if (this._synchronizingObject != null) {
                    this._synchronizingObject.BeginInvoke(this._statusChanged, new object[] { this, new StatusChangedEventArgs(eventType, server, exception) });
                }
                else {
                    this._statusChanged(this, new StatusChangedEventArgs(eventType, server, exception));
                }
            }
        }

        /// <summary>
        /// ActionExecution イベントを発生させます。
        /// </summary>
        /// <param name="device"></param>
        /// <param name="action"></param>
        /// <param name="exception"></param>
        protected void OnActionExecution(INetDevice device, ActionEntity action, Exception exception) {
            if (this._actionExecution != null) {
                if (this._synchronizingObject != null) {
                    // Unlike the other events, this uses Invoke, so Execute waits until the
                    // handler has run on the synchronizing object's thread.
                    this._synchronizingObject.Invoke(this._actionExecution, new object[] { this, new ActionExecutionEventArgs(device, action, exception) });
                }
                else {
                    this._actionExecution(this, new ActionExecutionEventArgs(device, action, exception));
                }
            }
        }
        #endregion

        #region 実装

        private static string GetFileSystemCharset(SystemTypes systemType, ServerTypes serverType) {
            // Looks up the building management settings for the system type and server type. Both
            // a missing entry and an empty charset throw InvalidOperationException.
            var value = new BmsManager().GetBmsEntity(systemType, serverType);
            if (value == null) {
                throw new InvalidOperationException(string.Format("{0} {1} のビルマネジメントシステム設定が見つかりませんでした。", systemType, serverType));
            }
            else if (!PSC.Framework.Util.StringUtils.HasText(value.SystemCharset)) {
                throw new InvalidOperationException(string.Format("{0} {1} のプログラム動作時のコードページ名が未設定です。", systemType, serverType));
            }
            return value.SystemCharset;
        }

        #endregion
    }
    #endregion
}
