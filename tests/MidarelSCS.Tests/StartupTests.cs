/*
 * Checks data used at startup: a parameter file survives save and load, every system offered in
 * the Japanese system combo box has a default model, and every culture file holds a set of
 * messages the program shows.
 */
using System.IO;
using Midarel.SCS.Entity;
using Midarel.SCS.Manager;
using PSC.Framework.Globalization.Localizer;
using PSC.Framework.Serialization;
using PSC.Framework.Util;
using Xunit;

namespace Midarel.SCS.Tests
{
    public class StartupTests
    {
        [Fact]
        public void ParametersSurviveSaveAndLoad()
        {
            // The path is in a fresh random folder, so Load starts with no file and returns a
            // Parameter whose LastSelectionDownload is null.
            string path = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "Parameter.xml");
            ParameterManager manager = new ParameterManager(path);
            Parameter parameter = manager.Load();
            Assert.Null(parameter.LastSelectionDownload);
            parameter.LastSelectionDownload = new InformationEntity { SystemType = SystemTypes.GM, SystemModelNo = 1, IPAddress = "127.0.0.1" };
            manager.Save(parameter);

            // A new manager reads the saved file again, so the values come from disk and not from
            // the earlier instance.
            InformationEntity loaded = new ParameterManager(path).Load().LastSelectionDownload;
            Assert.Equal(SystemTypes.GM, loaded.SystemType);
            Assert.Equal("127.0.0.1", loaded.IPAddress);
        }

        [Fact]
        public void ShippedModelsHaveOneDefaultForEveryOfferedSystem()
        {
            SystemModelNameEntity models = new CorrespondenceModelManager().Read();
            CultureEntity culture = new XmlFileSerializer<CultureEntity>().Deserialize(Path.Combine(AppUtils.GetAppPath(), @"config/ja/culture.xml"));
            ResourceEntity systems = culture.ControlResource.Find(x => x.Control == "TargetSystemComboBox");
            Assert.NotEmpty(systems.Items);
            foreach (ResourceItem item in systems.Items)
            {
                // Each item's Value is cast to SystemTypes, and the model list must have a default
                // model for it.
                Assert.NotNull(models.GetDefaultModel((SystemTypes)item.Value));
            }
        }

        [Fact]
        public void CultureFilesHoldEveryMessageTheProgramShows()
        {
            foreach (string name in new[] { "ja", "en", "fr", "it", "de", "es", "zh", "hr", "cs", "nl", "el", "pp", "ru", "tr", "pl", "kr" })
            {
                CultureEntity culture = new XmlFileSerializer<CultureEntity>().Deserialize(Path.Combine(AppUtils.GetAppPath(), "config/" + name + "/culture.xml"));
                // The Name stored inside each file must match its folder name.
                Assert.Equal(name, culture.Name);
                foreach (MessageID id in new[] { MessageID.Error002, MessageID.Error003, MessageID.Question105, MessageID.Warning104, MessageID.M201, MessageID.M204, MessageID.SummaryPingResult })
                {
                    // Each listed message id must be present with non-empty text in every culture.
                    Assert.Contains(culture.MessageResource, x => x.Id == (int)id && x.Text.Length > 0);
                }
            }
        }
    }
}
