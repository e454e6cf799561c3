// Stand-in for the maker's framework (PSC.Framework.Net.Ftp): the FTP client, handed on to the NuGet
// package FluentFTP, with its command, result, listing and archive types. Written from the program's calls only.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using FluentFTP;
using FluentFTP.Exceptions;
using PSC.Framework.Collections;

namespace PSC.Framework.Net.Ftp
{
    #region Enums

    /// <summary>The commands Invoke sends. Auth logs in; the others are sent as FTP commands (CD and Cwd as CWD, LS as LIST).</summary>
    public enum FtpCommand
    {
        Auth,
        CD,
        Cwd,
        DELE,
        LS,
        MKD,
        Mkd,
        RMD
    }

    /// <summary>How file contents are transferred.</summary>
    public enum FileType
    {
        /// <summary>TYPE I: byte for byte.</summary>
        Binary,
        /// <summary>TYPE A: text, whose line ends the server may convert.</summary>
        Ascii
    }

    /// <summary>What was done to a file.</summary>
    public enum FtpFileStatus
    {
        Transferring,
        Deleted,
        Removed
    }

    /// <summary>The kind of a listed entry.</summary>
    public enum EntryType
    {
        Unknown,
        File,
        Directory,
        Link
    }

    #endregion

    #region FtpClient

    /// <summary>
    /// An FTP client. It connects and logs in on demand (Invoke(FtpCommand.Auth) does it at once). Remote
    /// paths use "/"; a folder argument may end in "/" or not. Failures throw FluentFTP's exceptions.
    /// </summary>
    public class FtpClient
    {
        private static readonly char[] Wildcards = { '*', '?' };
        private readonly Connection _client = new Connection();
        private string _server;
        private string _username;
        private string _password;
        private FileType _fileType = FileType.Binary;

        /// <summary>FluentFTP's client, opened up for Clear.</summary>
        private sealed class Connection : FluentFTP.FtpClient
        {
            internal string DiscardStaleData() { return ReadStaleData("Clear"); }
        }

        /// <summary>The server: "host" or "host:port" (port 21 by default).</summary>
        public string Server
        {
            get { return _server; }
            set
            {
                int port;
                _client.Host = HostName.Split(value, 21, out port);
                _client.Port = port;
                _server = value;
            }
        }

        /// <summary>The connect, reply and data timeout, in milliseconds.</summary>
        public int Timeout
        {
            get { return _client.Config.ReadTimeout; }
            set
            {
                FtpConfig config = _client.Config;
                config.ConnectTimeout = config.ReadTimeout = config.DataConnectionConnectTimeout = config.DataConnectionReadTimeout = value;
            }
        }

        public string Username
        {
            get { return _username; }
            set { _username = value; _client.Credentials = new NetworkCredential(_username, _password); }
        }

        public string Password
        {
            get { return _password; }
            set { _password = value; _client.Credentials = new NetworkCredential(_username, _password); }
        }

        /// <summary>How file contents are transferred; listings always go as text.</summary>
        public FileType FileType
        {
            get { return _fileType; }
            set
            {
                _fileType = value;
                _client.Config.DownloadDataType = _client.Config.UploadDataType = value == FileType.Ascii ? FtpDataType.ASCII : FtpDataType.Binary;
            }
        }

        /// <summary>The name of the encoding of commands, replies and file names (for example "shift_jis").</summary>
        public string Charset
        {
            get { return _client.Encoding.WebName; }
            set { _client.Encoding = Encoding.GetEncoding(value); }
        }

        public bool Connected
        {
            get { return _client.IsConnected; }
        }

        public Invoke Invoke(FtpCommand command)
        {
            return Invoke(command, string.Empty);
        }

        public Invoke Invoke(FtpCommand command, string modifier)
        {
            return Invoke(command, modifier, true);
        }

