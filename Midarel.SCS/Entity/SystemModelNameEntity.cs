/*
 * Pairs a country type with a list of correspondence models and forwards its lookups to that list.
 */
using System.Xml.Serialization;

namespace Midarel.SCS.Entity
{
    public class SystemModelNameEntity
    {
        private CorrespondenceModelCollection _correspondenceModelCollection;

        public CountryTypes CountryType { get; set; }

        /// <summary>
        /// There is no setter, so the serializer fills the existing collection, which the
        /// constructor must create.
        /// </summary>
        [XmlArrayItem(typeof(CorrespondenceModel))]
        public CorrespondenceModelCollection CorrespondenceModels
        {
            get { return _correspondenceModelCollection; }
        }

        public SystemModelNameEntity()
        {
            // New instances start as Domestic with an empty model list, so the lookups never see a
            // null collection.
            CountryType = CountryTypes.Domestic;
            _correspondenceModelCollection = new CorrespondenceModelCollection();
        }

        /// <summary>
        /// Returns null when no model has this system type and number.
        /// </summary>
        public CorrespondenceModel GetCorrespondenceModel(SystemTypes systemType, int no)
        {
            return _correspondenceModelCollection.GetCorrespondenceModel(systemType, no);
        }

        public CorrespondenceModelCollection GetCorrespondenceModelCollection(SystemTypes systemType)
        {
            return _correspondenceModelCollection.GetCorrespondenceModelCollection(systemType);
        }

        public CorrespondenceModel GetDefaultModel(SystemTypes systemType)
        {
            return _correspondenceModelCollection.GetDefaultModel(systemType);
        }
    }
}
