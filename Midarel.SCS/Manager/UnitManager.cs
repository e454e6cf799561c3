/*
 * Parses the file named by the "Unit" template into indoor settings, one per data line. Comment
 * and blank lines are skipped. The field count must match the Data format's first sub-value. Each
 * field is then checked and stored through reflection into the property its Unit format names. Any
 * failed check throws ApplicationException carrying only the file name.
 */
using System;
using System.Collections.Generic;
using System.IO;
using PSC.Framework.Util;
using Midarel.Common;
using Midarel.Entity;
using Midarel.Manager;

namespace Midarel.SCS.Manager
{
	/// <summary>
	/// 室名称作成Excel【室名称設定】シート（ConSite名称申請図）→Unit.def ファイルの作成
	/// </summary>
	class UnitManager : AbstractTemplateManager
	{
		/// <summary>
		/// Unit.def ファイルを読み込み名称管理情報リストを作成する
		/// </summary>
		/// <param name="directory"></param>
		/// <returns></returns>
		public List<ZoneComponent> Read(string directory)
		{
			TemplateEntity template = Templates.GetTemplate("Unit");
			template.Items.Sort();

			string filePath = Path.Combine(directory, template.FileName);

			List<ZoneComponent> list = new List<ZoneComponent>();

			using (StreamReader reader = new StreamReader(filePath, template.Encoding))
			{
				while (!reader.EndOfStream)
				{
					string line = reader.ReadLine();
					// Convert.ToChar needs the separator setting to be exactly one character.
					if (line.StartsWith(template.LineComment)) continue;

					string[] values = line.Split(Convert.ToChar(template.Separator));
					if (line.Length == 0) continue;

					FormatEntity format = template.GetTemplate(FormatAreas.Data);
					// Example: with a sub-value of "3", "1,Room,5" passes and "1,Room" throws. A
					// missing sub-value fails every line.
					if (format.SubValue.Count == 0 || (values.Length != Convert.ToInt32(format.SubValue[0])))
					{
						throw new ApplicationException(Path.GetFileName(filePath));
					}

					IndoorSetting setting = new IndoorSetting();
					for (int index = 0; index <= values.Length - 1; index++)
					{
						FormatEntity datum = template.Items.GetFormat(FormatAreas.Unit, index.ToString());
						// A column with no Unit format must hold an integer, which is only checked
						// and never stored.
						if (datum == null)
						{
							// 数値タイプ（先頭列 : 連番）
							int no = 0;
							if (!int.TryParse(values[index], out no))
							{
								throw new ApplicationException(Path.GetFileName(filePath));
							}
						}
						else
						{
							if (datum.Type.ToLowerInvariant().Equals("integer"))
							{
								int number = 0;
								if (!int.TryParse(values[index], out number))
								{
									throw new ApplicationException(Path.GetFileName(filePath));
								}
							}

							if (datum.Type.ToLowerInvariant().Equals("string"))
							{
								if (string.IsNullOrEmpty(values[index]))
								{
									throw new ApplicationException(Path.GetFileName(filePath));
								}
							}

							// The type checks only reject bad text. The converted value is written
							// to the property named by datum.Value.
							ReflectionUtils.SetPropertyValue(datum.Value, setting, ConvertValue(values[index], datum.Type));
						}
					}

					list.Add(setting);
				}
			}
			return list;
		}
	}
}