        /// <summary>
        /// Sends command with modifier as its argument and returns the server's reply. Auth connects and logs in
        /// with Username and Password; its reply is that of the login.
        /// </summary>
        /// <param name="throwExeption">
        /// When false, a refusal by the server (a 4xx or 5xx reply) is returned instead of thrown.
        /// A connection that fails always throws.
        /// </param>
        /// <exception cref="FtpCommandException">The server refused the command and throwExeption is true.</exception>
        public Invoke Invoke(FtpCommand command, string modifier, bool throwExeption)
        {
            FtpRequest request = FtpRequest.Create(command, modifier, _client.Encoding);
            string reply;
            if (!request.RequireAuthentication)
            {
                try
                {
                    _client.Connect();
                }
                catch (FtpAuthenticationException) when (!throwExeption)
                {
                }
                FtpReply login = _client.LastReplies.Find(last => last.Command != null && (last.Command.StartsWith("PASS") || last.Command.StartsWith("USER")));
                reply = login.Code + " " + login.Message;
            }
            else
            {
                FtpReply answer = Open().Execute(request.ToString());
                if (!answer.Success && throwExeption) throw new FtpCommandException(answer);
                reply = answer.Code + " " + answer.Message;
            }
            return new Invoke(request.ToString(), new Response(reply));
        }

        /// <summary>FluentFTP's client, connected and logged in.</summary>
        private Connection Open()
        {
            if (!_client.IsConnected) _client.Connect();
            return _client;
        }

        /// <summary>Turns on the server extensions that the settings need: UTF-8 names (OPTS UTF8 ON) when Charset is UTF-8.</summary>
        public void ApplyExtension()
        {
            if (_client.Encoding.CodePage == Encoding.UTF8.CodePage && _client.HasFeature(FtpCapability.UTF8))
            {
                _client.Execute("OPTS UTF8 ON");
            }
        }

        /// <summary>Discards reply text that waits unread on the connection.</summary>
        public void Clear()
        {
            Clear(0);
        }

        /// <summary>Waits up to milliseconds for unread reply text (a late welcome message) and discards it.</summary>
        public void Clear(int milliseconds)
        {
            Stopwatch watch = Stopwatch.StartNew();
            while (_client.IsConnected && _client.DiscardStaleData() == null && watch.ElapsedMilliseconds < milliseconds)
            {
                Thread.Sleep(50);
            }
        }

        /// <summary>Logs out and closes the connection; does nothing when there is none.</summary>
        public void Close()
        {
            _client.Disconnect();
        }

        public void SetDirectory(string remoteDirectory)
        {
            Open().SetWorkingDirectory(remoteDirectory);
        }

        public Listing List(string searchPattern, bool full)
        {
            return List(searchPattern, string.Empty, full);
        }

        /// <summary>
        /// Lists a folder: path joined with searchPattern (either may be empty). When the last part of that holds a
        /// wildcard (* or ?), it is the pattern that names must match whole, ignoring case, and the folder is the
        /// part before it. Each entry's Path is the folder, ending in "/" (empty for the current folder).
        /// </summary>
        /// <param name="full">True: long entries with type and size (LIST). False: names only (NLST), of unknown type.</param>
        public Listing List(string searchPattern, string path, bool full)
        {
            Regex pattern;
            string folder = Resolve(path, searchPattern, out pattern);
            return Read(folder, pattern, full);
        }

        private Listing Read(string folder, Regex pattern, bool full)
        {
            List<string> lines = Open().ExecuteDownloadText((full ? "LIST" : "NLST") + (folder.Length > 0 ? " " + folder : string.Empty));
            lines.RemoveAt(0); // FluentFTP puts the header "Lines captured:" first
            Listing listing = new Listing(string.Join("\n", lines), folder, full);
            if (pattern != null) listing.Keep(pattern);
            return listing;
        }

        /// <summary>Downloads a file; an empty localFileName means the remote file's name in the current folder.</summary>
        public FtpFile Get(string remoteFileName, string localFileName)
        {
            if (string.IsNullOrEmpty(localFileName.Trim())) localFileName = LastPart(remoteFileName);
            Open().DownloadFile(localFileName, remoteFileName, FtpLocalExists.Overwrite);
            long length = new FileInfo(localFileName).Length;
            return new FtpFile(localFileName, remoteFileName, length, length, FtpFileStatus.Transferring);
        }

        /// <summary>Downloads the files of remoteRoot that match searchPattern into memory, each into its FtpFile's LocalStream.</summary>
        /// <param name="subDirectories">Whether the files of the subfolders are downloaded too.</param>
        public FtpFile[] Get(string remoteRoot, string searchPattern, bool subDirectories)
        {
            List<FtpFile> files = new List<FtpFile>();
            foreach (ListEntry entry in Files(remoteRoot, searchPattern, subDirectories))
            {
                files.Add(Get(entry.Path + entry.Name, new MemoryStream()));
            }
            return files.ToArray();
        }

