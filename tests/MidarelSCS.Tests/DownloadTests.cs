/*
 * Tests download and upload through OperationController and CommandManager, then check the status
 * event, the files left in the target folder, the progress texts and the debug log. Transfer.Run
 * starts a transfer, records each status event, and pumps the message loop until a status other
 * than a start arrives. Transfer.Server builds the ServerEntity from correspondence model 1 of the
 * system. The telnet test plays the device itself on a local TcpListener thread and puts its own
 * Command into CommandManager by reflection. The last two tests check which files
 * ManufactureManager takes for the "DEF" mapping.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Midarel.Controller;
using Midarel.Entity;
using Midarel.SCS.Controller;
using Midarel.SCS.Entity;
using Midarel.SCS.Manager;
using PSC.Framework.Net.Ftp;
using Xunit;

namespace Midarel.SCS.Tests
{
    /// <summary>
    /// Download (job 7) through OperationController and CommandManager with config/Command.xml. Needs the controller
    /// stand-in (stubs/controller/start.sh) on 127.0.0.1:21, as build-and-test.sh starts it.
    /// </summary>
    public class DownloadTests
    {
        [Fact]
        public void DownloadBringsTheControllersDefFilesIntoAnEmptiedFolder()
        {
            string folder = Transfer.NewFolder();
            // STALE.DEF already ends in .DEF, so its absence afterwards shows that the download
            // empties the folder before it fills it.
            File.WriteAllText(Path.Combine(folder, "STALE.DEF"), "old");
            List<string> progress = new List<string>();

            Assert.Equal(EventType.DownloadSuccess, Transfer.Run(SystemTypes.ThermoSightCenter, false, "127.0.0.1", folder, progress));

            string[] names = Directory.GetFiles(folder).Select(Path.GetFileName).ToArray();
            Assert.Contains("FLOOR_NAME.DEF", names);
            Assert.DoesNotContain("STALE.DEF", names);
            Assert.All(names, name => Assert.EndsWith(".DEF", name));
            // "downloading" is the text that Run maps to the "Download" key, so this shows that
            // progress was reported through that key.
            Assert.Contains("downloading", progress);
        }

        [Fact]
        public void DebugWindowLogsEachActionOfADownload()
        {
            using (DebugWindow debug = new DebugWindow())
            {
                // Reading Handle creates the window's handle before the transfer starts, so calls
                // marshalled to it through SynchronizingObject have a window to run on.
                Assert.NotEqual(System.IntPtr.Zero, debug.Handle);
                Assert.Equal(EventType.DownloadSuccess, Transfer.Run(SystemTypes.ThermoSightCenter, false, "127.0.0.1", Transfer.NewFolder(), null, debug));

                // Controls.Find searches child controls too; indexing [0] throws if no control
                // named DebugTextBox exists.
                string log = debug.Controls.Find("DebugTextBox", true)[0].Text;
                Assert.Contains("Address=127.0.0.1 Service=Ftp Request=login", log);
                Assert.Contains("Request=logoff", log);
                Assert.DoesNotContain("(Exception)", log);
            }
        }

        [Fact]
        public void DownloadFailsWhenNothingListensAtTheAddress()
        {
            Assert.Equal(EventType.DownloadFailure, Transfer.Run(SystemTypes.ThermoSightCenter, false, "127.0.0.2", Transfer.NewFolder()));
        }

        /// <summary>
        /// A telnet action with a command and no awaited response takes the device's reply and the script goes on; the
        /// device is a listener here that logs in at "login:" and "Password:" and answers the command.
        /// </summary>
        [Fact]
        public void TelnetCommandWithoutAwaitedResponseTakesTheReply()
        {
            System.Net.Sockets.TcpListener listener = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0);
            listener.Start();
            Thread device = new Thread(() =>
            {
                using (System.Net.Sockets.TcpClient client = listener.AcceptTcpClient())
                {
                    Stream stream = client.GetStream();
                    // One prompt goes out per line the client sends: "login:" and "Password:" for
                    // the two login answers, "$" for the command, then the echoed command with the
                    // reply "fan 1 on" before the last line is read.
                    foreach (string text in new[] { "login:", "Password:", "$", "show\r\nfan 1 on\r\n$" })
                    {
                        byte[] bytes = System.Text.Encoding.ASCII.GetBytes(text);
                        stream.Write(bytes, 0, bytes.Length);
                        // b starts at 0, so the condition holds once and the first byte is read;
                        // the loop ends at '\r' or at -1 when the stream closes.
                        for (int b = 0; b >= 0 && b != '\r'; b = stream.ReadByte()) { }
                    }
                }
            }) { IsBackground = true };
            device.Start();
            PSC.Framework.Net.Scripts.ScriptEntity script = new PSC.Framework.Net.Scripts.ScriptEntity();
            foreach (string request in new[] { "login midarel midarel $", "show", "logoff" })
            {
                script.ActionCollection.Add(new PSC.Framework.Net.Scripts.ActionEntity { Service = PSC.Framework.Net.Scripts.Service.Telnet, Request = request });
            }
            script.ActionCollection.Insert(1, new PSC.Framework.Net.Scripts.ActionEntity { Service = PSC.Framework.Net.Scripts.Service.Blank, Request = "telnet timeout 3000" });
            // The identifier "reply" matches the Invoke attribute on ReplyInvoker.TakeReply, which
            // is where the response of this step goes.
            script.ActionCollection[2].Identifier = "reply";
            DeviceEntity entity = new DeviceEntity { SystemType = SystemTypes.ThermoSightCenter, ServerType = ServerTypes.None };
            entity.ScriptCollection.Add(script);
            Command command = new Command();
            command.DeviceCollection.Add(entity);
            ReplyInvoker invoker = new ReplyInvoker();
            CommandManager manager = new CommandManager(invoker) { Messages = new Dictionary<string, string>() };
            // Setting the private field "_command" directly replaces the loaded command set;
            // renaming that field breaks the test at run time.
            typeof(CommandManager).GetField("_command", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).SetValue(manager, command);

            // The address carries the listener's port, so the telnet session reaches the thread
            // above instead of port 23.
            manager.Execute(0, Transfer.Server(SystemTypes.ThermoSightCenter, "127.0.0.1:" + ((System.Net.IPEndPoint)listener.LocalEndpoint).Port));

            Assert.Contains("fan 1 on", invoker.Reply);
            listener.Stop();
        }

        /// <summary>Keeps the response that a script step hands on.</summary>
        private class ReplyInvoker : AbstractInvoker
        {
            internal string Reply;

            [Midarel.Attribute.Invoke("reply")]
            private void TakeReply(object[] args)
            {
                // The test reads the response as the second argument of the invocation.
                Reply = (string)args[1];
            }
        }

        [Fact]
        public void MappingTakesTheTemplatesDefFilesOnly()
        {
            string folder = Transfer.NewFolder();
            ManufactureManager manager = new ManufactureManager { WorkDirectory = folder };
            manager.Load("DEF");
            // notes.txt has no .DEF name and must be left out; the single byte 0x31 must come out
            // as the text "1".
            manager.Move(new[] { new FtpFile(new MemoryStream(new byte[] { 0x31 }), "/tsc/FLOOR_NAME.DEF"), new FtpFile(new MemoryStream(), "/tsc/notes.txt") });

            Assert.Equal(new[] { "FLOOR_NAME.DEF" }, Directory.GetFiles(folder).Select(Path.GetFileName).ToArray());
            Assert.Equal("1", File.ReadAllText(Path.Combine(folder, "FLOOR_NAME.DEF")));
        }

        [Fact]
        public void UploadTakesTheMappedFilesInMappingOrder()
        {
            string folder = Transfer.NewFolder();
            // HISTORY.TXT and Information.xml stand beside the mapped names to show that Upload
            // skips them.
            foreach (string name in new[] { "FLOOR_NAME.DEF", "HISTORY.TXT", "MAP.DEF", "Information.xml" })
            {
                File.WriteAllText(Path.Combine(folder, name), "1");
            }
            ManufactureManager manager = new ManufactureManager { WorkDirectory = folder };
            manager.Load("DEF");

            // MAP.DEF comes first although it was written after FLOOR_NAME.DEF, so the order
            // follows the mapping and not the folder.
            Assert.Equal(new[] { "MAP.DEF", "FLOOR_NAME.DEF" }, manager.Upload("/tsc").Select(x => x.Name).ToArray());
        }
    }

    /// <summary>The transfers of the tests, run as the download and upload dialogs run them.</summary>
    internal static class Transfer
    {
        internal static string NewFolder()
        {
            return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName;
        }

        /// <summary>The server of the system's model 1 at address, as DownloadDialog's Execute fills it.</summary>
        internal static ServerEntity Server(SystemTypes system, string address)
        {
            CorrespondenceModel model = new CorrespondenceModelManager().Read().GetCorrespondenceModel(system, 1);
            ServerEntity server = new ServerEntity { SystemType = system, ServerType = model.TargetServerType, Address = address, Operation = (int)Operation.Download };
            server.SetParameter("SystemDefault", model);
            return server;
        }

        /// <summary>
        /// Downloads (or uploads) the files of the system's model 1 between address and folder through OperationController
        /// and gives the last status event; the progress messages go to progress, and with a debug window the actions go
        /// to it through its message loop as in secret mode.
        /// </summary>
        internal static EventType Run(SystemTypes system, bool upload, string address, string folder, List<string> progress = null, DebugWindow debug = null)
        {
            EventType last = EventType.DownloadStart;
            ManualResetEvent done = new ManualResetEvent(false);
            OperationController controller = new OperationController();
            controller.Messages = new Dictionary<string, string> { { "Download", "downloading" }, { "Upload", "uploading" }, { "Failure", "failed" }, { "Complete", "done" } };
            // The list is locked because the handler may run on a thread other than the test's
            // own.
            controller.ProgressChanged += (s, e) => { if (progress != null) lock (progress) progress.Add(e.UserState as string); };
            controller.StatusChanged += (s, e) =>
            {
                last = (EventType)e.EventType;
                // Only the start events leave the wait running; a success or a failure ends it.
                if (last != EventType.DownloadStart && last != EventType.UploadStart) done.Set();
            };
            if (debug != null)
            {
                // With SynchronizingObject set, the events are marshalled to the debug window's
                // thread, which is the test thread, so they run only while the loop below calls
                // DoEvents.
                controller.SynchronizingObject = debug;
                controller.ActionExecution += debug.ActionExecution;
            }
            if (upload)
            {
                controller.BeginUpload(Server(system, address), folder);
            }
            else
            {
                controller.BeginDownload(Server(system, address), folder);
            }
            // Each turn waits 50 ms and then pumps messages; the assert stops the test after 1800
            // turns, or 90 seconds.
            for (int wait = 0; !done.WaitOne(50); wait += 50)
            {
                Assert.True(wait < 90000, "no end of the transfer");
                Application.DoEvents();
            }
            return last;
        }
    }
}
