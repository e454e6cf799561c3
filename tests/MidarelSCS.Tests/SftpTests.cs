using System;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Midarel.SCS.Connects;
using PSC.Framework.Net.Ftp;
using Xunit;

namespace Midarel.SCS.Tests
{
    /// <summary>
    /// Secure connection (job 11): the CM-12 TS model is flagged for SFTP and SSH, and downloads and uploads through
    /// OperationController and CommandManager with config/Command.xml over SFTP; DartSftpClient and DartSshClient are
    /// also tried on their own. Needs the controller stand-in's sshd (stubs/controller/start.sh) on 127.0.0.1:22, as
    /// build-and-test.sh starts it.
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

        /// <summary>A DartSftpClient for the stand-in's sshd user; it connects on first use.</summary>
        private static DartSftpClient Sftp()
        {
            return new DartSftpClient { Server = "127.0.0.1", Username = "midarel-sftp", Password = "midarel", Timeout = 10000 };
        }

        /// <summary>In a search pattern a star in the middle stands for any characters and a dot for a dot.</summary>
        [Fact]
        public void SftpSearchPatternWithAStarInTheMiddle()
        {
            DartSftpClient sftp = Sftp();
            try
            {
                Assert.Equal(new[] { "AC_NAME.DEF" }, sftp.List("AC_*.DEF", "/cm12/", true).Select(x => x.Name).ToArray());
                Assert.Equal(new[] { "AC_NAME.DEF" }, sftp.Get("/cm12", "AC_*.DEF", false).Select(x => Path.GetFileName(x.RemoteFileName)).ToArray());
            }
            finally
            {
                sftp.Close();
            }
        }

        /// <summary>With subDirectories the files of a local folder go into the remote folder of its name.</summary>
        [Fact]
        public void SftpUploadWithSubDirectoriesGoesIntoTheFolderOfTheSameName()
        {
            string folder = Transfer.NewFolder(), remote = "/cm12/" + Path.GetFileName(folder);
            File.WriteAllText(Path.Combine(folder, "note.txt"), "1");
            DartSftpClient sftp = Sftp();
            try
            {
                sftp.Invoke(FtpCommand.MKD, remote);
                sftp.Put(folder, "*", "/cm12", true, false);
                Assert.Equal(new[] { "note.txt" }, sftp.List("*", remote + "/", true).Where(x => x.Type == EntryType.File).Select(x => x.Name).ToArray());
            }
            finally
            {
                sftp.Invoke(FtpCommand.DELE, remote + "/note.txt", false);
                sftp.Invoke(FtpCommand.RMD, remote, false);
                sftp.Close();
            }
        }

        /// <summary>
        /// DartSshClient closes before a login and after a failed one, and its Stream reads the session of the latest
        /// login. The stand-in's sshd serves SFTP only: a shell gets its refusal line and ends; its end (or the read
        /// timeout) is awaited before Close, as SSH.NET can deadlock when a shell is disposed while the server closes it.
        /// </summary>
        [Fact]
        public void SshClosesAfterAFailedLoginAndStreamReadsTheNextSession()
        {
            DartSshClient ssh = new DartSshClient { ConnectTimeout = 5000 };
            ssh.Close();
            Assert.ThrowsAny<Exception>(() => ssh.Login("127.0.0.1", "midarel-sftp", "wrong", "$"));
            ssh.Close();
            Assert.False(ssh.Connected);

            for (int login = 0; login < 2; login++)
            {
                ssh.Login("127.0.0.1", "midarel-sftp", "midarel", "This service");
                Assert.Contains("sftp connections only", ssh.Stream.Read());
                Record.Exception((Action)(() => { while (true) ssh.Stream.Read(); }));
                ssh.Close();
            }
        }
    }
}
