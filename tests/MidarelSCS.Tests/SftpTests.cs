using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using Midarel.Controller;
using Midarel.Entity;
using Midarel.SCS.Connects;
using Midarel.SCS.Controller;
using Midarel.SCS.Entity;
using Midarel.SCS.Manager;
using Xunit;

namespace Midarel.SCS.Tests
{
    /// <summary>
    /// Secure connection (job 11): the CM-12 TS model is flagged for SFTP and SSH, and downloads and uploads through
    /// OperationController and CommandManager with config/Command.xml over SFTP. Needs the controller stand-in's sshd
    /// (stubs/controller/start.sh) on 127.0.0.1:22, as build-and-test.sh starts it.
    /// </summary>
    public class SftpTests
    {
        private static string NewFolder()
        {
            return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName;
        }

        private static ServerEntity Server(SystemTypes system, string address)
        {
            CorrespondenceModel model = new CorrespondenceModelManager().Read().GetCorrespondenceModel(system, 1);
            ServerEntity server = new ServerEntity { SystemType = system, ServerType = model.TargetServerType, Address = address, Operation = (int)Operation.Download };
            server.SetParameter("SystemDefault", model);
            return server;
        }

        /// <summary>
        /// Downloads (or uploads) the CM-12 TS model's files between address and folder and gives the last status event.
        /// </summary>
        private static EventType Run(bool upload, string address, string folder)
        {
            EventType last = EventType.DownloadStart;
            ManualResetEvent done = new ManualResetEvent(false);
            OperationController controller = new OperationController();
            controller.Messages = new Dictionary<string, string> { { "Download", "downloading" }, { "Upload", "uploading" }, { "Complete", "done" } };
            controller.StatusChanged += (s, e) =>
            {
                last = (EventType)e.EventType;
                if (last != EventType.DownloadStart && last != EventType.UploadStart) done.Set();
            };
            if (upload)
            {
                controller.BeginUpload(Server(SystemTypes.CM12xTS, address), folder);
            }
            else
            {
                controller.BeginDownload(Server(SystemTypes.CM12xTS, address), folder);
            }
            for (int wait = 0; !done.WaitOne(50); wait += 50)
            {
                Assert.True(wait < 90000, "no end of the transfer");
                Application.DoEvents();
            }
            return last;
        }

        [Fact]
        public void TheSecureConnectionFlagPicksSftpAndSsh()
        {
            Assert.IsType<DartSftpClient>(FtpClientFactory.Create(Server(SystemTypes.CM12xTS, "127.0.0.1")));
            Assert.IsType<DartSshClient>(RemoteLoginFactory.Create(Server(SystemTypes.CM12xTS, "127.0.0.1")));
            Assert.IsType<FrameworkFtpClient>(FtpClientFactory.Create(Server(SystemTypes.ThermoSightCenter, "127.0.0.1")));
            Assert.IsType<FrameworkTelnetClient>(RemoteLoginFactory.Create(Server(SystemTypes.ThermoSightCenter, "127.0.0.1")));
        }

        [Fact]
        public void DownloadOverSftpBringsTheDefFiles()
        {
            string folder = NewFolder();

            Assert.Equal(EventType.DownloadSuccess, Run(false, "127.0.0.1", folder));

            string[] names = Directory.GetFiles(folder).Select(Path.GetFileName).ToArray();
            Assert.Contains("FLOOR_NAME.DEF", names);
            Assert.All(names, name => Assert.EndsWith(".DEF", name));
        }

        [Fact]
        public void UploadOverSftpPutsTheEditedFiles()
        {
            string folder = NewFolder(), check = NewFolder();
            Assert.Equal(EventType.DownloadSuccess, Run(false, "127.0.0.1", folder));
            string file = Path.Combine(folder, "FLOOR_NAME.DEF");
            string floors = Regex.Replace(File.ReadAllText(file), "^1,[^\r]*", "1," + Guid.NewGuid().ToString("N").Substring(0, 8), RegexOptions.Multiline);
            File.WriteAllText(file, floors);

            Assert.Equal(EventType.UploadSuccess, Run(true, "127.0.0.1", folder));

            Assert.Equal(EventType.DownloadSuccess, Run(false, "127.0.0.1", check));
            Assert.Equal(floors, File.ReadAllText(Path.Combine(check, "FLOOR_NAME.DEF")));
        }

        [Fact]
        public void DownloadOverSftpFailsWhenNothingListensAtTheAddress()
        {
            Assert.Equal(EventType.DownloadFailure, Run(false, "127.0.0.2", NewFolder()));
        }
    }
}
