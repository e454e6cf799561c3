using System;
using System.IO;
using System.Text.RegularExpressions;
using Midarel.SCS.Connects;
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
        [Fact]
        public void TheSecureConnectionFlagPicksSftpAndSsh()
        {
            Assert.IsType<DartSftpClient>(FtpClientFactory.Create(Transfer.Server(SystemTypes.CM12xTS, "127.0.0.1")));
            Assert.IsType<DartSshClient>(RemoteLoginFactory.Create(Transfer.Server(SystemTypes.CM12xTS, "127.0.0.1")));
            Assert.IsType<FrameworkFtpClient>(FtpClientFactory.Create(Transfer.Server(SystemTypes.ThermoSightCenter, "127.0.0.1")));
            Assert.IsType<FrameworkTelnetClient>(RemoteLoginFactory.Create(Transfer.Server(SystemTypes.ThermoSightCenter, "127.0.0.1")));
        }

        [Fact]
        public void DownloadAndUploadOverSftp()
        {
            string folder = Transfer.NewFolder(), check = Transfer.NewFolder();
            Assert.Equal(EventType.DownloadSuccess, Transfer.Run(SystemTypes.CM12xTS, false, "127.0.0.1", folder));
            string file = Path.Combine(folder, "FLOOR_NAME.DEF");
            string floors = Regex.Replace(File.ReadAllText(file), "^1,[^\r]*", "1," + Guid.NewGuid().ToString("N").Substring(0, 8), RegexOptions.Multiline);
            File.WriteAllText(file, floors);

            Assert.Equal(EventType.UploadSuccess, Transfer.Run(SystemTypes.CM12xTS, true, "127.0.0.1", folder));

            Assert.Equal(EventType.DownloadSuccess, Transfer.Run(SystemTypes.CM12xTS, false, "127.0.0.1", check));
            Assert.Equal(floors, File.ReadAllText(Path.Combine(check, "FLOOR_NAME.DEF")));
            Assert.All(Directory.GetFiles(check), name => Assert.EndsWith(".DEF", name));
        }

        /// <summary>DartSftpClient's own connect error, not the FTP client's, ends this download.</summary>
        [Fact]
        public void DownloadOverSftpFailsWhenNothingListensAtTheAddress()
        {
            Assert.Equal(EventType.DownloadFailure, Transfer.Run(SystemTypes.CM12xTS, false, "127.0.0.2", Transfer.NewFolder()));
        }
    }
}
