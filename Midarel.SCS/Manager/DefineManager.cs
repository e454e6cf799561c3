/*
 * Builds a Settings object from a directory of definition files and writes its zone name lists
 * back out. Read and ReadMap both load building, map and unit data through managers that are each
 * loaded before being read. They then key each map indoor unit by floor, tenant, area and model
 * number so that the children come out sorted. Read also adds level names and the floor, tenant,
 * area and report name lists. The write methods first move each pending AfterName into Name, then
 * pass the lists to a ZoneNameManager that carries OutputVersion. CopyDirectory mirrors the
 * top-level files of one folder into another.
 */
using PSC.Framework.Collections;
using Midarel.Common.Util;
using Midarel.Entity;
using Midarel.SCS.Entity;
using Midarel.SCS.Extensions;
using System;
using System.IO;
using System.Collections.Generic;
using System.Linq;
using PSC.Framework.Util;

namespace Midarel.SCS.Manager
{
    public class DefineManager
    {
        #region メンバ

        /// <summary>
        /// Levels are read only when this file exists in the directory. Otherwise the list stays
        /// empty, the level loop copies nothing, and the level names keep whatever Settings starts
        /// with.
        /// </summary>
        private const string GroupNameDef = "GROUP_NAME.DEF";

        /// <summary>
        /// Passed to each ZoneNameManager created by Write and by both WriteForWifiControl
        /// overloads.
        /// </summary>
        private OutputVersionEntity _outputVersion;

        public OutputVersionEntity OutputVersion
        {
            get { return _outputVersion; }
            set { _outputVersion = value; }
        }

	    #endregion

