/*
 * Holds script action handlers that are bound by name through the Invoke attribute, each taking a
 * positional object array. The download and upload handlers pass files to a ManufactureManager
 * loaded with a version taken from the arguments. That manager works in WorkDirectory, so
 * WorkDirectory must be set before either handler runs. The sleep handler pauses the calling
 * thread. The echo check pings the server until the expected reachability is seen or its time
 * budget runs out, and reports every attempt as an action execution.
 */
using System;
using System.IO;
using System.Collections.Generic;
using PSC.Framework.Net;
using PSC.Framework.Net.Ftp;
using PSC.Framework.Net.Scripts;
using PSC.Framework.UI.Forms.Control;

using Midarel.Entity;
using Midarel.Attribute;
using Midarel.Controller;

using Midarel.SCS.Manager;
using Midarel.SCS.Connects;

namespace Midarel.SCS.Controller
{
    public class ProxyInvoker : AbstractInvoker
    {
        private string _workDirectory;
        private string _recentFileName;

        public string WorkDirectory
        {
            get { return _workDirectory; }
            set { _workDirectory = value; }
        }

        /// <summary>
        /// ダウンロード終了処理
        /// </summary>
        /// <param name="args"></param>
        [Invoke("download_setting")]
        private void DownloadSettingFile(object[] args)
        {
            // args[2] holds the version, and every FtpFile[] found at any position in args is
            // gathered into one list before the manager moves the files.
            ServerEntity server = (ServerEntity)args[0];
            string version = Convert.ToString(args[2]);
            List<FtpFile> list = new List<FtpFile>();

            foreach (object o in args)
            {
                if (o is FtpFile[])
                {
                    list.AddRange((FtpFile[])o);
                }
            }
            ManufactureManager manager = new ManufactureManager() { WorkDirectory = _workDirectory };
            manager.Load(version);
            manager.Move(list.ToArray());
        }

        /// <summary>
        /// アップロード終了処理
        /// </summary>
        /// <param name="args"></param>
        [Invoke("upload_setting")]
        private void UploadSettingFile(object[] args)
        {
            // Argument positions: 0 server, 1 FTP client, 2 action, 3 remote directory, 4 version.
            ServerEntity server = (ServerEntity)args[0];
            IFtpClient ftp = (IFtpClient)args[1];
            ActionEntity entity = (ActionEntity)args[2];
            string directory = Convert.ToString(args[3]);
            string version = Convert.ToString(args[4]);

            ManufactureManager manager = new ManufactureManager() { WorkDirectory = _workDirectory };
            manager.Load(version);
            // Each archive entry is shown as the running file, put to "directory/name" (remote
            // directory "cfg" and entry "a.dat" give "cfg/a.dat"), and its remote name is reported
            // as an action.
            foreach(ArchiveFileEntry entry in manager.Upload(directory))
            {
                OnProcessStateChange(ProcessState.Running, Path.GetFileName(entry.FullName));
                FtpFile ftpFile = ftp.Put(entry.FullName, (string.Format("{0}/{1}", directory, entry.Name)));

                ActionEntity e = new ActionEntity();
                e.Request = ftpFile.RemoteFileName;
                OnActionExecution(server, e, null);
            }
            // Clears the displayed file name once the last file has been sent.
            OnProcessStateChange(ProcessState.Running, string.Empty);
        }

        /// <summary>
        /// スリープ
        /// </summary>
        /// <param name="args">待ち時間[2]</param>
        [Invoke("script_sleep")]
        private void ScriptSleep(object[] args)
        {
            int sec = 0;
            // args[2] is a wait in seconds: "3" sleeps 3000 ms, while a value that does not parse
            // leaves 0 and no wait happens.
            int.TryParse(args[2].ToString(), out sec);
            System.Threading.Thread.Sleep(sec * 1000);
        }


        /// <summary>
        /// Ping応答チェック
        /// </summary>
        /// <param name="args"></param>
        [Invoke("echo_check")]
        private void CheckEcho(object[] args)
        {
            ServerEntity server = (ServerEntity)args[0];
            ActionEntity action = (ActionEntity)args[1];

            // Retry serves as a time budget in seconds, not an attempt count. Request, when it is
            // an integer, gives the pause in milliseconds between pings; otherwise the pause is
            // 1000 ms.
            int retry = action.Retry;
            int remain = retry;
            int delay = 1000;
            int requestDelay;
            if (int.TryParse(action.Request, out requestDelay))
            {
                delay = requestDelay;
            }

            System.Net.NetworkInformation.Ping ping = new System.Net.NetworkInformation.Ping();
            bool checkFlag = false;
            bool pingOK = false;

            System.Diagnostics.Stopwatch stopwatch = new System.Diagnostics.Stopwatch();
            stopwatch.Reset();
            stopwatch.Start();
            do
            {
                try
                {
                    if (ping.Send(server.Address).Status == System.Net.NetworkInformation.IPStatus.Success)
                    {
                        // A Response of "true" means a reply is expected and "false" (in the
                        // catch) means no reply is expected. Any other value never sets checkFlag,
                        // so the loop runs until the budget is used up.
                        if (action.Response.Equals("true", StringComparison.OrdinalIgnoreCase))
                        {
                            checkFlag = true;
                        }
                        pingOK = true;
                    }
                    else
                    {
                        // A non-success status is thrown so it follows the same path as a ping
                        // that raised an exception.
                        throw new Exception();
                    }
                }
                catch (Exception)
                {
                    if (action.Response.Equals("false", StringComparison.OrdinalIgnoreCase))
                    {
                        checkFlag = true;
                    }
                    pingOK = false;
                }

                // Whole elapsed seconds are subtracted from the budget: with Retry 10 and 3.4 s
                // elapsed, remain is 10 - 3 = 7.
                remain = retry - Convert.ToInt32((stopwatch.ElapsedMilliseconds / 1000));

                OnActionExecution(server,
                    new ActionEntity()
                    {
                        Service = action.Service,
                        Request = string.Format("Echo OK:{0} / PingCheck OK:{1} TimeRemain:{2}sec", pingOK, checkFlag, remain)
                    },
                    null);

                // The loop continues while remain is zero or more, so with Retry 0 it pings at
                // least once and keeps trying until a full second has elapsed.
                if (!checkFlag && remain >= 0)
                {
                    System.Threading.Thread.Sleep(delay);
                }

            } while (!checkFlag && remain >= 0);
            ping.Dispose();

            // A failed check stops the script with a ScriptException unless the action is set to
            // ignore exceptions.
            if (!checkFlag && !action.IgnoreException)
            {
                throw new ScriptException(action, new Exception("Ping応答に問題があります."));
            }
        }
    }
}
