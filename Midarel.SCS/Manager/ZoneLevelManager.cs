/*
 * Reads the file named by the "Level" template into LevelEntity objects, one per data line. It
 * uses the same comment, blank-line and field-count rules as the other template readers.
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
	/// 階名称作成Excel【階名称設定】シート（ConSite名称申請図）→Level.def ファイルの作成
	/// </summary>
	public class ZoneLevelManager : AbstractTemplateManager
	{
		/// <summary>
		/// Level.def ファイルを読み込み名称管理情報リストを作成する
		/// </summary>
		/// <param name="directory"></param>
		/// <returns></returns>
		public List<LevelEntity> Read(string directory)
		{
			TemplateEntity template = Templates.GetTemplate("Level");
			template.Items.Sort();

			string filePath = Path.Combine(directory, template.FileName);

			List<LevelEntity> list = new List<LevelEntity>();

			using (var reader = new StreamReader(filePath, template.Encoding))
			{
				while (!reader.EndOfStream)
				{
					string line = reader.ReadLine();
					if (line.StartsWith(template.LineComment)) continue;

					string[] values = line.Split(Convert.ToChar(template.Separator));
					if (line.Length == 0) continue;

					FormatEntity format = template.GetTemplate(FormatAreas.Data);
					if (format.SubValue.Count == 0 || (values.Length != Convert.ToInt32(format.SubValue[0])))
					{
						throw new ApplicationException(Path.GetFileName(filePath));
					}

					// The entity is appended before its fields are filled, so list[list.Count - 1]
					// is always the one being built.
					list.Add(new LevelEntity());
					for (int index = 0; index <= values.Length - 1; index++)
					{
						FormatEntity datum = template.Items.GetFormat(FormatAreas.Unit, index.ToString());
						// Columns without a Unit format are ignored here, and integer columns get
						// no parse check. Only string columns are rejected when empty.
						if (datum != null)
						{
							if (datum.Type.ToLowerInvariant().Equals("string"))
							{
								if (string.IsNullOrEmpty(values[index]))
								{
									throw new ApplicationException(Path.GetFileName(filePath));
								}
							}

							ReflectionUtils.SetPropertyValue(datum.Value, list[list.Count - 1], ConvertValue(values[index], datum.Type));
						}
					}
				}
			}

			return list;
		}
	}
}