        /// <summary>
        /// Downloads the files of remoteRoot that match searchPattern into localRoot. With subDirectories the
        /// subfolders' files are downloaded too, and each file goes to localRoot joined with its whole remote folder
        /// (the file "/a/b/c.txt" to localRoot/a/b/c.txt).
        /// </summary>
        /// <param name="synchronize">Skips a file whose local copy has the remote size.</param>
        public FtpFile[] Get(string remoteRoot, string searchPattern, string localRoot, bool subDirectories, bool synchronize)
        {
            List<FtpFile> files = new List<FtpFile>();
            foreach (ListEntry entry in Files(remoteRoot, searchPattern, subDirectories))
            {
                string folder = subDirectories ? entry.Path.TrimStart('/').Replace('/', Path.DirectorySeparatorChar) : string.Empty;
                string local = Path.Combine(Path.Combine(localRoot, folder), entry.Name);
                if (synchronize && File.Exists(local) && new FileInfo(local).Length == entry.Size) continue;
                files.Add(Get(entry.Path + entry.Name, local));
            }
            return files.ToArray();
        }

        /// <summary>Downloads a file into localStream at its position; the stream is left open there.</summary>
        public FtpFile Get(string remoteFileName, Stream localStream)
        {
            Open().DownloadStream(localStream, remoteFileName);
            return new FtpFile(localStream, remoteFileName);
        }

        /// <summary>
        /// Uploads files into remoteRoot: each under its RemoteFileName's last part, or with subDirectories under its
        /// whole RemoteFileName. A file with no LocalFileName is sent from its LocalStream.
        /// </summary>
        public FtpFile[] Put(FtpFile[] localFiles, string remoteRoot, bool subDirectories)
        {
            List<FtpFile> files = new List<FtpFile>();
            foreach (FtpFile file in localFiles)
            {
                string remote = Folder(remoteRoot) + (subDirectories ? file.RemoteFileName.Replace('\\', '/').TrimStart('/') : LastPart(file.RemoteFileName));
                files.Add(string.IsNullOrEmpty(file.LocalFileName) ? Put(file.LocalStream, remote) : Put(file.LocalFileName, remote));
            }
            return files.ToArray();
        }

        /// <summary>Uploads a file, creating the remote folder as needed; an empty remoteFileName means the local file's name.</summary>
        public FtpFile Put(string localFileName, string remoteFileName)
        {
            if (string.IsNullOrEmpty(remoteFileName.Trim())) remoteFileName = Path.GetFileName(localFileName);
            Open().UploadFile(localFileName, remoteFileName, FtpRemoteExists.Overwrite, true);
            long length = new FileInfo(localFileName).Length;
            return new FtpFile(localFileName, remoteFileName, length, length, FtpFileStatus.Transferring);
        }

        /// <summary>
        /// Uploads the files of localRoot that match searchPattern (all when it is empty) into remoteRoot; with
        /// subDirectories the subfolders' files too, into the same subfolders of remoteRoot.
        /// </summary>
        /// <param name="synchronize">Skips a file whose remote copy has the local size.</param>
        public FtpFile[] Put(string localRoot, string searchPattern, string remoteRoot, bool subDirectories, bool synchronize)
        {
            List<FtpFile> files = new List<FtpFile>();
            string root = Path.GetFullPath(localRoot).TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
            SearchOption option = subDirectories ? SearchOption.AllDirectories : SearchOption.TopDirectoryOnly;
            foreach (string file in Directory.GetFiles(root, string.IsNullOrEmpty(searchPattern) ? "*" : searchPattern, option))
            {
                string remote = Folder(remoteRoot) + file.Substring(root.Length).Replace(Path.DirectorySeparatorChar, '/');
                if (synchronize && Open().GetFileSize(remote) == new FileInfo(file).Length) continue;
                files.Add(Put(file, remote));
            }
            return files.ToArray();
        }

        /// <summary>Uploads localStream from its start (when it can seek), creating the remote folder as needed.</summary>
        public FtpFile Put(Stream localStream, string remoteFileName)
        {
            if (localStream.CanSeek) localStream.Seek(0, SeekOrigin.Begin);
            Open().UploadStream(localStream, remoteFileName, FtpRemoteExists.Overwrite, true);
            return new FtpFile(localStream, remoteFileName);
        }

