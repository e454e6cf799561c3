/*
 * Holds application parameters. Only LastSelectionDownload is serialized to XML; the other
 * properties carry runtime state and are marked XmlIgnore.
 */
using System.Xml;
using System.Xml.Serialization;
using System.ComponentModel;

namespace Midarel.SCS.Entity
{
    public class Parameter
    {
        private bool _isSecretMode = false;
        private string _selectedPath = string.Empty;

        [XmlIgnore]
        public bool IsSecretMode
        {
            get { return _isSecretMode; }
            set { _isSecretMode = value; }
        }

        [XmlIgnore]
        public string SelectedPath
        {
            get { return _selectedPath; }
            set { _selectedPath = value; }
        }

        [XmlIgnore]
        public SystemModelNameEntity SystemModelNameEntity { get; set; }

        /// <summary>
        /// Written under the element name LastSelectionDownload, and it stays null until a
        /// selection is assigned.
        /// </summary>
        [XmlElement("LastSelectionDownload")]
        [DefaultValue(typeof(InformationEntity), null)]
        public InformationEntity LastSelectionDownload { get; set; }
    }
}
