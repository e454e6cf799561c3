/*
 * Appends a history record to the file named by the "History" template: a date, machine and user
 * line, then a header built from template items and the user information. Name lists are then
 * written through ZoneNameManager as History files. Write records the four name lists, while
 * WriteForWifiControl records floor names and a unit list pairing each indoor's server name with
 * its uploaded name. Information must be set before writing whenever a header item names a
 * property rather than a constant.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Midarel.Entity;
using Midarel.Manager;
using Midarel.SCS.Entity;
using Midarel.SCS.Extensions;
using System.Linq;
using Midarel.Common.Util;

namespace Midarel.SCS.Manager
{
    public class HistoryManager : AbstractTemplateManager
    {
        private InformationEntity _information;

        /// <summary>
        /// ユーザ情報
        /// </summary>
        public InformationEntity Information
        {
            get
            {
                return _information;
            }

            set
            {
                _information = value;
            }
        }

        /// <summary>
        /// 名称設定ファイルに出力する
        /// </summary>
        /// <param name="directory"></param>
        /// <param name="setting"></param>
        public void Write(string directory, Settings setting)
        {
            WriteHeader(directory);

            // 名称設定情報
            ZoneNameManager mgr = new ZoneNameManager();
            mgr.Load();
            mgr.Write(directory, setting.ZoneNameSetting.FloorNames, "HistoryFloor", FileType.History);
            mgr.Write(directory, setting.ZoneNameSetting.TenantNames, "HistoryTenant", FileType.History);
            mgr.Write(directory, setting.ZoneNameSetting.AreaNames, "HistoryArea", FileType.History);
            mgr.Write(directory, setting.ZoneNameSetting.MonthlyReportTenants, "HistoryReport", FileType.History);
        }

        /// <summary>
        /// 名称設定ファイルに出力する
        /// </summary>
        /// <param name="directory"></param>
        /// <param name="setting"></param>
        public void WriteForWifiControl(string directory, Settings setting, List<ComparisonEntity> indoors)
        {
            WriteHeader(directory);

            // 名称設定情報
            ZoneNameManager mgr = new ZoneNameManager();
            mgr.Load();
            mgr.Write(directory, setting.ZoneNameSetting.FloorNames, "HistoryFloor", FileType.History);
            mgr.Write(directory, setting.ZoneNameSetting.FloorNames, "HistoryTenant", FileType.History);
            mgr.Write(directory, setting.ZoneNameSetting.FloorNames, "HistoryArea", FileType.History);
            mgr.Write(directory, ZoneSettingToZoneNameSetting(setting.ZoneSetting, indoors), "HistoryUnit", FileType.History);
        }

        #region プライベートメソッド
        /// <summary>
        /// ヘッダー部分生成処理
        /// </summary>
        /// <param name="directory"></param>
        private void WriteHeader(string directory)
        {
            var template = Templates.GetTemplate("History");
            template.Items.Sort();

            // The writer opens in append mode, so every call adds to the existing file instead of
            // replacing it.
            using (StreamWriter sw = new StreamWriter(Path.Combine(directory, template.FileName), true, template.Encoding))
            {
                #region 日付
                string dateFormat = template.Items.GetFormatValue(FormatAreas.Infomation);

                // Both date placeholders receive the same DateTime.Now value, followed by the
                // machine name and the user name as arguments 2 and 3.
                sw.Write(string.Format(dateFormat, DateTime.Now, DateTime.Now, System.Environment.MachineName, System.Environment.UserName));
                #endregion

                #region ヘッダー
                string headerFormat = template.GetTemplateValue(FormatAreas.Message, "-1");
                // Splitting on '{' gives one slot per placeholder plus the leading text, so
                // "A{0}B{1}" gives 3 slots. Each slot index is then looked up as an Application
                // item.
                var headers = headerFormat.Split('{');

                for (int idx = 0; idx <= headers.Length - 1; idx++)
                {
                    // 設定存在チェック
                    var format = template.GetTemplate(FormatAreas.Application, idx.ToString());
                    // A slot without an item keeps its raw split fragment as the format argument.
                    if (format == null)
                    {
                        continue;
                    }

                    // 出力値検証
                    string formatValue = format.Value;
                    // 項目が複数の場合最初の物を抜き取る
                    if (formatValue.IndexOf(",") > 0)
                    {
                        formatValue = formatValue.Split(',')[0];
                    }

                    if (string.IsNullOrEmpty(formatValue))
                    {
                        headers[idx] = string.Empty;
                    }
                    else
                    {
                        // A "const" prefix, in any case, marks a literal, so "constABC" gives
                        // "ABC". Otherwise the value names a property read from Information.
                        if (formatValue.ToLowerInvariant().StartsWith("const"))
                        {
                            headers[idx] = formatValue.Substring(5);
                        }
                        else
                        {
                            headers[idx] = ReflectionUtils.GetPropertyValue(formatValue, Information).ToString();
                        }
                    }
                }

                string header = string.Format(headerFormat, headers);
                // The two-character sequence backslash-t in the template text becomes a line
                // break.
                sw.Write(header.Replace("\\t", Environment.NewLine));
                #endregion
            }
        }

        private ZoneNameCollection ZoneSettingToZoneNameSetting(ZoneComposite zone, List<ComparisonEntity> indoors)
        {
            ZoneNameCollection newCollection = new ZoneNameCollection();

            zone.GetIndoorList().Iterate(x =>
            {
                newCollection.Add(new ZoneNameEntity()
                {
                    No = x.ModelNo,
                    Name = indoors.First(n => n.No == x.ModelNo).ServerName,
                    AfterName = indoors.First(n => n.No == x.ModelNo).UploadData
                });
            });

            return newCollection;
        }

        #endregion


    }
}
