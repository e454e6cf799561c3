using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using Midarel.Entity;
using Midarel.SCS.Entity;
using Midarel.SCS.Extensions;
using Midarel.SCS.Manager;
using Xunit;

namespace Midarel.SCS.Tests
{
    /// <summary>
    /// Upload (job 10) through OperationController and CommandManager with config/Command.xml, after UploadDialog's
    /// comparison and write. Needs the controller stand-in (stubs/controller/start.sh) on 127.0.0.1:21, as
    /// build-and-test.sh starts it; its files are in $CONTROLLER_RUN/root (default /tmp/midarel-controller/root).
    /// </summary>
    public class UploadTests
    {
        /// <summary>
        /// Shared correspondence model for GM, model number 1, read once for both tests.
        /// </summary>
        private static readonly CorrespondenceModel Model = new CorrespondenceModelManager().Read().GetCorrespondenceModel(SystemTypes.GM, 1);

        [Fact]
        public void UploadPutsTheCheckedNamesToTheController()
        {
            string folder = Transfer.NewFolder();
            // The controller's gm folder lies under CONTROLLER_RUN, or under
            // /tmp/midarel-controller when the variable is unset.
            string remote = Path.Combine(Environment.GetEnvironmentVariable("CONTROLLER_RUN") ?? "/tmp/midarel-controller", "root", "gm");
            // Snapshot of every controller file's bytes, keyed by path, for the restore in
            // finally.
            Dictionary<string, byte[]> before = Directory.GetFiles(remote).ToDictionary(x => x, File.ReadAllBytes);
            try
            {
                Assert.Equal(EventType.DownloadSuccess, Transfer.Run(SystemTypes.GM, false, "127.0.0.1", folder));

                // The controller's names, then two units renamed in the folder, of which only the first stays checked.
                DefineManager manager = new DefineManager();
                // ReadMap on the freshly downloaded folder gives the controller's names before any
                // local edit.
                ZoneNameCollection current = manager.ReadMap(folder).ZoneSetting.ToZoneNameCollection();
                string file = Path.Combine(folder, "AC_NAME.DEF");
                // Replace acts on every occurrence of the old names in the file's text, renaming
                // units 1 and 2 to Shop-A and Office-B.
                File.WriteAllText(file, File.ReadAllText(file).Replace(current[0].Name, "Shop-A").Replace(current[1].Name, "Office-B"));
                Settings settings = manager.Read(folder, Model);
                ZoneNameCollection local = settings.ZoneSetting.ToZoneNameCollection();
                // Local and controller names are paired by index, one comparison per unit.
                List<ComparisonEntity> indoors = local.Select((x, i) => new ComparisonEntity(x, current[i])).ToList();
                // With the second comparison unchecked, the uploaded file is expected to keep the
                // controller's name for unit 2.
                indoors[1].IsUpdate = false;
                manager.WriteForWifiControl(folder, settings, indoors);

                Assert.Equal(EventType.UploadSuccess, Transfer.Run(SystemTypes.GM, true, "127.0.0.1", folder));

                // The uploaded file is read as UTF-8 from the controller's folder.
                string uploaded = File.ReadAllText(Path.Combine(remote, "AC_NAME.DEF"), Encoding.UTF8);
                Assert.Contains("1,Shop-A", uploaded);
                Assert.Contains("2," + current[1].Name, uploaded);
                Assert.DoesNotContain("Office-B", uploaded);
            }
            finally
            {
                // Every snapshot file is written back, even if an assertion failed.
                foreach (KeyValuePair<string, byte[]> entry in before)
                {
                    File.WriteAllBytes(entry.Key, entry.Value);
                }
            }
        }

        [Fact]
        public void UploadFailsWhenNothingListensAtTheAddress()
        {
            string folder = Transfer.NewFolder();
            File.WriteAllText(Path.Combine(folder, "AC_NAME.DEF"), "1,Shop\r\n");

            Assert.Equal(EventType.UploadFailure, Transfer.Run(SystemTypes.GM, true, "127.0.0.2", folder));
        }
    }
}
