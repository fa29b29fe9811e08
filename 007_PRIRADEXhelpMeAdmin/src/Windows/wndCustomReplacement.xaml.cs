/*
 * Creates or edits a custom replacement, a key and value pair, in a modal dialog. Both
 * constructors supply a CustomReplacement object, a fresh one when creating, so SetUp can always
 * read its Key and Value into a view model with validation off. TryToSave passes the
 * _customReplacement field by reference to the view model's Save and then sets DialogResult.
 * Closing either passes a saved window through or asks the user about unsaved changes.
 */
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;
using System;
using System.ComponentModel;
using System.Windows;

namespace PRIRADEX.helpMe.Admin.Windows
{
	/// <summary>
	///  Interaction logic for wndCustomReplacement.xaml
	/// </summary>
	public partial class wndCustomReplacement : Window
	{
		#region Dependency Properties
		public static readonly DependencyProperty ViewModelProperty =
		DependencyProperty.Register("ViewModel", typeof(wndCustomReplacementViewModel), typeof(wndCustomReplacement), new PropertyMetadata(default));

		public wndCustomReplacementViewModel ViewModel
		{
			get => (wndCustomReplacementViewModel)GetValue(ViewModelProperty);
			set => SetValue(ViewModelProperty, value);
		}
		#endregion

		#region Dependency Properties
		public static readonly DependencyProperty IsEditingProperty =
		DependencyProperty.Register("IsEditing", typeof(bool), typeof(wndCustomReplacement), new PropertyMetadata(false));

		public bool IsEditing
		{
			get => (bool)GetValue(IsEditingProperty);
			set => SetValue(IsEditingProperty, value);
		}

		#endregion

		CustomReplacement _customReplacement;
		public CustomReplacement CustomReplacement => _customReplacement;

		/// <summary>
		/// New
		/// </summary>
		public wndCustomReplacement()
		{
			InitializeComponent();
			// A new instance is used instead of null because SetUp reads its Key and Value in both
			// modes.
			_customReplacement = new CustomReplacement();
			SetUp();
		}

		/// <summary>
		/// Editing
		/// </summary>
		public wndCustomReplacement( CustomReplacement customReplacement )
		{
			InitializeComponent();
			IsEditing = true;
			_customReplacement = customReplacement;
			SetUp();
		}

		private void SetUp()
		{
			try
			{
				// The view model receives only the key and value strings. The object itself is
				// handed over later, by ref, in Save.
				ViewModel = new wndCustomReplacementViewModel( CustomReplacement.Key, CustomReplacement.Value )
				{
					IsValidationActive = false
				};
			}
			catch ( Exception ex )
			{
				// Construction errors are reported rather than rethrown, so the window still
				// opens, but ViewModel is then left unset.
				ErrorDialog.ShowError( ex, "05E8", true );
			}
		}

		private bool AskForSaveOrCancel()
		{
			// After a save has set DialogResult to true, the window closes and Closing fires
			// again, so the prompt is skipped.
			if ( DialogResult == true ) return true;

			var checkSave = new CheckForUnsavedChanges();
			SaveBeforExitResults result = checkSave.AskForSaveOrCancel( ViewModel, false );

			switch ( result )
			{
				case SaveBeforExitResults.Save:
					return TryToSave();

				case SaveBeforExitResults.DontSave:
					return true;

				case SaveBeforExitResults.Cancel:
					return false;

				default:
					throw new NotImplementedException();
			}
		}

		private bool TryToSave()
		{
			try
			{
				// When Save returns false, the window stays open and DialogResult is not set.
				if ( !ViewModel.Save( ref _customReplacement ) )
					return false;

				DialogResult = true;
				return true;
			}
			catch ( Exception ex )
			{
				ErrorDialog.ShowError( ex, "519C", false );
				return false;
			}
		}

		/// <summary>
		/// Focuses the key box on load, whether the window is creating or editing.
		/// </summary>
		private void root_Loaded( object sender, RoutedEventArgs e ) => txtKey.FocusAndSetCaret();

		private void btnSave_Click( object sender, RoutedEventArgs e ) => TryToSave();

		private void root_Closing( object sender, CancelEventArgs e )
		{
			// Cancels the close when the user cancels or when the save chosen in the prompt fails.
			if ( !AskForSaveOrCancel() ) e.Cancel = true;
		}
	}
}
