using System.Windows;
using PRIRADEX.aws.SkinDesigner.Localization;

namespace PRIRADEX.aws.SkinDesigner
{
    public partial class App : Application
    {
        private void App_OnStartup(object sender, StartupEventArgs e)
        {
            // The language must be known before the first window (and the Language window's static initializer) reads it.
            Localizator.Initialize();

            MainWindow = new MainWindow();
            MainWindow.Show();
        }
    }
}