        public FtpFile[] Delete(string searchPattern, bool subDirectories, bool removeEmptyDirectories)
        {
            return Delete(string.Empty, searchPattern, subDirectories, removeEmptyDirectories);
        }

        /// <summary>Deletes the file remoteFileName in the folder remoteRoot.</summary>
        public FtpFile Delete(string remoteRoot, string remoteFileName)
        {
            Open().DeleteFile(Folder(remoteRoot) + remoteFileName);
            return new FtpFile(remoteFileName, FtpFileStatus.Deleted);
        }

        /// <summary>
        /// Deletes the files of remoteRoot that match searchPattern (all when it is empty); with subDirectories those
        /// of its subfolders too, and with removeEmptyDirectories each subfolder that is empty then is removed.
        /// remoteRoot itself stays. The result holds the deleted files and the removed folders, by path.
        /// </summary>
        public FtpFile[] Delete(string remoteRoot, string searchPattern, bool subDirectories, bool removeEmptyDirectories)
        {
            Regex pattern;
            List<FtpFile> files = new List<FtpFile>();
            Delete(Resolve(remoteRoot, searchPattern, out pattern), pattern, subDirectories, removeEmptyDirectories, files);
            return files.ToArray();
        }

        private void Delete(string folder, Regex pattern, bool subDirectories, bool removeEmptyDirectories, List<FtpFile> files)
        {
            foreach (ListEntry entry in Read(folder, pattern, true))
            {
                if (entry.Type == EntryType.Directory) continue;
                Open().DeleteFile(folder + entry.Name);
                files.Add(new FtpFile(folder + entry.Name, FtpFileStatus.Deleted));
            }
            if (!subDirectories) return;
            foreach (ListEntry entry in Read(folder, null, true))
            {
                if (entry.Type != EntryType.Directory) continue;
                string child = folder + entry.Name + "/";
                Delete(child, pattern, true, removeEmptyDirectories, files);
                // The server refuses to remove a folder that is not empty.
                if (removeEmptyDirectories && Invoke(FtpCommand.RMD, child, false).Response.Code / 100 == 2)
                {
                    files.Add(new FtpFile(child, FtpFileStatus.Removed));
                }
            }
        }

        /// <summary>The files of remoteRoot joined with searchPattern (as List takes them), then, with subDirectories, those of its subfolders.</summary>
        private IEnumerable<ListEntry> Files(string remoteRoot, string searchPattern, bool subDirectories)
        {
            Regex pattern;
            return Walk(Resolve(remoteRoot, searchPattern, out pattern), pattern, subDirectories);
        }

        private IEnumerable<ListEntry> Walk(string folder, Regex pattern, bool subDirectories)
        {
            foreach (ListEntry entry in Read(folder, pattern, true))
            {
                if (entry.Type == EntryType.File) yield return entry;
            }
            if (!subDirectories) yield break;
            foreach (ListEntry entry in Read(folder, null, true))
            {
                if (entry.Type != EntryType.Directory) continue;
                foreach (ListEntry file in Walk(folder + entry.Name + "/", pattern, true)) yield return file;
            }
        }

        /// <summary>
        /// The folder that path joined with searchPattern names, ending in "/" unless it is empty (the current folder);
        /// pattern is the wildcard last part as a whole-name, case-blind match, or null when there is none.
        /// </summary>
        private static string Resolve(string path, string searchPattern, out Regex pattern)
        {
            string target = string.IsNullOrEmpty(searchPattern) ? (path ?? string.Empty).Replace('\\', '/') : Folder(path) + searchPattern.Replace('\\', '/');
            int slash = target.LastIndexOf('/');
            string name = target.Substring(slash + 1);
            pattern = null;
            if (name.IndexOfAny(Wildcards) < 0) return Folder(target);
            pattern = new Regex("^" + Regex.Escape(name).Replace(@"\*", ".*").Replace(@"\?", ".") + "$", RegexOptions.IgnoreCase);
            return target.Substring(0, slash + 1);
        }

        /// <summary>A remote folder with "/" separators, ending in "/" unless it is empty (the current folder).</summary>
        private static string Folder(string path)
        {
            path = (path ?? string.Empty).Replace('\\', '/');
            return path.Length == 0 || path.EndsWith("/") ? path : path + "/";
        }

