/*
 * Reads and writes zone name files laid out by a named template, and writes a version file from
 * the OutputVersion property. Read parses each data line into a ZoneNameEntity, checking column
 * count and field types as the other readers do. Write renders each entity through the template's
 * Data format, either overwriting a definition file or appending renamed entries to a history
 * file. OutputDefVersionFile needs OutputVersion set first, since it stamps the path on it and
 * reads its properties.
 */
using System;
using System.IO;
using PSC.Framework.Util;
using Midarel.Common;
using Midarel.Entity;
using Midarel.Manager;
using Midarel.SCS.Entity;

namespace Midarel.SCS.Manager
{
	class ZoneNameManager : AbstractTemplateManager
	{
		#region Property

		private OutputVersionEntity _outputVersion;
		public OutputVersionEntity OutputVersion
		{
			get { return _outputVersion; }
			set { _outputVersion = value; }
		}

		#endregion

		#region Method

		/// <summary>
		/// 室名称管理情報ファイルを読み込み名称管理情報リストを作成する
		/// </summary>
		/// <param name="directory">ファイルパス</param>
		/// <param name="sourceType">ソース・タイプ</param>
		/// <returns>室名称情報リスト</returns>
		public ZoneNameCollection Read(string directory, string sourceType)
		{
			// Both catch blocks rethrow with the original stack, so callers see the same exception
			// as without them.
			try
			{
				TemplateEntity template = Templates.GetTemplate(sourceType);
				template.Items.Sort();
				string filePath = Path.Combine(directory, template.FileName);

				ZoneNameCollection names = new ZoneNameCollection();

				using (var reader = new StreamReader(filePath, template.Encoding))
				{
					while (!reader.EndOfStream)
					{
						string line = reader.ReadLine();
						if (line.StartsWith(template.LineComment)) continue;

						string[] values = line.Split(Convert.ToChar(template.Separator));
						if (line.Length == 0) continue;

						FormatEntity datumFormat = template.GetTemplate(FormatAreas.Data);
						// The expected column count is the Data format's first sub-value. A
						// missing sub-value also fails the line.
						if (datumFormat.SubValue.Count == 0 || values.Length != Convert.ToInt32(datumFormat.SubValue[0]))
						{
							throw new ApplicationException(Path.GetFileName(filePath));
						}

						ZoneNameEntity zoneName = new ZoneNameEntity();

						for (int index = 0; index <= values.Length - 1; index++)
						{
							FormatEntity unit = template.Items.GetFormat(FormatAreas.Unit, index.ToString());
							// A column with no Unit format must parse as an integer but is not
							// stored.
							if (unit == null)
							{
								int no = 0;
								if (!int.TryParse(values[index], out no))
								{
									throw new ApplicationException(Path.GetFileName(filePath));
								}
							}
							else
							{
								if (unit != null && unit.Type.ToLowerInvariant().Equals("integer"))
								{
									int number = 0;
									if (!int.TryParse(values[index], out number))
									{
										throw new ApplicationException(Path.GetFileName(filePath));
									}
								}

								if (unit.Type.ToLowerInvariant().Equals("string"))
								{
									if (String.IsNullOrEmpty(values[index]))
									{
										throw new ApplicationException(Path.GetFileName(filePath));
									}
								}

								ReflectionUtils.SetPropertyValue(unit.Value, zoneName, ConvertValue(values[index], unit.Type));
							}
						}

						names.Add(zoneName);
					}
				}

				return names;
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
		/// 室名称管理情報をファイル出力を行う
		/// </summary>
		/// <param name="directory">ディレクトリ</param>
		/// <param name="collection">名称管理情報リスト</param>
		/// <param name="sourceType">ソース・タイプ</param>
		/// <param name="fileType">ファイル・タイプ</param>
		public void Write(string directory, ZoneNameCollection collection, string sourceType, FileType fileType = FileType.DEF)
		{
			TemplateEntity template = Templates.GetTemplate(sourceType);
			template.Items.Sort();

			string filePath = Path.Combine(directory, template.FileName);

			bool append = false;
			// History files are appended to, and definition files are overwritten.
			if (fileType == FileType.History)
			{
				append = true;
			}

			using (var writer = new StreamWriter(filePath, append, template.Encoding))
			{
				string total = template.Items.GetFormatValue(FormatAreas.Total);
				// The Total text is written once per call before any data rows, even when
				// appending history.
				writer.Write(total);

				string data = template.Items.GetFormatValue(FormatAreas.Data);
				foreach (ZoneNameEntity name in collection)
				{
					// Splitting on '}' gives one slot per placeholder plus the trailing text, e.g.
					// "{0},{1}\r\n" becomes ["{0", ",{1", "\r\n"]. Slots with a Unit format are
					// replaced by values, and the rest keep their fragment.
					string[] values = data.Split('}');

					for (int index = 0; index <= values.Length - 1; index++)
					{
						FormatEntity unit = template.Items.GetFormat(FormatAreas.Unit, index.ToString());
						if (unit != null)
						{
							var unitParts = unit.Value.Split(',');
							string value = Convert.ToString(ReflectionUtils.GetPropertyValue(unitParts[0], name));
							// In a Unit value such as "Name,X", the first part names the property.
							// A second part is passed, with the sub-values, to ManufactureValue,
							// whose result replaces the raw text.
							if(unitParts.Length > 1) value = ManufactureValue(unitParts[1], value, unit.SubValue, false);
							values[index] = value;
						}
					}

					if (fileType == FileType.History)
					{
						// History keeps only renamed entries: an empty AfterName, or one equal to
						// Name, skips the entity. Example: Name "A" and AfterName "A" write
						// nothing.
						if (string.IsNullOrEmpty(name.AfterName) || name.AfterName.Equals(name.Name))
						{
							continue;
						}
					}

					writer.Write(string.Format(data, values));
				}

				if (fileType == FileType.History)
				{
					// Each appended history block ends with a line break.
					writer.WriteLine();
				}
			}
		}

		/// <summary>
		/// Version情報ファイル（Def）出力する
		/// </summary>
		/// <param name="filePath">ファイルパス</param>
		/// <param name="template">テンプレート変換処理</param>
		protected void OutputDefVersionFile(string filePath, TemplateEntity template)
		{
			template.Items.Sort();

			// OutputVersion must be non-null here. The path is set before any of its properties
			// are read below.
			OutputVersion.FilePath = filePath;

			using (var writer = new StreamWriter(filePath, false, template.Encoding))
			{
				writer.Write(template.GetTemplateValue(FormatAreas.Total, "-1"));
				writer.Write(template.GetTemplateValue(FormatAreas.Header, "-1"));
				// Splitting on '{' gives one slot per opening brace plus the leading text. Each
				// slot with a Unit format is replaced by its value before formatting.
				string[] values = template.GetTemplateValue(FormatAreas.Data, "-1").Split('{');

				for (int index = 0; index <= values.Length - 1; index++)
				{
					FormatEntity unit = template.GetTemplate(FormatAreas.Unit, index.ToString());
					if (unit != null)
					{
						string value = unit.Value;
						// Only the text before the first comma names the value. A comma at
						// position 0 leaves the value whole.
						if (value.IndexOf(",") > 0)
						{
							value = value.Split(',')[0];
						}

						if (string.IsNullOrEmpty(value))
						{
							values[index] = string.Empty;
							continue;
						}

						// 固定値

						if (value.ToLowerInvariant().StartsWith("const"))
						{
							values[index] = value.Substring("CONST".Length);
							continue;
						}

						// Any other name is a property of OutputVersion, read through reflection
						// and written in its string form.
						values[index] = Midarel.Common.Util.ReflectionUtils.GetPropertyValue(value, OutputVersion).ToString();
					}
				}

				string dataLine = string.Format(template.GetTemplateValue(FormatAreas.Data, "-1"), values);

				// The two-character sequence backslash-t in the rendered line becomes a newline.
				writer.Write(dataLine.Replace("\\t", Environment.NewLine));
				writer.Write(template.GetTemplateValue(FormatAreas.Footer, "-1"));
			}
		}
		#endregion
	}
}
