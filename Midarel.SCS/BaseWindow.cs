/*
 * Base form for the application's windows: it supplies a Parameter object, a virtual Initialize
 * hook and message-box helpers for exceptions, and it builds message lists from the MessageID
 * enum. OnLoad runs the base load and then calls Initialize, so subclasses read Parameter there,
 * and Parameter has to be set before the form is shown. It also runs a ping check on a
 * BackgroundWorker. DoWork pings the address passed as the worker argument four times and returns
 * the collected text. The completion handler shows that text or the error, then re-enables the
 * form.
 */
using System;
using System.Collections.Generic;
using System.Net.NetworkInformation;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using PSC.Framework.Net.Sockets;
using PSC.Framework.UI.Forms.Control;
using Midarel.Common;
using Midarel.SCS.Entity;

namespace Midarel.SCS
{
    /// <remarks>
    /// <para>作成日:2006/03/03</para><para>更新日:2006/03/03</para>
    /// </remarks>
    public class BaseWindow : BasicForm
    {
        #region IDisposable メンバ

        /// <remarks>
        /// <para>作成日:2006/03/03</para><para>更新日:2006/03/03</para>
        /// </remarks>
        protected override void Dispose(bool disposing)
        {
            try
            {
                // The designer container is released only on an explicit dispose, not from a
                // finalizer.
                if (disposing && this.components != null)
                {
                    this.components.Dispose();
                }
            }
            finally
            {
                // This sits in finally, so the base form is still disposed even if disposing the
                // components throws.
                base.Dispose(disposing);
            }
        }

        #endregion

        #region		プロパティ

        /// <summary>
        /// Shared input for derived windows. UploadDialog, for example, reads SelectedPath,
        /// SystemModelNameEntity and IsSecretMode from it inside Initialize.
        /// </summary>
        private Parameter _parameter = null;
        /// <remarks>
        /// <para>作成日:2006/03/03</para><para>更新日:2006/03/03</para>
        /// </remarks>
        [System.ComponentModel.Browsable(false)]
        public Parameter Parameter
        {
            get
            {
                return this._parameter;
            }
            set
            {
                this._parameter = value;
            }
        }

        #endregion

        #region		メソッド

        /// <summary>
        /// 初期化処理の追加
        /// (Initializeを基本とする)
        /// </summary>
        /// <remarks>
        /// <para>作成日:2006/03/03</para><para>更新日:2006/03/03</para>
        /// </remarks>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            // Runs after base.OnLoad has raised the Load event, so Load handlers run before the
            // subclass setup.
            this.Initialize();
        }

        #region		pingチェック

        private void PingBackgroundWorker_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
            // The worker argument is the ping target, as a host name or address, and goes through
            // ToString. A null argument throws here and arrives as e.Error in the completion
            // handler.
            string arg = e.Argument.ToString();

            StringBuilder sb = new StringBuilder();

            #region		**********	開始通知	**********

            sb.AppendLine(string.Format(this.MessageManager.GetMessage(MessageID.StartPingResult), arg));

            #endregion

            #region		**********	pingチェック	**********

            // Fixed at four attempts. The same count is used as the denominator of the loss
            // percentage.
            int checkCount = 4;
            int successCount = 0;
            for (int i = 1; i <= checkCount; i++)
            {
                #region		pingチェック

                // A new Ping is created for each attempt and disposed after its Send. An exception
                // from Send ends DoWork and is passed to RunWorkerCompleted as e.Error.
                System.Net.NetworkInformation.Ping pingSender = new System.Net.NetworkInformation.Ping();

                PingReply reply = pingSender.Send(arg);
                pingSender.Dispose();

                if (reply.Status == IPStatus.Success)
                {
                    // Options can be null, so the TTL argument may be null and formats as empty
                    // text.
                    sb.AppendLine(
                        string.Format(
                        this.MessageManager.GetMessage(MessageID.SuccessPingResult),
                        reply.Address, reply.RoundtripTime, reply.Options?.Ttl));
                    successCount++;

                    // The half-second pause follows only a successful reply. A failed attempt goes
                    // straight on to the next one.
                    System.Threading.Thread.Sleep(500);

                    continue;
                }
                else
                {
                    // A status that is not a defined IPStatus name is reported as Unknown.
                    string val = System.Enum.IsDefined(typeof(System.Net.NetworkInformation.IPStatus), reply.Status) ? reply.Status.ToString() : System.Net.NetworkInformation.IPStatus.Unknown.ToString();
                    if (!string.IsNullOrEmpty(val))
                    {
                        // Puts a space before each uppercase letter after the first one. For
                        // example, "TimedOut" has j=7, and at k=5 ('O') it becomes "Timed Out".
                        // The line then gets a trailing period.
                        for (int j = val.Length - 1, k = 1; k <= j; k++)
                        {
                            if (Char.IsUpper(val[k]) == true)
                            {
                                val = val.Insert(k, " ");
                                // After the insert the capital has moved to k+1, so k is stepped
                                // past it and the bound j grows by one for the longer string.
                                k++;
                                j++;
                            }
                        }
                        val += ".";

                        sb.AppendLine(val);
                        continue;
                    }
                }

                #endregion
            }

