/*
 * Program entry point. It quits if another process with the same name is running and shows the
 * splash unless the first argument is /nosplash. It loads parameters and model names, runs the
 * main window with them, and saves the parameters after that window closes.
 */
using System;
using System.Windows.Forms;
using System.Diagnostics;
using System.Threading;

using Midarel.SCS.Manager;

namespace Midarel.SCS
{
    /// <summary>
    /// 程序启动类
    /// </summary>
    static class Startup
    {
        /// <summary>
        /// 应用程序的主进入点
        /// </summary>
        [STAThread]
        public static void Main()
        {
            // The count includes this process, so a value above one means another copy is already
            // running and this one exits silently.
            if (Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName).Length > 1)
            {
                return;
            }

            bool isShowSplash = true;
            // Element 0 is the program path, so only the first user argument is checked,
            // case-insensitively; for example, "/NOSPLASH" also suppresses the splash.
            string[] startupArgument = System.Environment.GetCommandLineArgs();
            if (startupArgument.Length > 1)
            {
                if (startupArgument[1].Equals("/nosplash", StringComparison.InvariantCultureIgnoreCase))
                {
                    isShowSplash = false;
                }
            }

            //加载启动图片
            SplashWindow splashWindow = new SplashWindow();
            if (isShowSplash)
            {
                // The splash is shown before parameter loading, so it is visible while loading
                // runs.
                splashWindow.ShowSplash(typeof(SplashWindow));
            }

            //系统参数
            ParameterManager manager = new ParameterManager();
            Entity.Parameter parameter = manager.Load();
            CorrespondenceModelManager modelManager = new CorrespondenceModelManager();
            parameter.SystemModelNameEntity = modelManager.Read();

            if (isShowSplash)
            {
                // This fixed 3000 ms wait comes after loading, so the splash lasts the loading
                // time plus three seconds and blocks this thread.
                System.Threading.Thread.Sleep(3000);
                splashWindow.CloseSplash();
            }

            MainWindow mainWindow = new MainWindow();
            mainWindow.Parameter = parameter;
            // Run blocks until the main window closes. The save below runs only after that, and an
            // exception thrown out of Run skips it.
            Application.Run(mainWindow);

            //保存参数
            manager.Save(parameter);
            return;
        }
    }
}
