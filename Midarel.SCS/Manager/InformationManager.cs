/*
 * Reads and writes an InformationEntity as an XML file at the given path. Read returns whatever
 * the serializer gives, with no null check.
 */
using PSC.Framework.Serialization;
using Midarel.Common.Util;
using Midarel.Entity;
using Midarel.Manager;
using Midarel.SCS.Entity;
using Midarel.SCS.Extensions;

namespace Midarel.SCS.Manager
{
    public class InformationManager : AbstractTemplateManager
    {
        public InformationEntity Read(string path)
        {
            return new XmlFileSerializer<InformationEntity>().Deserialize(path);
        }

        public void Write(string path, InformationEntity information)
        {
            new XmlFileSerializer<InformationEntity>().Serialize(path, information);
        }
    }
}
