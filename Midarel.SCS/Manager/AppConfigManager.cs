/*
 * Tracks the current culture name against a newly chosen one and, when they differ, rewrites the
 * executable's config file so that the Culture, Template and CorrespondenceModel settings point at
 * the new culture. CheckCultureName must run first, because it stores the candidate that
 * ChangeAppConfig compares.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Windows.Forms;
using PSC.Framework.Collections;

namespace Midarel.SCS.Manager {
    /// <summary>
    /// アプリケーション構成ファイルを管理するオブジェクトを提供します。
    /// </summary>
    public class AppConfigManager {

        private string _cultureName;
        /// <summary>
        /// Starts equal to _cultureName, so ChangeAppConfig writes nothing until CheckCultureName
        /// stores a different value.
        /// </summary>
        private string _newCultureName;

        /// <summary>
        /// 初期化します。
        /// </summary>
        /// <param name="cultureName">現在の言語設定</param>
        public AppConfigManager(string cultureName) {
            this._cultureName = cultureName;
            this._newCultureName = cultureName;
        }

        /// <summary>
        /// 言語設定を変更したかどうかを確認します。
        /// </summary>
        /// <param name="menuItemTag">確認する文字列</param>
        /// <returns>変更していない場合は true、それ以外は false</returns>
        public bool CheckCultureName(object menuItemTag) {
            // A null tag is stored as an empty string.
            return this.CheckCultureName((menuItemTag ?? string.Empty).ToString());
        }

        /// <summary>
        /// 言語設定を変更したかどうかを確認します。
        /// </summary>
        /// <param name="newCultureName">確認する文字列</param>
        /// <returns>変更していない場合は true、それ以外は false</returns>
        public bool CheckCultureName(string newCultureName) {
            this._newCultureName = newCultureName;
            return this._cultureName == this._newCultureName;
        }

        /// <summary>
        /// アプリケーション構成ファイルの値を変更します。
        /// </summary>
        public void ChangeAppConfig() {
            if (this._newCultureName == this._cultureName) {
                return;
            }

            System.Configuration.Configuration configuration = ConfigurationManager.OpenMappedExeConfiguration(new ExeConfigurationFileMap { ExeConfigFilename = string.Format("{0}.config", Application.ExecutablePath) }, ConfigurationUserLevel.None);
            var appSettings = (AppSettingsSection)configuration.GetSection("appSettings");
            var keyValues = appSettings.Settings;

            // Template and CorrespondenceModel only take "ja" or "en". For example, "zh" gives
            // "en" for them while Culture gets "zh".
            var modelCultureName = this._newCultureName.Equals("ja", StringComparison.OrdinalIgnoreCase) ? this._newCultureName : "en";
            // All three keys must exist, because a missing one gives a null dictionary key and the
            // initializer throws.
            var pathSettings = new Dictionary<KeyValueConfigurationElement, string> {
                { keyValues["Culture"], this._newCultureName },
                { keyValues["Template"], modelCultureName },
                { keyValues["CorrespondenceModel"], modelCultureName }
            };
            appSettings.SectionInformation.ForceSave = true;
            foreach (var element in pathSettings) {
                // The culture is the second backslash-separated segment. For example,
                // "Res\en\Msg.xml" with "ja" becomes "Res\ja\Msg.xml". Values with two or fewer
                // segments stay unchanged.
                var segments = element.Key.Value.Split('\\');
                if (2 < segments.Length) {
                    segments[1] = element.Value;
                }
                element.Key.Value = string.Join("\\", segments);
            }
            configuration.Save(ConfigurationSaveMode.Full);
        }
    }
}
