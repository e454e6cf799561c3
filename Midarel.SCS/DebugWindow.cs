/*
 * Keeps a read-only running log of executed script actions. ActionExecution has the shape of an
 * event handler, and each call appends one entry with the time, device address, service and
 * request, plus exception details when the action failed.
 */
using System;
using System.Text;
using System.Windows.Forms;
using PSC.Framework.Net.Scripts;

namespace Midarel.SCS
{
    public partial class DebugWindow : BaseWindow
    {
        public DebugWindow()
        {
            InitializeComponent();
        }

        public void ActionExecution(object sender, ActionExecutionEventArgs e)
        {
            try
            {
                StringBuilder sb = new StringBuilder();
                sb.AppendFormat("[{0}]\\n", DateTime.Now);
                sb.AppendFormat(" Address={0}", e.Device.Address);
                sb.AppendFormat(" Service={0}", e.Action.Service);
                sb.AppendFormat(" Request={0}", e.Action.Request);
                sb.Append("\\n");
                // Real line breaks are stripped from the header so that multi-line field values
                // collapse onto one line. Only after that are the backslash-n markers turned into
                // line breaks, so each header ends up as exactly two lines.
                sb = sb.Replace(Environment.NewLine, string.Empty);
                sb = sb.Replace("\\n", Environment.NewLine);

                // Exception details are added only for failed actions, and the exception is also
                // written to the shared trace.
                if (e.Exception != null)
                {
                    sb.AppendFormat("(HashCode)  0x{0:X}\\n", e.Exception.Source.GetHashCode());
                    sb.AppendFormat("(Source)    {0}\\n", e.Exception.Source);
                    sb.AppendFormat("(Name)      {0}\\n", e.Exception.TargetSite.Name);
                    sb.AppendFormat("(Exception) {0}\\n", e.Exception.Message);
                    sb.AppendFormat("(StackTrace)\\n{0}\\n", e.Exception.StackTrace);
                    sb = sb.Replace("\\n", Environment.NewLine);
                    Midarel.Common.Trace.Write(e.Exception);
                }
                DebugTextBox.AppendText(sb.ToString());
            }
            catch (Exception ex)
            {
                ShowException(ex);
            }
        }
    }
}
