/*
 * Places files into a work directory according to a file mapping and gathers mapped files back
 * from it for upload. Load must run first, because Move and Upload both read the mapping
 * collection it fills. Both public Move overloads wrap their sources in an ArchiveFileCollection
 * and pass it to the private Move. That method writes each mapped entry, placing it in a
 * subdirectory taken from the mapping when the Directory flag is set. Upload returns the mapped
 * files in the work directory, ordered by their mapping's position.
 */
using System.Collections.Generic;
using System.IO;
using PSC.Framework.Net;
using PSC.Framework.Net.Ftp;
using Midarel.Entity;
using Midarel.Manager;
using FileMode=System.IO.FileMode;

namespace Midarel.SCS.Manager
{
    public class ManufactureManager
    {
        private FileMappingCollection _fileMappingCollection;

        private string _workDirectory;

        /// <summary>
        /// 作業ディレクトリ
        /// </summary>
        public string WorkDirectory
        {
            get { return _workDirectory; }
            set { _workDirectory = value; }
        }

        /// <summary>
        /// 造設情報を読み込む
        /// </summary>
        /// <param name="identifier"></param>
        public void Load(string identifier)
        {
            // ファイルマッピング情報読み込み
            FileMappingManager fileMappingManager = new FileMappingManager();
            fileMappingManager.Load();
            // Replaces any mapping collection loaded by an earlier call.
            _fileMappingCollection = fileMappingManager.GetFileMapping(identifier);
        }

        /// <summary>
        /// 圧縮していないファイルを移動させる
        /// </summary>
        public void Move()
        {
            ArchiveFileCollection entryCollection = new ArchiveFileCollection();
            entryCollection.AddAllFiles(_workDirectory, 0);

            Move(entryCollection);
        }

        /// <summary>
        /// <see cref="PSC.Framework.Net.Ftp.FtpFile"/>[] のメソッド
        /// </summary>
        /// <param name="files"></param>
        public void Move(FtpFile[] files)
        {
            ArchiveFileCollection entryCollection = new ArchiveFileCollection();
            entryCollection.AddFtpFiles(files);

            try
            {
                Move(entryCollection);
            }
            finally
            {
                // Local FTP streams are closed even when the move throws.
                foreach (var file in files)
                {
                    if (file.LocalStream != null)
                    {
                        file.LocalStream.Close();
                    }
                }
            }
        }

        private void Move(ArchiveFileCollection entryCollection)
        {
            // 置き換え
            foreach (ArchiveFileEntry entry in entryCollection)
            {
                // Entries with no mapping for their full name are skipped and never written.
                FileMappingEntity targetMapping = _fileMappingCollection.GetFileMapping(entry.FullName);
                if (targetMapping == null)
                {
                    continue;
                }

                string path = Path.Combine(_workDirectory, entry.Name);

                // ディレクトリ生成の場合
                if ((targetMapping.FileOperation & FileOperation.Directory) == FileOperation.Directory)
                {
                    string name = entry.Name;
                    string directory = targetMapping.Name;
                    // With Unpacking, the last segment of the mapping name becomes the file name
                    // and the rest becomes the directory, so "a\b\c.dat" gives directory "a\b" and
                    // file "c.dat" when '\' is the separator. Without it, the whole mapping name
                    // is the directory and the entry keeps its own name.
                    if ((targetMapping.FileOperation & FileOperation.Unpacking) == FileOperation.Unpacking)
                    {
                        string[] names = targetMapping.Name.Split(Path.DirectorySeparatorChar);
                        name = names[names.Length - 1];
                        directory = string.Join(Path.DirectorySeparatorChar.ToString(), names, 0, names.Length - 1);
                    }

                    string outputDirectory = Path.Combine(_workDirectory, directory);
                    if (Directory.Exists(outputDirectory) == false)
                    {
                        Directory.CreateDirectory(outputDirectory);
                    }

                    // パス再生成
                    path = Path.Combine(outputDirectory, name);
                }

                using (FileStream fs = new FileStream(path, FileMode.Create, FileAccess.Write))
                {
                    // The entry stream must be a MemoryStream or the cast throws. It is rewound
                    // and copied in 1024-byte chunks, and FileMode.Create overwrites any existing
                    // file.
                    var work = (MemoryStream) entry.Stream;
                    work.Seek(0, SeekOrigin.Begin);   
                    while (work.Length > work.Position)
                    {
                        byte[] buffer = new byte[1024];
                        int count = work.Read(buffer, 0, buffer.Length);
                        fs.Write(buffer, 0, count);
                    }
                }
            }
        }

        public ArchiveFileCollection Upload(string path)
        {
            ArchiveFileCollection entryCollection = new ArchiveFileCollection();
            // 該当フォルダにあるファイルを出力
            DirectoryInfo di = new DirectoryInfo(_workDirectory);
            // Only files directly in the work directory are considered.
            foreach (FileInfo fi in di.GetFiles("*.*"))
            {
                entryCollection.Add(new ArchiveFileEntry(fi.FullName, 0));
            }

            // マッピング記法
            SortedList<int, ArchiveFileEntry> work = new SortedList<int, ArchiveFileEntry>();
            foreach (ArchiveFileEntry entry in entryCollection)
            {
                // The filter is the remote path with '/' turned into the separator, then a
                // backslash and the file name, so "x/y" and "a.dat" give "x\y\a.dat" on Windows.
                string filter = string.Format(@"{0}\{1}", path.Replace("/", Path.DirectorySeparatorChar.ToString()), entry.Name);
                FileMappingEntity targetMapping = _fileMappingCollection.GetFileMapping(filter);
                if (targetMapping == null)
                {
                    continue;
                }
                // 存在チェック
                if (File.Exists(entry.FullName))
                {
                    var idx = _fileMappingCollection.IndexOf(targetMapping);
                    // Keying by the mapping's index orders the results by mapping order; two files
                    // matching the same mapping make Add throw ArgumentException.
                    work.Add(idx, entry);
                }
            }

            ArchiveFileCollection sortedEntries = new ArchiveFileCollection();
            sortedEntries.AddRange(work.Values);
            return sortedEntries;
        }

    }
}