        public Settings Read(string directory, CorrespondenceModel targetModel)
        {
            try
            {
                BuildingManager bm = new BuildingManager();
                bm.Load();
                ZoneComponent building = bm.Read(directory);

                var mapMng = new MapManager();
                mapMng.Load();
                List<ZoneComponent> mapIndoors = mapMng.Read(directory);

                var unitMng = new UnitManager();
                unitMng.Load();
                List<ZoneComponent> unitIndoors = unitMng.Read(directory);
                // グループ情報
                List<LevelEntity> levels = new List<LevelEntity>();
                if (File.Exists(Path.Combine(directory, GroupNameDef)))
                {
                    ZoneLevelManager gm = new ZoneLevelManager();
                    gm.Load();
                    levels = gm.Read(directory);
                }
                // 名称情報
                ZoneNameManager nm = new ZoneNameManager();
                nm.Load();
                ZoneNameCollection floors = nm.Read(directory, "Floor");
                ZoneNameCollection tenants = nm.Read(directory, "Tenant");
                ZoneNameCollection areas = nm.Read(directory, "Area");
                // モニタレポートテナント名
                ZoneNameCollection monthlyReports = new ZoneNameCollection();
                // Report tenant names are read only when the target model does not make units
                // available; otherwise an empty collection is added.
                if (targetModel.DefaultSetting.AvailableUnit == false)
                {
                    monthlyReports = nm.Read(directory, "Report");
                }
                Settings settings = new Settings();
                settings.ZoneSetting.Name = building.Name;
                SortedDictionary<string, ZoneComponent> items = new SortedDictionary<string, ZoneComponent>();
                // Every element of mapIndoors is cast to IndoorSetting, so any other ZoneComponent
                // type throws InvalidCastException.
                foreach (IndoorSetting mapIndoor in mapIndoors)
                {
                    // Each unit with a matching ModelNo renames the map indoor. With several
                    // matches the last one in unitIndoors wins, and with none the map name stays.
                    foreach (IndoorSetting unitIndoor in unitIndoors)
                    {
                        if (unitIndoor.ModelNo == mapIndoor.ModelNo)
                        {
                            mapIndoor.Name = unitIndoor.Name;
                        }
                    }
                    // The zero-padded key orders children by floor, tenant, area, then model:
                    // 1/2/3/4 gives "001/002/003/004". Numbers above 999 take four digits and sort
                    // as text, so "1000/..." comes before "999/...".
                    var key = string.Format("{0:D3}/{1:D3}/{2:D3}/{3:D3}", mapIndoor.FloorNo, mapIndoor.TenantNo, mapIndoor.AreaNo, mapIndoor.ModelNo);
                    // Add throws ArgumentException when two map entries share all four numbers.
                    items.Add(key, mapIndoor);
                }

                settings.ZoneSetting.Children.AddRange(items.Values);
                int i;
                // Names are copied only up to the shorter of the two lists: with 5 group names and
                // 3 level slots, the first 3 are used.
                for (i = 0; i <= Math.Min(levels.Count, settings.LevelSetting.Levels.Length) - 1; i++)
                {
                    settings.LevelSetting.Levels[i].Name = levels[i].Name;
                }
                settings.ZoneNameSetting.FloorNames.AddRange(floors);
                settings.ZoneNameSetting.TenantNames.AddRange(tenants);
                settings.ZoneNameSetting.AreaNames.AddRange(areas);
                settings.ZoneNameSetting.MonthlyReportTenants.AddRange(monthlyReports);
                return settings;
            }
            catch (FileNotFoundException)
            {
                throw;
            }
            catch (ApplicationException)
            {
                throw;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Performs the same map-and-unit merge as Read but without levels or name lists, so only
        /// ZoneSetting is filled.
        /// </summary>
        public Settings ReadMap(string directory)
        {
            BuildingManager bm = new BuildingManager();
            bm.Load();
            var building = bm.Read(directory);
            var mapMng = new MapManager();
            mapMng.Load();
            var mapIndoors = mapMng.Read(directory);
            var unitMng = new UnitManager();
            unitMng.Load();
            var unitIndoors = unitMng.Read(directory);
            //名称情報
            Settings settings = new Settings();
            settings.ZoneSetting.Name = building.Name;
            SortedDictionary<string, ZoneComponent> items = new SortedDictionary<string, ZoneComponent>();
            foreach (IndoorSetting mapIndoor in mapIndoors)
            {
                foreach (IndoorSetting unitIndoor in unitIndoors)
                {
                    if (unitIndoor.ModelNo == mapIndoor.ModelNo)
                    {
                        mapIndoor.Name = unitIndoor.Name;
                    }
                }
                var key = string.Format("{0:D3}/{1:D3}/{2:D3}/{3:D3}", mapIndoor.FloorNo, mapIndoor.TenantNo, mapIndoor.AreaNo, mapIndoor.ModelNo);
                items.Add(key, mapIndoor);
            }

            settings.ZoneSetting.Children.AddRange(items.Values);

            return settings;
        }

        public void Write(string directory, Settings setting)
        {
            // Promotes pending edits first so that the written files contain the new names.
            ApplyZoneNameCollection(setting);

            // 名称コメント情報書込
            ZoneNameManager mgr = new ZoneNameManager{ OutputVersion = OutputVersion };
            mgr.Load();
            mgr.Write(directory, setting.ZoneNameSetting.FloorNames, "Floor", FileType.DEF);
            mgr.Write(directory, setting.ZoneNameSetting.TenantNames, "Tenant", FileType.DEF);
            mgr.Write(directory, setting.ZoneNameSetting.AreaNames, "Area", FileType.DEF);
            mgr.Write(directory, setting.ZoneNameSetting.MonthlyReportTenants, "Report", FileType.DEF);
        }

        /// <summary>
        /// Wifi管理用にデータを出力する
        /// </summary>
        /// <param name="directory"></param>
        /// <param name="setting"></param>
        /// <param name="indoors"></param>
        public void WriteForWifiControl(string directory, Settings setting, List<ZoneNameEntity> indoors)
        {
            ApplyZoneNameCollection(setting);
            // 室内機情報
            indoors.Where(x => string.IsNullOrEmpty(x.AfterName) == false).Iterate(x =>
            {
                setting.ZoneSetting.GetIndoorList().First(y => x.No == y.ModelNo).Name = x.AfterName;
            });

            // 名称情報
            foreach (var zoneName in setting.ZoneSetting.ToZoneNameCollection())
            {
                if (string.IsNullOrEmpty(zoneName.AfterName) == false)
                {
                    zoneName.Name = zoneName.AfterName;
                    zoneName.AfterName = string.Empty;
                }
            }

            // 名称コメント情報書込
            ZoneNameManager mgr = new ZoneNameManager { OutputVersion = OutputVersion };
            mgr.Load();
            mgr.Write(directory, setting.ZoneNameSetting.FloorNames, "Floor", FileType.DEF);
            mgr.Write(directory, setting.ZoneNameSetting.FloorNames, "Tenant", FileType.DEF);
            mgr.Write(directory, setting.ZoneNameSetting.FloorNames, "Area", FileType.DEF);
            // The unit file is built from the zone tree after the renames above.
            mgr.Write(directory, setting.ZoneSetting.ToZoneNameCollection(), "UnitSave", FileType.DEF);
        }

        /// <summary>
        /// Wifi管理用にGMデータを出力する
        /// </summary>
        /// <param name="directory"></param>
        /// <param name="setting"></param>
        /// <param name="indoors"></param>
        public void WriteForWifiControl(string directory, Settings setting, List<ComparisonEntity> indoors)
        {
            ApplyZoneNameCollection(setting);

            // 室内機情報
            indoors.Iterate(x =>
            {
                setting.ZoneSetting.GetIndoorList().First(y => x.No == y.ModelNo).Name = x.UploadData;
            });

            // 名称コメント情報書込
            ZoneNameManager mgr = new ZoneNameManager { OutputVersion = OutputVersion };
            mgr.Load();
            mgr.Write(directory, setting.ZoneNameSetting.FloorNames, "Floor", FileType.DEF);
            mgr.Write(directory, setting.ZoneNameSetting.FloorNames, "Tenant", FileType.DEF);
            mgr.Write(directory, setting.ZoneNameSetting.FloorNames, "Area", FileType.DEF);
            mgr.Write(directory, setting.ZoneSetting.ToZoneNameCollection(), "UnitSave", FileType.DEF);
        }

        public void CopyDirectory(string sourcePath, string destPath)
        {
            // A new destination gets the source directory's attributes. An existing one has its
            // top-level files deleted first, so its top-level files then match the source's.
            // Subdirectories on either side are neither removed nor copied.
            if (Directory.Exists(destPath) == false)
            {
                Directory.CreateDirectory(destPath);
                File.SetAttributes(destPath, File.GetAttributes(sourcePath));
            }
            else
            {
                foreach (var file in Directory.GetFiles(destPath))
                {
                    File.Delete(file);
                }
            }

            foreach (string path in Directory.GetFiles(sourcePath))
            {
                string name = Path.Combine(destPath, Path.GetFileName(path));
                // Overwrite is enabled even though the destination's top-level files were already
                // deleted above.
                File.Copy(path, name, true);
            }
        }

        #region Private
        /// <summary>
        /// In each of the four name lists, an entry with a non-empty AfterName takes it as its Name
        /// and AfterName is cleared, so a second call changes nothing more.
        /// </summary>
        private void ApplyZoneNameCollection(Settings setting)
        {
            var collections = new[]
            {
                setting.ZoneNameSetting.FloorNames,
                setting.ZoneNameSetting.TenantNames,
                setting.ZoneNameSetting.AreaNames,
                setting.ZoneNameSetting.MonthlyReportTenants
            };

            foreach (var collection in collections)
            {
                foreach (var zoneName in collection)
                {
                    if (string.IsNullOrEmpty(zoneName.AfterName) == false)
                    {
                        zoneName.Name = zoneName.AfterName;
                        zoneName.AfterName = string.Empty;
                    }
                }
            }
        }

        #endregion
    }
}