        private static string LastPart(string path)
        {
            return path.Substring(path.LastIndexOfAny(new[] { '/', '\\' }) + 1);
        }
    }

    #endregion

    #region Requests and replies

    /// <summary>The text of one FTP command.</summary>
    public class FtpRequest
    {
        private readonly string _text;

        private FtpRequest(string text, bool requireAuthentication)
        {
            _text = text;
            RequireAuthentication = requireAuthentication;
        }

        /// <summary>True for every command but Auth, which is the login itself.</summary>
        public bool RequireAuthentication { get; private set; }

        /// <summary>The request for command with modifier as its argument.</summary>
        /// <param name="encoding">The encoding the text goes out in; the connection that sends it encodes it.</param>
        public static FtpRequest Create(FtpCommand command, string modifier, Encoding encoding)
        {
            string verb;
            switch (command)
            {
                case FtpCommand.Auth: verb = "USER"; break;
                case FtpCommand.CD:
                case FtpCommand.Cwd: verb = "CWD"; break;
                case FtpCommand.LS: verb = "LIST"; break;
                case FtpCommand.MKD:
                case FtpCommand.Mkd: verb = "MKD"; break;
                default: verb = command.ToString(); break;
            }
            return new FtpRequest(string.IsNullOrEmpty(modifier) ? verb : verb + " " + modifier, command != FtpCommand.Auth);
        }

        /// <summary>The command line, such as "CWD /data".</summary>
        public override string ToString() { return _text; }
    }

    /// <summary>A command sent and the server's reply. (Not an attribute.)</summary>
    public class Invoke
    {
        private readonly string _request;

        public Invoke(string request, Response response)
        {
            _request = request;
            Response = response;
        }

        public Response Response { get; private set; }

        public override string ToString() { return _request + " -> " + Response; }
    }

    #endregion

    #region Files and listings

    /// <summary>A file transferred or deleted.</summary>
    public class FtpFile
    {
        /// <summary>A file held in localStream; Count is the stream's length when it can seek.</summary>
        public FtpFile(Stream localStream, string remoteFileName)
        {
            LocalStream = localStream;
            RemoteFileName = remoteFileName;
            Count = localStream != null && localStream.CanSeek ? localStream.Length : 0;
        }

        /// <summary>A file held on disk (reached by reflection too); length and status are not kept.</summary>
        internal FtpFile(string localFileName, string remoteFileName, long length, long count, FtpFileStatus status)
        {
            LocalFileName = localFileName;
            RemoteFileName = remoteFileName;
            Count = count;
        }

        /// <summary>A remote file acted on (reached by reflection too); status is not kept.</summary>
        internal FtpFile(string remoteFileName, FtpFileStatus status)
        {
            RemoteFileName = remoteFileName;
        }

        /// <summary>The number of bytes transferred.</summary>
        public long Count { get; private set; }

        public string LocalFileName { get; private set; }

        public Stream LocalStream { get; private set; }

        public string RemoteFileName { get; private set; }
    }

    /// <summary>One entry of a listing.</summary>
    public class ListEntry
    {
        internal ListEntry(string name, string path, long size, EntryType type)
        {
            Name = name;
            Path = path;
            Size = size;
            Type = type;
        }

        /// <summary>The name as the server gave it (a link's without its target).</summary>
        public string Name { get; private set; }

        /// <summary>The folder listed.</summary>
        public string Path { get; private set; }

        public long Size { get; private set; }

        public EntryType Type { get; private set; }
    }

    /// <summary>The entries of a folder, read from a listing's text.</summary>
    public class Listing : IEnumerable<ListEntry>
    {
        private static readonly Regex Unix = new Regex(@"^([-dlbcps])\S*\s+\d+\s+\S+\s+(?:\S+\s+)?(\d+)\s+\w{3}\s+\d{1,2}\s+[\d:]{4,5}\s(.+)$");
        private static readonly Regex Dos = new Regex(@"^\d{2}-\d{2}-\d{2,4}\s+\d{1,2}:\d{2}(?:[AP]M)?\s+(<DIR>|\d+)\s+(.+)$", RegexOptions.IgnoreCase);
        private readonly List<ListEntry> _entries = new List<ListEntry>();

