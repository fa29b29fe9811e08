using System.Windows;
using System.Windows.Interop;

namespace PRIRADEX.helpMe.Admin {
    /// <summary>
    /// Interaction logic for App.xaml
    /// </summary>
    public partial class App : Application {
    }
}
