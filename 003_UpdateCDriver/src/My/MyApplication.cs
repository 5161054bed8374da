// The My classes that MyProject.Designer.cs and MySettings.Designer.cs name (what Visual Basic's My
// template gives a VB program): My.Computer, My.Application with SplashForm as main form, and Main.
using Microsoft.VisualBasic.ApplicationServices;

namespace UpdateCDriver.My
{
    internal class MyComputer : Microsoft.VisualBasic.Devices.Computer { }

    internal class MyApplication : WindowsFormsApplicationBase
    {
        [System.STAThread]
        internal static void Main(string[] args)
        {
            System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(false);
            MyProject.Application.Run(args);
        }

        public MyApplication() : base(AuthenticationMode.Windows)
        {
            EnableVisualStyles = true;
            ShutdownStyle = ShutdownMode.AfterMainFormCloses;
        }

        protected override void OnCreateMainForm()
        {
            MainForm = MyProject.Forms.SplashForm;
        }
    }
}
