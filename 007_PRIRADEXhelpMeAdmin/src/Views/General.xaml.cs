/*
 * Code-behind that exposes a GeneralViewModel as a dependency property so the page's XAML can bind
 * to it, with no other logic.
 */
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.helpMe.Admin.ViewModels;

namespace PRIRADEX.helpMe.Admin.Views
{
    /// <summary>
    /// Logik für General.xaml
    /// </summary>
    public partial class General : UserControl
    {
        /// <summary>
        /// Registered under the name ViewModel rather than this field's name, with no metadata, so
        /// the value starts as null until it is set or bound.
        /// </summary>
        public static readonly DependencyProperty ViewModelAllgemeinProperty = DependencyProperty.Register(nameof(ViewModel), typeof(GeneralViewModel), typeof(General));

        public GeneralViewModel ViewModel
        {
            get => (GeneralViewModel)GetValue(ViewModelAllgemeinProperty);
            set => SetValue(ViewModelAllgemeinProperty, value);
        }

        public General()
        {
            InitializeComponent();
        }
    }
}
