/*
 * Creates or edits a local collected value in a modal dialog. Both constructors call SetUp, which
 * wraps the current value (null when creating) in a view model with validation switched off and
 * fills the value choices from the CollectedValueLocalType enum. The Save button goes through
 * TryToSave, which lets the view model write into the _collectedValue field by reference and then
 * sets DialogResult to close the window. Closing runs AskForSaveOrCancel, which lets a window that
 * a save has already closed pass through, and otherwise asks the user about unsaved changes.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;

namespace PRIRADEX.helpMe.Admin.Windows
{
	/// <summary>
	///  Interaction logic for wndCollectedValueTypeLocal.xaml
	/// </summary>
	public partial class wndCollectedValueTypeLocal : Window
	{
		#region Dependency Properties
		public static readonly DependencyProperty ViewModelProperty =
		DependencyProperty.Register("ViewModel", typeof(wndCollectedValueTypeLocalViewModel), typeof(wndCollectedValueTypeLocal), new PropertyMetadata(default));

		public wndCollectedValueTypeLocalViewModel ViewModel
		{
			get => (wndCollectedValueTypeLocalViewModel)GetValue(ViewModelProperty);
			set => SetValue(ViewModelProperty, value);
		}
		#endregion

		#region Dependency Properties
		public static readonly DependencyProperty IsEditingProperty =
		DependencyProperty.Register("IsEditing", typeof(bool), typeof(wndCollectedValueTypeLocal), new PropertyMetadata(false));

		public bool IsEditing
		{
			get => (bool)GetValue(IsEditingProperty);
			set => SetValue(IsEditingProperty, value);
		}

		#endregion

		/// <summary>
		/// Null when the window is opened for a new value. It is passed by ref to the view model's
		/// Save, so the instance the caller reads through CollectedValue can be replaced there.
		/// </summary>
		LocalCollectedValue _collectedValue;
		public LocalCollectedValue CollectedValue => _collectedValue;

		/// <summary>
		/// New
		/// </summary>
		public wndCollectedValueTypeLocal( bool showDisplayName )
		{
			InitializeComponent();
			SetUp( showDisplayName );
		}

		/// <summary>
		/// Editing
		/// </summary>
		public wndCollectedValueTypeLocal( LocalCollectedValue collectedValue, bool showDisplayName )
		{
			InitializeComponent();
			IsEditing = true;
			// This must be assigned before SetUp, because SetUp hands CollectedValue to the view
			// model constructor.
			_collectedValue = collectedValue;
			SetUp( showDisplayName );
		}

		private void SetUp( bool showDisplayName )
		{
			ViewModel = new wndCollectedValueTypeLocalViewModel( CollectedValue )
			{
				IsValidationActive = false,
				ShowDisplayName = showDisplayName
			};

			// The lookup depends on InitializeComponent having loaded the XAML resources, and
			// FindResource throws if the ValueViewSource key is missing.
			CollectionViewSource valueViewSource = (CollectionViewSource)this.FindResource( "ValueViewSource" );
			valueViewSource.Source = EnumExtensions.GetItemList<CollectedValueLocalType>();
		}

		private bool AskForSaveOrCancel()
		{
			// A successful save sets DialogResult to true, which closes the window and raises
			// Closing again, so the prompt is skipped on that pass.
			if ( DialogResult == true ) return true;

			var checkSave = new CheckForUnsavedChanges();
			SaveBeforExitResults result = checkSave.AskForSaveOrCancel( ViewModel, false );

			switch ( result )
			{
				case SaveBeforExitResults.Save:
					// The window may close only when the save succeeds. A rejected or failed save
					// returns false and keeps it open.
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
				// When Save returns false, DialogResult stays unset and the window remains open
				// for corrections.
				if ( !ViewModel.Save( ref _collectedValue ) )
					return false;

				DialogResult = true;
				return true;
			}
			catch ( Exception ex )
			{
				ErrorDialog.ShowError( ex, "3D79", false );
				return false;
			}
		}

		private void root_Loaded( object sender, RoutedEventArgs e )
		{
			// Focuses the display name when it is shown and otherwise the value selector, so input
			// can start without a click.
			if ( ViewModel.ShowDisplayName )
			{
				txtDisplayName.FocusTextbox();
			}
			else
			{
				cmbValue.Focus();
			}
		}

		private void btnSave_Click( object sender, RoutedEventArgs e ) => TryToSave();

		private void root_Closing( object sender, System.ComponentModel.CancelEventArgs e )
		{
			// Keeps the window open if the user cancels or if the chosen save fails.
			if ( !AskForSaveOrCancel() ) e.Cancel = true;
		}
	}
}
