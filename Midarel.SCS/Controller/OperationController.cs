/*
 * Runs download and upload operations against a server in the background and reports start,
 * success or failure through OnStatusChanged. Each run builds a ProxyInvoker and a CommandManager.
 * It wires both to the controller's status and action handlers (the manager also gets the progress
 * handler) and points both at the working directory. It then loads the manager and executes one
 * operation. A download creates or empties the directory first. An upload requires the directory
 * to exist and stores it in server.State. Any exception is caught and becomes a failure event, so
 * callers learn the outcome only from events.
 */
using System;
using System.IO;
using PSC.Framework.UI.Forms.Control;

using Midarel.Entity;
using Midarel.Controller;
using Midarel.SCS.Manager;
using Midarel.SCS.Extensions;
using Midarel.SCS.Connects;

namespace Midarel.SCS.Controller
{
    public class OperationController : AbstractCommandController
    {
        private delegate void DownloadDelegate(ServerEntity server, string directory);
        private delegate void UploadDelegate(ServerEntity server, string directory);

        /// <summary>
        /// Returns at once, because the delegate's BeginInvoke runs Download on a thread-pool
        /// thread.
        /// </summary>
        public void BeginDownload(ServerEntity server, string directory)
        {
            DownloadDelegate d = new DownloadDelegate(Download);
            d.BeginInvoke(server, directory, null, null);
        }

        private void Download(ServerEntity server, string directory)
        {
            try
            {
                // An existing directory is emptied of its top-level files so the download starts
                // from a clean folder; a new one is simply created.
                if (!Directory.Exists(directory))
                {
                    Directory.CreateDirectory(directory);
                }
                else
                {
                    DeleteFiles(directory);
                }

                OnStatusChanged(EventType.DownloadStart.ToInt(), server, null);
                // The invoker gets the same handlers, synchronizing object and work directory as
                // the manager, because the manager passes actions to it and its events must reach
                // the same listeners.
                ProxyInvoker invoker = new ProxyInvoker();
                invoker.StatusChanged += _statusChanged;
                invoker.ActionExecution += _actionExecution;
                invoker.SynchronizingObject = SynchronizingObject;
                invoker.WorkDirectory = directory;

                CommandManager manager = new CommandManager(invoker);
                manager.StatusChanged += _statusChanged;
                manager.ProgressChanged += _progressChanged;
                manager.ActionExecution += _actionExecution;
                manager.SynchronizingObject = SynchronizingObject;
                manager.WorkDirectory = directory;
                manager.Messages = Messages;
                // Load runs before Execute, and a download runs whatever operation number the
                // server entity carries.
                manager.Load();
                manager.Execute(server.Operation, server);
                OnStatusChanged(EventType.DownloadSuccess.ToInt(), server, null);
            }
            catch (Exception)
            {
                // Any failure, including errors while creating or clearing the directory, ends
                // here as a DownloadFailure event instead of escaping the worker thread.
                OnStatusChanged(EventType.DownloadFailure.ToInt(), server, null);
            }
        }

        /// <summary>
        /// Only files directly inside the directory are deleted; subdirectories and their contents
        /// stay.
        /// </summary>
        private void DeleteFiles(string directory)
        {
            foreach (string fileName in Directory.GetFiles(directory))
            {
                File.Delete(fileName);
            }
        }

        public void BeginUpload(ServerEntity server, string directory)
        {
            UploadDelegate d = new UploadDelegate(Upload);
            d.BeginInvoke(server, directory, null, null);
        }

        private void Upload(ServerEntity server, string directory)
        {
            try
            {
                if(!Directory.Exists(directory))
                {
                    // A missing source directory throws into the catch below, so UploadFailure is
                    // raised without an UploadStart event.
                    throw new ApplicationException();
                }

                // The source directory travels to the command manager inside the server entity.
                server.State = directory;
                OnStatusChanged(EventType.UploadStart.ToInt(), server, null);
                ProxyInvoker invoker = new ProxyInvoker();
                invoker.StatusChanged += _statusChanged;
                invoker.ActionExecution += _actionExecution;
                invoker.SynchronizingObject = SynchronizingObject;
                invoker.WorkDirectory = directory;

                CommandManager manager = new CommandManager(invoker);
                manager.StatusChanged += _statusChanged;
                manager.ProgressChanged += _progressChanged;
                manager.ActionExecution += _actionExecution;
                manager.SynchronizingObject = SynchronizingObject;
                manager.WorkDirectory = directory;
                manager.Messages = Messages;
                manager.Load();
                // Unlike Download, the operation is always Operation.Upload, whatever
                // server.Operation holds.
                manager.Execute(Operation.Upload.ToInt(), server);
                OnStatusChanged(EventType.UploadSuccess.ToInt(), server, null);
            }
            catch(Exception)
            {
                OnStatusChanged(EventType.UploadFailure.ToInt(), server, null);
            }
        }
    }
}
