/*
 * Exercises reading, renaming and saving a controller data folder through DefineManager, along
 * with level-file parsing, history output, exclusion-character checks and errors for missing or
 * broken files. Most tests work on a fresh temp copy of a sample folder, located relative to this
 * source file, with an Information file that gives the folder its system type and model number.
 * The save tests follow one order: read, set AfterName, back up, write, read again and compare.
 * Models is read once and used by the tests to look up the correspondence model for a system type
 * and model number.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using Midarel.Entity;
using Midarel.Manager;
using Midarel.SCS.Entity;
using Midarel.SCS.Extensions;
using Midarel.SCS.Manager;
using Midarel.SCS.Utility;
using PSC.Framework.Util;
using Xunit;

namespace Midarel.SCS.Tests
{
    /// <summary>
    /// Open a data folder, edit names and save them (jobs 2 to 4) through the managers that MainWindow's LoadFile and
    /// SaveFile call, on the controller stand-in's sample folders (stubs/controller/data) with the shipped templates.
    /// </summary>
    public class OpenEditSaveTests
    {
        /// <summary>
        /// Static readonly, so the shipped correspondence models are read once, when the class is
        /// first used.
        /// </summary>
        private static readonly SystemModelNameEntity Models = new CorrespondenceModelManager().Read();

        /// <summary>A temp data folder: a copy of the sample folder and, unless withInformation is false, its Information file.</summary>
        internal static string CopySample(string name, SystemTypes system, bool withInformation = true, [CallerFilePath] string source = "")
        {
            // CallerFilePath fills source with this file's path at compile time, so the sample is
            // found two folders up in the source tree and not in the build output.
            string sample = Path.Combine(Path.GetDirectoryName(source), "..", "..", "stubs", "controller", "data", name);
            // A random temp folder for each call keeps tests from overwriting each other's copies.
            string folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName;
            foreach (string file in Directory.GetFiles(sample))
            {
                File.Copy(file, Path.Combine(folder, Path.GetFileName(file)));
            }
            if (withInformation)
            {
                // The file name comes from the "Information" app setting; model number 1 matches
                // the number the tests pass to GetCorrespondenceModel.
                new InformationManager().Write(Path.Combine(folder, AppUtils.GetAppSetting("Information")), new InformationEntity { SystemType = system, SystemModelNo = 1 });
            }
            return folder;
        }

        private static string[] Names(ZoneNameCollection names)
        {
            return names.Select(x => x.Name).ToArray();
        }

        [Fact]
        public void OpenRenameSaveAndReopen()
        {
            string folder = CopySample("tsc", SystemTypes.ThermoSightCenter);
            InformationEntity information = new InformationManager().Read(Path.Combine(folder, AppUtils.GetAppSetting("Information")));
            CorrespondenceModel model = Models.GetCorrespondenceModel(information.SystemType, information.SystemModelNo);
            DefineManager manager = new DefineManager();

            Settings settings = manager.Read(folder, model);
            Assert.Equal("ミダレル本社ビル", settings.ZoneSetting.Name);
            Assert.Equal(new[] { "1F", "2F", "3F" }, Names(settings.ZoneNameSetting.FloorNames));
            Assert.Equal(new[] { "営業部", "開発部" }, Names(settings.ZoneNameSetting.MonthlyReportTenants));
            // Index 2 is the third level of the sample's level file.
            Assert.Equal("ゾーン", settings.LevelSetting.Levels[2].Name);
            // Units in floor/tenant/area/unit order, named from the unit file by number.
            List<IndoorSetting> units = settings.ZoneSetting.GetIndoorList();
            Assert.Equal(new[] { 1, 2, 3, 4, 5, 6 }, units.Select(x => x.ModelNo).ToArray());
            // Index 3 is the fourth unit (model number 4), which is named AC-04 and belongs to
            // area 3.
            Assert.Equal("AC-04", units[3].Name);
            Assert.Equal(3, units[3].AreaNo);

            // As SaveFile: the edit sits in AfterName, the folder is backed up, then written.
            settings.ZoneNameSetting.FloorNames[0].AfterName = "ロビー階";
            settings.ZoneNameSetting.MonthlyReportTenants[1].AfterName = "Dev";
            // The backup is taken before Write, so BackUp keeps the unedited FLOOR_NAME.DEF, whose
            // first line "1,1F" is checked at the end.
            manager.CopyDirectory(folder, Path.Combine(folder, "BackUp"));
            manager.Write(folder, settings);

            Settings reopened = manager.Read(folder, model);
            Assert.Equal(new[] { "ロビー階", "2F", "3F" }, Names(reopened.ZoneNameSetting.FloorNames));
            Assert.Equal(new[] { "営業部", "Dev" }, Names(reopened.ZoneNameSetting.MonthlyReportTenants));
            // Tenant and area names were not edited and must come back from the rewritten files
            // unchanged.
            Assert.Equal(Names(settings.ZoneNameSetting.TenantNames), Names(reopened.ZoneNameSetting.TenantNames));
            Assert.Equal(Names(settings.ZoneNameSetting.AreaNames), Names(reopened.ZoneNameSetting.AreaNames));
            Assert.Equal("1,1F", File.ReadAllLines(Path.Combine(folder, "BackUp", "FLOOR_NAME.DEF"))[0]);
        }

        [Fact]
        public void UnitModelSavesTheUnitFileAndFloorsForTenantsAndAreas()
        {
            string folder = CopySample("gm", SystemTypes.GM);
            CorrespondenceModel model = Models.GetCorrespondenceModel(SystemTypes.GM, 1);
            DefineManager manager = new DefineManager();
            Settings settings = manager.Read(folder, model);
            // The GM sample has no monthly report tenants.
            Assert.Empty(settings.ZoneNameSetting.MonthlyReportTenants);

            // As SaveFile for AvailableUnit models: the unit grid's list (ToZoneNameCollection) carries the unit edits.
            List<ZoneNameEntity> unitGrid = new List<ZoneNameEntity>(settings.ZoneSetting.ToZoneNameCollection());
            unitGrid[1].AfterName = "Office";
            // After reopening, this floor name also appears as the second tenant name and the
            // second area name, which is what the two assertions on Roof check.
            settings.ZoneNameSetting.FloorNames[1].AfterName = "Roof";
            manager.WriteForWifiControl(folder, settings, unitGrid);

            Settings reopened = manager.Read(folder, model);
            Assert.Equal(new[] { "売場", "Office", "倉庫", "休憩室" }, reopened.ZoneSetting.GetIndoorList().Select(x => x.Name).ToArray());
            Assert.Equal(new[] { "1F", "Roof" }, Names(reopened.ZoneNameSetting.TenantNames));
            Assert.Equal(new[] { "1F", "Roof" }, Names(reopened.ZoneNameSetting.AreaNames));
        }

        /// <summary>A level file whose lines fill two columns (a template mapping Use and Name) gives one level a line.</summary>
        [Fact]
        public void LevelLinesWithTwoMappedColumnsGiveOneLevelEach()
        {
            string folder = Transfer.NewFolder();
            string template = Path.Combine(folder, "Template.xml");
            // The template has a Data format with SubValue 2 and two Unit formats, key 0 as a
            // boolean Use and key 1 as a string Name.
            File.WriteAllText(template, "<TemplateCollection><Items><Template Name=\"Level\" FileName=\"GROUP_NAME.DEF\" LineComment=\"#\"><Items>"
                + "<Format Area=\"Data\"><SubValue><Item>2</Item></SubValue></Format>"
                + "<Format Area=\"Unit\" Key=\"0\" Type=\"boolean\"><Value>Use</Value></Format>"
                + "<Format Area=\"Unit\" Key=\"1\" Type=\"string\"><Value>Name</Value></Format>"
                + "</Items></Template></Items></TemplateCollection>");
            // Two lines, "true,階" and "false,テナント", are expected to give two levels in file order.
            File.WriteAllText(Path.Combine(folder, "GROUP_NAME.DEF"), "true,階\r\nfalse,テナント\r\n");
            ZoneLevelManager manager = new ZoneLevelManager();
            // Load reads the template and is called before Read parses the folder with it.
            manager.Load(template);

            List<LevelEntity> levels = manager.Read(folder);
            Assert.Equal(new[] { "階", "テナント" }, levels.Select(x => x.Name).ToArray());
            Assert.Equal(new[] { true, false }, levels.Select(x => x.Use).ToArray());
        }

        /// <summary>The history leaves out a name without an after-name, a null one too, and writes the renamed ones.</summary>
        [Fact]
        public void HistoryLeavesOutNamesWithoutAnAfterName()
        {
            string folder = CopySample("tsc", SystemTypes.ThermoSightCenter);
            Settings settings = new DefineManager().Read(folder, Models.GetCorrespondenceModel(SystemTypes.ThermoSightCenter, 1));
            settings.ZoneNameSetting.FloorNames[0].AfterName = "ロビー階";
            // FloorNames[1] gets a null after-name and FloorNames[2] keeps none at all; neither
            // should reach the history.
            settings.ZoneNameSetting.FloorNames[1].AfterName = null;
            HistoryManager history = new HistoryManager { Information = new InformationEntity { SystemName = "TSC", BuildingName = "B", IPAddress = "127.0.0.1" } };
            // Load runs before Write, as the history manager is used here.
            history.Load();

            history.Write(folder, settings);

            string[] floors = File.ReadAllLines(Path.Combine(folder, "HISTORY.TXT")).Where(x => x.StartsWith("F,")).ToArray();
            // Only the first floor was renamed, so the single floor line is F, the number, the old
            // name and the new name.
            Assert.Equal(new[] { "F,1,1F,ロビー階" }, floors);
        }

        [Fact]
        public void EveryShippedModelHasABmsEntryThatRefusesTheSeparator()
        {
            BmsManager bms = new BmsManager();
            foreach (CorrespondenceModel model in Models.CorrespondenceModels)
            {
                BmsEntity entity = bms.GetBmsEntity(model.SystemType, model.TargetServerType);
                Assert.NotNull(entity);
                // "3F,East" contains a comma; every shipped model's exclusion string must refuse
                // it.
                Assert.True(StringUtility.HasExclusionCharacter(entity.ExclusionString, "3F,East", model.SystemType));
            }
        }

        /// <summary>
        /// A name with a space and Japanese text is accepted, while one with '#' is refused, under
        /// the ThermoSightCenter entry with ServerTypes.None.
        /// </summary>
        [Theory]
        [InlineData("会議室 A", false)]
        [InlineData("#3", true)]
        public void NamesWithExclusionCharactersAreRefused(string name, bool refused)
        {
            string exclusion = new BmsManager().GetBmsEntity(SystemTypes.ThermoSightCenter, ServerTypes.None).ExclusionString;
            Assert.Equal(refused, StringUtility.HasExclusionCharacter(exclusion, name, SystemTypes.ThermoSightCenter));
        }

        [Fact]
        public void FolderWithoutInformationFileGivesItsName()
        {
            // withInformation is false, so the copied folder has no Information file.
            string folder = CopySample("tsc", SystemTypes.ThermoSightCenter, false);

            FileNotFoundException error = Assert.Throws<FileNotFoundException>(() => new InformationManager().Read(Path.Combine(folder, AppUtils.GetAppSetting("Information"))));
            // The exception carries the missing path, whose file name is Information.xml.
            Assert.Equal("Information.xml", Path.GetFileName(error.FileName));
        }

        /// <summary>
        /// Each case breaks one file: a floor line with a number but no name, a map line with a
        /// non-numeric last field, a unit line with an empty name, or a deleted building file (null
        /// content).
        /// </summary>
        [Theory]
        [InlineData("FLOOR_NAME.DEF", "1,1F\r\n2\r\n")]
        [InlineData("MAP.DEF", "1,1,1,x\r\n")]
        [InlineData("AC_NAME.DEF", "1,\r\n")]
        [InlineData("BUILD_NAME.DEF", null)]
        public void BrokenDefFileIsNamed(string file, string content)
        {
            string folder = CopySample("tsc", SystemTypes.ThermoSightCenter);
            string path = Path.Combine(folder, file);
            if (content == null)
            {
                File.Delete(path);
            }
            else
            {
                File.WriteAllText(path, content);
            }

            ApplicationException error = Assert.Throws<ApplicationException>(() => new DefineManager().Read(folder, Models.GetCorrespondenceModel(SystemTypes.ThermoSightCenter, 1)));
            // The ApplicationException's message must name the file that failed.
            Assert.Contains(file, error.Message);
        }
    }
}