        /// <param name="text">The listing, one entry a line.</param>
        /// <param name="path">The folder listed, each entry's Path.</param>
        /// <param name="full">
        /// True: the lines are long entries, as LIST or "ls -l" gives them (Unix or DOS style); other lines, such as
        /// "total 8", are left out. False: each line is a name only, of unknown type.
        /// </param>
        internal Listing(string text, string path, bool full)
        {
            foreach (string line in text.Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries))
            {
                Match match;
                if (!full)
                {
                    _entries.Add(new ListEntry(line, path, 0, EntryType.Unknown));
                }
                else if ((match = Unix.Match(line)).Success)
                {
                    char kind = match.Groups[1].Value[0];
                    EntryType type = kind == 'd' ? EntryType.Directory : kind == 'l' ? EntryType.Link : kind == '-' ? EntryType.File : EntryType.Unknown;
                    string name = match.Groups[3].Value;
                    int arrow = name.IndexOf(" -> ", StringComparison.Ordinal);
                    if (type == EntryType.Link && arrow > 0) name = name.Substring(0, arrow);
                    _entries.Add(new ListEntry(name, path, long.Parse(match.Groups[2].Value), type));
                }
                else if ((match = Dos.Match(line)).Success)
                {
                    bool folder = match.Groups[1].Value.StartsWith("<");
                    _entries.Add(new ListEntry(match.Groups[2].Value, path, folder ? 0 : long.Parse(match.Groups[1].Value), folder ? EntryType.Directory : EntryType.File));
                }
            }
        }

        /// <summary>Keeps the entries whose name (after its last "/") matches pattern.</summary>
        internal void Keep(Regex pattern)
        {
            _entries.RemoveAll(entry => !pattern.IsMatch(entry.Name.Substring(entry.Name.LastIndexOf('/') + 1)));
        }

        public IEnumerator<ListEntry> GetEnumerator() { return _entries.GetEnumerator(); }

        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    #endregion

    #region Archive

    /// <summary>Files gathered in memory, from a folder or from downloaded FtpFiles.</summary>
    public class ArchiveFileCollection : GenericCollection<ArchiveFileEntry>
    {
        /// <summary>Adds every file of directory and of its subfolders.</summary>
        /// <param name="level">Passed on to each entry.</param>
        public void AddAllFiles(string directory, int level)
        {
            foreach (string file in Directory.GetFiles(directory, "*", SearchOption.AllDirectories))
            {
                Add(new ArchiveFileEntry(file, level));
            }
        }

        /// <summary>Adds each file, from its LocalStream when it has one, else from its LocalFileName.</summary>
        public void AddFtpFiles(FtpFile[] files)
        {
            foreach (FtpFile file in files)
            {
                Add(new ArchiveFileEntry(file));
            }
        }
    }

    /// <summary>A file's name and its contents, read into memory when the entry is made.</summary>
    public class ArchiveFileEntry
    {
        /// <summary>The local file fileName.</summary>
        /// <param name="level">The compression level of a packed archive; entries here are never packed, so it has no effect.</param>
        public ArchiveFileEntry(string fileName, int level) : this(Path.GetFullPath(fileName), new MemoryStream(File.ReadAllBytes(fileName))) { }

        /// <summary>A downloaded file, named by its RemoteFileName with this system's separators.</summary>
        internal ArchiveFileEntry(FtpFile file) : this(file.RemoteFileName.Replace('/', Path.DirectorySeparatorChar).Replace('\\', Path.DirectorySeparatorChar), Contents(file)) { }

        private static MemoryStream Contents(FtpFile file)
        {
            if (file.LocalStream == null) return new MemoryStream(File.ReadAllBytes(file.LocalFileName));
            MemoryStream copy = new MemoryStream();
            if (file.LocalStream.CanSeek) file.LocalStream.Seek(0, SeekOrigin.Begin);
            file.LocalStream.CopyTo(copy);
            return copy;
        }

        private ArchiveFileEntry(string fullName, MemoryStream stream)
        {
            FullName = fullName;
            Name = Path.GetFileName(fullName);
            Stream = stream;
        }

        /// <summary>The file's full path.</summary>
        public string FullName { get; private set; }

        /// <summary>The file's name without its folder.</summary>
        public string Name { get; private set; }

        /// <summary>The file's contents (a MemoryStream).</summary>
        public Stream Stream { get; private set; }
    }

    #endregion
}
