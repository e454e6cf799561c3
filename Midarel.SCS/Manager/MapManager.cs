/*
 * Parses the file named by the "Map" template into IndoorSetting objects, one per data line, in
 * file order. Each line is split on the template separator and must have exactly the field count
 * given by the first SubValue of the Message item. Each field is either only checked as an integer
 * or stored into the IndoorSetting property named by the matching Application item. Any format
 * error raises ApplicationException carrying the file name.
 */
using System;
using System.Collections.Generic;
using System.IO;
using PSC.Framework.Util;
using Midarel.Entity;
using Midarel.Manager;
using Midarel.SCS.Entity;
using Midarel.SCS.Extensions;

namespace Midarel.SCS.Manager
{
    internal class MapManager : AbstractTemplateManager
    {
        public List<ZoneComponent> Read(string directory)
        {
            try
            {
                var template = Templates.GetTemplate("Map");
                template.Items.Sort();

                string path = Path.Combine(directory, template.FileName);
                var components = new List<ZoneComponent>();

                using (StreamReader sr = new StreamReader(path, template.Encoding))
                {
                    while (sr.EndOfStream == false)
                    {
                        string contents = sr.ReadLine();
                        // コメント行の場合は読み飛ばす。
                        if (contents.StartsWith(template.LineComment))
                        {
                            continue;
                        }

                        // Convert.ToChar needs the separator to be exactly one character;
                        // otherwise it throws FormatException.
                        string[] data = contents.Split(Convert.ToChar(template.Separator));
                        // Empty lines are skipped only after the split; the test looks at the
                        // line's length alone.
                        if (contents.Length == 0)
                        {
                            continue;
                        }

                        var subItems = template.GetTemplate(FormatAreas.Message);
                        // A line with a different field count, or a template with no count,
                        // rejects the whole file.
                        if (subItems.SubValue.Count == 0 || data.Length != Convert.ToInt32(subItems.SubValue[0]))
                        {
                            throw new ApplicationException(Path.GetFileName(path));
                        }
                        IndoorSetting setting = new IndoorSetting();
                        for (int i = 0; i <= data.Length - 1; i++)
                        {
                            var format = template.Items.GetFormat(FormatAreas.Application, i.ToString());
                            // A column without an Application item must still parse as an integer,
                            // but its value is discarded.
                            if (format == null)
                            {
                                int j = 0;
                                if (int.TryParse(data[i], out j) == false)
                                {
                                    throw new ApplicationException(Path.GetFileName(path));
                                }
                            }
                            else
                            {
                                if (format != null && format.Type.ToLowerInvariant().Equals("integer"))
                                {
                                    int work = 0;
                                    if (int.TryParse(data[i], out work) == false)
                                    {
                                        throw new ApplicationException(Path.GetFileName(path));
                                    }
                                }
                                // Columns typed "integer" are checked before conversion;
                                // ConvertValue, inherited from the base manager, then turns the
                                // text into the template's type.
                                ReflectionUtils.SetPropertyValue(format.Value, setting, ConvertValue(data[i], format.Type));
                            }
                        }
                        components.Add(setting);
                    }
                }
                return components;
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
    }
}
