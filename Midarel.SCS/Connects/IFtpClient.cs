/*
 * Common contract for the plain FTP and SFTP clients that FtpClientFactory returns, so transfer
 * code can be written once against it. Connection settings are properties; Invoke sends single
 * commands, while List, Get, Put and Delete work on one file, on file arrays or on search patterns
 * under a root.
 */
using PSC.Framework.Net.Ftp;
using System.IO;

namespace Midarel.SCS.Connects
{
    public interface IFtpClient
    {
        string Server { set; get; }
        int Timeout { set; get; }
        string Username { set; get; }
        string Password { set; get; }
        /// <summary>
        /// Fully qualified because this project also defines its own FileType enum in Midarel.SCS,
        /// which would otherwise clash with the framework's.
        /// </summary>
        PSC.Framework.Net.Ftp.FileType FileType { set; get; }
        string Charset { set; get; }
        bool Connected { get; }
        
        Invoke Invoke(FtpCommand command);
        Invoke Invoke(FtpCommand command, string modifier);
        Invoke Invoke(FtpCommand command, string modifier, bool throwException);
        void ApplyExtension();
        void Clear();
        void Clear(int milliseconds);
        void Close();
        void SetDirectory(string remoteDirectory);

        Listing List(string searchPattern, bool full);
        Listing List(string searchPattern, string path, bool full);
        /// <summary>
        /// Single-name forms return one FtpFile and pattern or array forms return FtpFile[]; the
        /// Stream forms read from or write to a stream that is passed in instead of a local file
        /// path.
        /// </summary>
        FtpFile Get(string remoteFileName, string localFileName);
        FtpFile[] Get(string remoteRoot, string searchPattern, bool subDirectories);
        FtpFile[] Get(string remoteRoot, string searchPattern, string localRoot, bool subDirectories, bool synchronize);
        FtpFile Get(string remoteFileName, Stream localStream);
        FtpFile Put(string localFileName, string remoteFileName);
        FtpFile[] Put(FtpFile[] localFiles, string remoteRoot, bool subDirectories);
        FtpFile[] Put(string localRoot, string searchPattern, string remoteRoot, bool subDirectories, bool synchronize);
        FtpFile Put(Stream localStream, string remoteFileName);
        FtpFile[] Delete(string searchPattern, bool subDirectories, bool removeEmptyDirectories);
        FtpFile Delete(string remoteRoot, string remoteFileName);
        FtpFile[] Delete(string remoteRoot, string searchPattern, bool subDirectories, bool removeEmptyDirectories);
    }
}
