/*
 * Describes one system's settings for XML serialization. DefaultValue attributes let the
 * serializer omit properties that hold those values, and BackupPath is never written.
 */
using System.Xml.Serialization;
using System.ComponentModel;

using Midarel.Entity;
using Midarel.SCS.Extensions;

namespace Midarel.SCS.Entity
{
    public class InformationEntity
    {
        /// <summary>
        /// SystemType starts as Unknown and the string fields start as empty strings rather than
        /// null.
        /// </summary>
        private SystemTypes _systemType = SystemTypes.Unknown;
        private string _systemName = string.Empty;
        private string _buildingName = string.Empty;
        private string _ipAddress = string.Empty;
        private string _savePath = string.Empty;
        private string _backupPath = string.Empty;

        public SystemTypes SystemType
        {
            get { return _systemType; }
            set { _systemType = value; }
        }

        /// <summary>
        /// DefaultValue only tells the serializer which value to omit; it does not initialize the
        /// property.
        /// </summary>
        [DefaultValue(ServerTypes.TWA_Down)]
        public ServerTypes ServerType { get; set; }

        public string SystemName
        {
            get { return _systemName; }
            set { _systemName = value; }
        }

        [DefaultValue("")]
        public string BuildingName
        {
            get { return _buildingName; }
            set { _buildingName = value; }
        }

        public string IPAddress
        {
            get { return _ipAddress; }
            set { _ipAddress = value; }
        }


        [DefaultValue("")]
        public string SavePath
        {
            get { return _savePath; }
            set { _savePath = value; }
        }

        [DefaultValue(0)]
        public int SystemModelNo { get; set; }

        [DefaultValue("")]
        public string SystemModelName { get; set; }

        /// <summary>
        /// Kept only at runtime and left out of the XML.
        /// </summary>
        [XmlIgnore()]
        public string BackupPath
        {
            get { return _backupPath; }
            set { _backupPath = value; }
        }
    }
}
