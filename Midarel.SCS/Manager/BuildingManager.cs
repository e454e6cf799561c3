/*
 * Reads a building definition file into a single zone component, driven by the "Building"
 * template. The template names the candidate files and gives their encoding, comment prefix,
 * separator, expected column count and a field format for each column. Every data line is split,
 * validated, converted and written by reflection onto the same ZoneComposite, so values from later
 * lines overwrite earlier ones.
 */
using System;
using System.Text;
using System.IO;
using Midarel.Entity;
using Midarel.Manager;
using PSC.Framework.Util;

namespace Midarel.SCS.Manager {
    /// <summary>
    /// ビルド情報を取得する管理オブジェクトを提供します。
    /// </summary>
    public class BuildingManager : AbstractTemplateManager {

        #region 参照

        /// <summary>
        /// ビルド情報を読み込みます。
        /// </summary>
        /// <param name="directory">場構造構成情報のパス</param>
        /// <returns>場構造構成情報を返します。</returns>
        public ZoneComponent Read(string directory) {
            var build = this.Templates.GetTemplate("Building");
            build.Items.Sort();

            var path = string.Empty;
            // FileName lists candidate names separated by ';', and the first one that exists in
            // directory is used.
            foreach (var filename in build.FileName.Split(';')) {
                if (File.Exists(Path.Combine(directory, filename))) {
                    path = Path.Combine(directory, filename);
                    break;
                }
            }
            if (string.IsNullOrEmpty(path)) {
                //場構造構成情報の取得に失敗
                throw new ApplicationException("BUILD_NAME.DEF;BUILDING_NAME.DEF");
            }

            var component = new ZoneComposite();
            using (var reader = new StreamReader(path, build.Encoding)) {
                while (!reader.EndOfStream) {
                    var line = reader.ReadLine();
                    if (line.StartsWith(build.LineComment)) {
                        continue;
                    }

                    // Separator must be a one-character string, because Convert.ToChar rejects any
                    // other length.
                    var values = line.Split(Convert.ToChar(build.Separator));
                    if (line.Length == 0) {
                        continue;
                    }

                    var block = build.GetTemplate(FormatAreas.Block);
                    // The block's first SubValue is the required column count. For example, "3"
                    // accepts "A,B,C" and rejects "A,B" with the file name as the message.
                    if (block.SubValue.Count == 0 ||
                        values.Length != Convert.ToInt32(block.SubValue[0])) {
                        //場構造構成情報の取得に失敗
                        throw new ApplicationException(Path.GetFileName(path));
                    }

                    for (var index = 0; index <= values.Length - 1; index++) {
                        // Formats are looked up by the column index as text, and columns without a
                        // format are ignored.
                        var field = build.Items.GetFormat(FormatAreas.Field, index.ToString());
                        if (field == null) {
                            continue;
                        }
                        if (field.Type.ToLowerInvariant().Equals("string") &&
                            string.IsNullOrEmpty(values[index])) {
                            //場構造構成情報の取得に失敗
                            throw new ApplicationException(Path.GetFileName(path));
                        }

                        // field.Value names the property set on the component, with the text
                        // converted by ConvertValue according to field.Type.
                        ReflectionUtils.SetPropertyValue(field.Value, component, this.ConvertValue(values[index], field.Type));
                    }
                }
            }
            return component;
        }

        #endregion

    }
}
