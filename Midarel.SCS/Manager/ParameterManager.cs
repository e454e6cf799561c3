/*
 * Keeps a Parameter as XML, either at a given path or at the "Parameter" app setting under the
 * application directory. Load never throws: a missing file, a read error or a null result all give
 * a new default Parameter. Save creates the parent directory before writing.
 */
using PSC.Framework.Serialization;
using PSC.Framework.Util;
using Midarel.SCS.Entity;
using System.IO;

namespace Midarel.SCS.Manager
{
    public class ParameterManager
    {
        private string _path;

        public ParameterManager()
        {
            _path = Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("Parameter"));
        }

        public ParameterManager(string path)
        {
            _path = path;
        }

        public Parameter Load()
        {
            Parameter parameter = null;
            try
            {
                if (File.Exists(_path))
                {
                    parameter = new XmlFileSerializer<Parameter>().Deserialize(_path);
                }
            }
            catch (System.Exception)
            {
            }

            if (parameter == null)
            {
                parameter = new Parameter();
            }
            return parameter;
        }

        public void Save(Parameter entity)
        {
            string directory = Path.GetDirectoryName(_path);
            if (Directory.Exists(directory) == false)
            {
                Directory.CreateDirectory(directory);
            }
            new XmlFileSerializer<Parameter>().Serialize(_path, entity);
        }
    }
}
