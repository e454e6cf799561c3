/*
 * Describes an output file together with the tool that wrote it. The date and name properties
 * query the file system on every read, so they follow the current state of FilePath.
 */
using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Serialization;

namespace Midarel.SCS.Entity
{
    public class OutputVersionEntity
    {
        private string _filePath = string.Empty;
        private string _systemName = string.Empty;

        /// <summary>
        /// Read-only properties such as this one are not written by XmlSerializer; only FilePath
        /// and SystemName carry data.
        /// </summary>
        public DateTime Created
        {
            get
            {
                // An empty path or a missing file gives DateTime.MinValue instead of an exception.
                if(string.IsNullOrEmpty(FilePath) || !File.Exists(FilePath))
                {
                    return DateTime.MinValue;
                }
                return File.GetCreationTime(FilePath);
            }
        }

        public DateTime Updated
        {
            get
            {
                if (string.IsNullOrEmpty(FilePath) || !File.Exists(FilePath))
                {
                    return DateTime.MinValue;
                }
                return File.GetLastWriteTime(FilePath);
            }
        }

        public string ToolVersion
        {
            get 
            {
                Assembly asm = Assembly.GetExecutingAssembly();
                return string.Format("{0} {1}", Application.ProductName, asm.GetName().Version.ToString()); 
            }
        }

        public string FileName
        {
            get
            {
                // Returns an empty string when the file does not exist, even if FilePath is set.
                if (string.IsNullOrEmpty(FilePath) || !File.Exists(FilePath))
                {
                    return string.Empty;
                }
                return Path.GetFileName(FilePath);
            }
        }

        public string FilePath
        {
            get { return _filePath; }
            set { _filePath = value; }
        }

        public string SystemName
        {
            get { return _systemName; }
            set { _systemName = value; }
        }

        public OutputVersionEntity()
        { }

        public OutputVersionEntity(string filePath,string systemName)
        {
            _filePath = filePath;
            _systemName = systemName;
        }
    }
}
