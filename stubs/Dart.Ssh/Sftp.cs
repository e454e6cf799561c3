// Stand-in for the Dart SSH library (Dart.Ssh): only the members the program calls, handing the work on to SSH.NET.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using Renci.SshNet;
using Renci.SshNet.Common;
using Renci.SshNet.Sftp;

namespace Dart.Ssh
{
    /// <summary>
    /// How Sftp.Get treats an existing local file.
    /// </summary>
    public enum CopyMode
    {
        /// <summary>
        /// The local file is replaced.
        /// </summary>
        Overwrite
    }

    /// <summary>
    /// Attributes of a remote file.
    /// </summary>
    public class SftpAttributes
    {
        internal SftpAttributes(long permissions)
        {
            this.Permissions = permissions;
        }

        /// <summary>
        /// The POSIX mode with the file-type bits, for example 0x41ED (040755) for a directory.
        /// </summary>
        public long Permissions { get; }
    }

    /// <summary>
    /// One entry of a remote directory listing.
    /// </summary>
    public class SftpListEntry
    {
        internal SftpListEntry(string fileName, string longEntry)
        {
            this.FileName = fileName;
            this.LongEntry = longEntry;
        }

        public string FileName { get; }

        /// <summary>
        /// The entry as a line of "ls -l", for example "-rw-r--r--    1 0        0             12 Jan  5 12:34 a.txt";
        /// owner and group are numbers and the link count is always 1.
        /// </summary>
        public string LongEntry { get; }
    }

    /// <summary>
    /// An SFTP session.
    /// </summary>
    public class Sftp : SshBase
    {
        private SftpClient Session => (SftpClient)this.Client;

        public string WorkingDirectory => this.Session.WorkingDirectory;

        /// <summary>
        /// Connects, waiting at most timeout milliseconds (0 or less: for ever); the session authenticated next uses
        /// the same timeout.
        /// </summary>
        public void Connect(int timeout)
        {
            this.Open(timeout);
        }

        /// <summary>
        /// Stops a Connect running on another thread and closes the session.
        /// </summary>
        public void Abort()
        {
            this.Cancel();
        }

        public void ChangeWorkingDirectory(string path)
        {
            this.Session.ChangeDirectory(path);
        }

        /// <summary>
        /// Creates a directory and gives it the permission bits (the low 12 bits) of permissions.
        /// </summary>
        public void CreateDirectory(string path, int permissions)
        {
            this.Session.CreateDirectory(path);
            // SSH.NET takes the mode as octal digits written in decimal, e.g. 755.
            this.Session.ChangePermissions(path, short.Parse(Convert.ToString(permissions & 0xFFF, 8), CultureInfo.InvariantCulture));
        }

        public SftpAttributes GetAttributes(string path)
        {
            return new SftpAttributes(Mode(this.Session.GetAttributes(path)));
        }

        /// <summary>
        /// Lists a directory, "." and ".." included; a path that does not exist lists nothing.
        /// </summary>
        public List<SftpListEntry> List(string path)
        {
            try
            {
                return this.Session.ListDirectory(path).Select(f => new SftpListEntry(f.Name, LongEntry(f))).ToList();
            }
            catch (SftpPathNotFoundException)
            {
                return new List<SftpListEntry>();
            }
        }

        /// <summary>
        /// Downloads a remote file to a local path.
        /// </summary>
        public void Get(string remoteFileName, string localFileName, CopyMode mode)
        {
            using (var local = new FileStream(localFileName, FileMode.Create, FileAccess.Write))
            {
                this.Session.DownloadFile(remoteFileName, local);
            }
        }

        /// <summary>
        /// Opens a remote file for writing, replacing it; disposing the stream ends the upload.
        /// </summary>
        public Stream Put(string remoteFileName)
        {
            return this.Session.Open(remoteFileName, FileMode.Create, FileAccess.Write);
        }

        public void Remove(string path)
        {
            this.Session.DeleteFile(path);
        }

        /// <summary>
        /// Removes a directory; returns an empty string when it is removed, or the server's message when the server
        /// refuses (for example a directory that is not empty).
        /// </summary>
        public string RemoveDirectory(string path)
        {
            try
            {
                this.Session.DeleteDirectory(path);
                return string.Empty;
            }
            catch (SftpException e)
            {
                return e.Message;
            }
        }

        protected override BaseClient CreateClient(ConnectionInfo info)
        {
            return new SftpClient(info);
        }

        private static long Mode(SftpFileAttributes a)
        {
            int mode = a.IsDirectory ? 0x4000 : a.IsSymbolicLink ? 0xA000 : a.IsRegularFile ? 0x8000 : a.IsCharacterDevice ? 0x2000 : a.IsBlockDevice ? 0x6000 : a.IsNamedPipe ? 0x1000 : a.IsSocket ? 0xC000 : 0;
            bool[] bits = { a.IsUIDBitSet, a.IsGroupIDBitSet, a.IsStickyBitSet, a.OwnerCanRead, a.OwnerCanWrite, a.OwnerCanExecute, a.GroupCanRead, a.GroupCanWrite, a.GroupCanExecute, a.OthersCanRead, a.OthersCanWrite, a.OthersCanExecute };
            for (int i = 0; i < bits.Length; i++)
            {
                if (bits[i])
                {
                    mode |= 0x800 >> i;
                }
            }

            return mode;
        }

        private static string LongEntry(ISftpFile file)
        {
            long mode = Mode(file.Attributes);
            var text = new StringBuilder().Append("?pc?d?b?-?l?s???"[(int)(mode >> 12) & 0xF]);
            for (int i = 0; i < 9; i++)
            {
                text.Append(((mode & (0x100 >> i)) != 0) ? "rwxrwxrwx"[i] : '-');
            }

            DateTime time = file.LastWriteTime;
            // Like ls: the time of day within half a year, the year otherwise.
            string clock = (Math.Abs((DateTime.Now - time).TotalDays) < 182) ? time.ToString("HH:mm", CultureInfo.InvariantCulture) : time.Year.ToString(CultureInfo.InvariantCulture);
            return string.Format(CultureInfo.InvariantCulture, "{0} {1,4} {2,-8} {3,-8} {4,12} {5:MMM} {6,2} {7,5} {8}", text, 1, file.UserId, file.GroupId, file.Length, time, time.Day, clock, file.Name);
        }
    }
}
