/*
 * Loads and saves a SystemModelNameEntity as XML. The path is either given to the constructor or
 * built from the application directory and the "CorrespondenceModel" app setting, and the
 * parameterless Read and Write pass that stored path to the path overloads.
 */
using System;
using PSC.Framework.Serialization;
using PSC.Framework.Util;
using Midarel.SCS.Entity;
using System.IO;

namespace Midarel.SCS.Manager
{
    public class CorrespondenceModelManager
    {
        private string _path;

        public CorrespondenceModelManager()
        {
            _path = Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("CorrespondenceModel"));
        }

        public CorrespondenceModelManager(string path)
        {
            _path = path;
        }

        public SystemModelNameEntity Read()
        {
            return Read(_path);
        }

        public SystemModelNameEntity Read(string path)
        {
            var collection = new XmlFileSerializer<SystemModelNameEntity>().Deserialize(path);
            // A null result from deserialization is turned into InvalidOperationException, so
            // callers never receive null.
            if (collection == null) throw new InvalidOperationException();
            return collection;
        }

        public void Write(SystemModelNameEntity collection)
        {
            Write(_path, collection);
        }

        public void Write(string path, SystemModelNameEntity collection)
        {
            new XmlFileSerializer<SystemModelNameEntity>().Serialize(path, collection);
        }
    }
}
