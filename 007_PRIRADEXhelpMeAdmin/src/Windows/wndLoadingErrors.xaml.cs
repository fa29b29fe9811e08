using System.Collections.Generic;
using System.Windows;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Windows
{
    /// <summary>
    /// Lists the problems found while a configuration was read (node path, error id and message).
    /// </summary>
    public partial class wndLoadingErrors : Window
    {
        public wndLoadingErrors(List<NodeErrorInfo> errors)
        {
            InitializeComponent();
            lvwErrors.ItemsSource = errors;
        }
    }
}
