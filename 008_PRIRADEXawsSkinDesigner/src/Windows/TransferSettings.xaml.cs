/*
 * Dialog that copies settings within the skin editor through a TransferSettingsViewModel. The view
 * model becomes the DataContext before InitializeComponent, so the bindings find it when the XAML
 * loads.
 */
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.TransferSettingsViewModels;

namespace PRIRADEX.aws.SkinDesigner.Windows
{
	/// <summary>
	/// Interaction logic for TransferSettings.xaml
	/// </summary>
	public partial class TransferSettings : Window
	{
		private readonly TransferSettingsViewModel _viewModel;

		public TransferSettings(SkinEditorViewModel skinEditorViewModel)
		{
			_viewModel = new TransferSettingsViewModel(skinEditorViewModel);

			DataContext = _viewModel;

			InitializeComponent();
		}

		/// <summary>
		/// Applies the transfer and then closes the dialog straight away; no result value is set.
		/// </summary>
		private void btnTransfer_OnClick(object sender, RoutedEventArgs e)
		{
			_viewModel.TransferSettings();
			Close();
		}
	}
}