            #endregion

            #region		**********	終了通知	**********

            sb.AppendLine(string.Format(this.MessageManager.GetMessage(MessageID.EndPingResult), arg));

            #endregion

            #region		**********	要約	**********

            // Loss uses integer arithmetic. With 3 of 4 replies: sent 4, received 3, lost 1, and
            // 1*100/4 = 25%. With 0 replies it gives 100%.
            sb.AppendLine(
                string.Format(
                    this.MessageManager.GetMessage(MessageID.SummaryPingResult),
                    checkCount, successCount, checkCount - successCount, (checkCount - successCount) * 100 / checkCount));

            #endregion

            // The StringBuilder itself is the result; the completion handler calls ToString on it.
            e.Result = sb;
        }

        private void PingBackgroundWorker_ProgressChanged(object sender, System.ComponentModel.ProgressChangedEventArgs e)
        {
            try
            {
            }
            catch (Exception)
            {
            }
        }

        private void PingBackgroundWorker_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {
            try
            {
                // The error is checked first because reading e.Result on a failed run throws. A
                // cancelled run shows nothing.
                if (e.Error != null)
                {
                    this.ShowException(e.Error);
                }
                else if (e.Cancelled == false)
                {
                    System.Windows.Forms.MessageBox.Show(this, e.Result.ToString(), "ping");
                }
            }
            catch (Exception ex)
            {
                this.ShowException(ex);
            }
            finally
            {
                // Runs in finally, so the form is enabled again whatever the outcome.
                this.Enabled = true;
            }
        }


        #endregion

        /// <summary>
        /// Windowの初期化処理
        /// </summary>
        /// <remarks>
        /// <para>作成日:2006/03/03</para><para>更新日:2006/03/03</para>
        /// </remarks>
        protected virtual void Initialize()
        {
        }

        /// <summary>
        /// 例外を表示デ処理
        /// </summary>
        /// <remarks>
        /// <para>作成日:2006/03/03</para><para>更新日:2006/03/03</para>
        /// </remarks>
        protected void ShowApplicationException(Exception ex)
        {
            // Shows the exception's own message with a warning icon, with no trace output.
            System.Windows.Forms.MessageBox.Show(this, ex.Message, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// 例外を表示デ処理
        /// </summary>
        /// <remarks>
        /// <para>作成日:2006/03/03</para><para>更新日:2006/03/03</para>
        /// </remarks>
        protected void ShowException(Exception ex)
        {
            // The exception is traced first. The user then sees the generic UnHandleExecption
            // text, or ex.Message when that text is null or empty.
            Trace.Write(ex);

            string msg = this.MessageManager.GetMessage(MessageID.UnHandleExecption);
            if (string.IsNullOrEmpty(msg))
                msg = ex.Message;

            System.Windows.Forms.MessageBox.Show(this, msg, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        /// <summary>
        /// メッセージを返すメソッド
        /// </summary>
        /// <remarks>
        /// <para>作成日:2006/03/03</para><para>更新日:2006/03/03</para>
        /// </remarks>
        protected Dictionary<string, string> GetMessageList(MessageID startMessage, MessageID lastMessage)
        {
            // Walks every MessageID whose numeric value lies between the two bounds and that has a
            // non-null Value attribute. Each is keyed by that Value and mapped to its localized
            // text. For M301..M308 the keys are Check, Upload, Failure and Complete. Two members
            // with the same Value inside one range would make Add throw ArgumentException.
            Dictionary<string, string> result = new Dictionary<string, string>();
            foreach (MessageID item in Enum.GetValues(typeof(MessageID)))
            {
                object value = PSC.Framework.Attribute.ValueAttribute.GetValueAttribute(item);
                if (value != null
                    && (item >= startMessage && item <= lastMessage))
                {
                    result.Add(
                        Convert.ToString(value),
                        this.MessageManager.GetMessage(item));
                }
            }
            return result;
        }

        #endregion

        public BaseWindow()
        {
            //
            // Windows フォーム デザイナ サポートに必要です。
            //
            InitializeComponent();
        }

        /// <summary>
        /// 必要なプロパティです。
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// Public so that callers can start it with RunWorkerAsync. Its DoWork and completion
        /// handlers are wired in InitializeComponent.
        /// </summary>
        public System.ComponentModel.BackgroundWorker PingBackgroundWorker;

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(BaseWindow));
            this.PingBackgroundWorker = new System.ComponentModel.BackgroundWorker();
            this.SuspendLayout();
            // 
            // PingBackgroundWorker
            // 
            this.PingBackgroundWorker.DoWork += new System.ComponentModel.DoWorkEventHandler(this.PingBackgroundWorker_DoWork);
            this.PingBackgroundWorker.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.PingBackgroundWorker_ProgressChanged);
            this.PingBackgroundWorker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.PingBackgroundWorker_RunWorkerCompleted);
            // 
            // BaseWindow
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSizingGrip = true;
            this.ClientSize = new System.Drawing.Size(292, 273);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "BaseWindow";
            this.SavePosition = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.ResumeLayout(false);

        }
    }
}
