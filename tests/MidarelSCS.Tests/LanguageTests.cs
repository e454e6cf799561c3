/*
 * Checks that switching the program's language to English rewrites the application config so that
 * the next start loads the English files. It copies the built executable and the test runner's own
 * config into a temp folder, compiles a small program there with mcs against that executable, and
 * runs it with mono. AppConfigManager therefore edits Switch.exe.config and not the runner's
 * config. The rewritten file is then opened through an exe configuration file map, and its
 * appSettings values and the files they point to are checked.
 */
using System.Configuration;
using System.Diagnostics;
using System.IO;
using PSC.Framework.Util;
using Xunit;

namespace Midarel.SCS.Tests
{
    public class LanguageTests
    {
        /// <summary>
        /// AppConfigManager rewrites the configuration of the running executable, so a small program
        /// that calls it the way MainWindow does on exit runs here as that executable.
        /// </summary>
        [Fact]
        public void SwitchToEnglishRewritesTheConfigForTheNextStart()
        {
            string directory = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Directory.CreateDirectory(directory);
            // Copying Midarel.SCS.exe beside Switch.cs lets mcs resolve -r:Midarel.SCS.exe and
            // lets mono load it when Switch.exe runs.
            File.Copy(Path.Combine(AppUtils.GetAppPath(), "Midarel.SCS.exe"), Path.Combine(directory, "Midarel.SCS.exe"));
            // The runner's configuration becomes Switch.exe.config, so the program starts with the
            // same appSettings keys that it then rewrites.
            File.Copy(AppDomainSetupConfig(), Path.Combine(directory, "Switch.exe.config"));
            // The manager is built with "ja", and ChangeAppConfig is called only when
            // CheckCultureName returns false for "en"; a true result leaves the copied config
            // unchanged.
            File.WriteAllText(Path.Combine(directory, "Switch.cs"),
                "class Switch { static void Main() { var m = new Midarel.SCS.Manager.AppConfigManager(\"ja\");" +
                " if (!m.CheckCultureName((object)\"en\")) m.ChangeAppConfig(); } }");
            Run(directory, "mcs", "-r:Midarel.SCS.exe -r:System.Configuration.dll -r:System.Windows.Forms.dll Switch.cs");
            Run(directory, "mono", "Switch.exe");

            KeyValueConfigurationCollection settings = ConfigurationManager.OpenMappedExeConfiguration(
                new ExeConfigurationFileMap { ExeConfigFilename = Path.Combine(directory, "Switch.exe.config") }, ConfigurationUserLevel.None).AppSettings.Settings;
            // The three language-specific entries point into config\en, while Script stays outside
            // any language folder.
            Assert.Equal(@"config\en\culture.xml", settings["Culture"].Value);
            Assert.Equal(@"config\en\Template.xml", settings["Template"].Value);
            Assert.Equal(@"config\en\CorrespondenceModel.xml", settings["CorrespondenceModel"].Value);
            Assert.Equal(@"config\Command.xml", settings["Script"].Value);
            foreach (string key in new[] { "Culture", "Template", "CorrespondenceModel" })
            {
                // The stored values use backslashes; turning them into slashes lets File.Exists
                // find the files on a Unix path under mono.
                Assert.True(File.Exists(Path.Combine(AppUtils.GetAppPath(), settings[key].Value.Replace('\\', '/'))), key);
            }
        }

        private static string AppDomainSetupConfig()
        {
            // Gives the path of the current AppDomain's configuration file, which is the test
            // runner's config.
            return System.AppDomain.CurrentDomain.SetupInformation.ConfigurationFile;
        }

        private static void Run(string directory, string command, string arguments)
        {
            // With UseShellExecute off, the command runs directly in the temp folder, so the
            // relative file names in its arguments resolve there; a nonzero exit from mcs or from
            // the program fails the test.
            using (Process process = Process.Start(new ProcessStartInfo(command, arguments) { WorkingDirectory = directory, UseShellExecute = false }))
            {
                process.WaitForExit();
                Assert.Equal(0, process.ExitCode);
            }
        }
    }
}
