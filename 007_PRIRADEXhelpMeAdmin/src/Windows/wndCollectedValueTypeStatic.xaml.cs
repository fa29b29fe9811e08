/*
 * Creates or edits a static collected value in a modal dialog, following the same flow as the
 * local variant but with a typed value instead of a selection. Each constructor stores the value
 * (null for a new one) before SetUp builds the view model, with validation off and the display
 * name shown or hidden. Saving passes the _collectedValue field by reference to the view model and
 * then sets DialogResult. Closing either lets a saved window through or asks the user whether to
 * save, discard or stay.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;
using InputType = PRIRADEX.helpMe.Admin.Types.InputType;

namespace PRIRADEX.helpMe.Admin.Windows
{
	/// <summary>
	///  Interaction logic for wndCollectedValueTypeStatic.xaml
	/// </summary>
	public partial class wndCollectedValueTypeStatic : Window
	{
		#region Dependency Properties
		public static readonly DependencyProperty ViewModelProperty =
		DependencyProperty.Register("ViewModel", typeof(wndCollectedValueTypeStaticViewModel), typeof(wndCollectedValueTypeStatic), new PropertyMetadata(default));

		public wndCollectedValueTypeStaticViewModel ViewModel
		{
			get => (wndCollectedValueTypeStaticViewModel)GetValue(ViewModelProperty);
			set => SetValue(ViewModelProperty, value);
		}
		#endregion

		#region Dependency Properties
		public static readonly DependencyProperty WindowTypeProperty =
			DependencyProperty.Register( "WindowType", typeof( InputType ), typeof( wndCollectedValueTypeStatic ), new PropertyMetadata( default ) );

		public InputType WindowType
		{
			get => (InputType)GetValue( WindowTypeProperty );
			set => SetValue( WindowTypeProperty, value );
		}
		#endregion

		/// <summary>
		/// Backing field for CollectedValue. It is kept as a field so TryToSave can pass it by ref
		/// to the view model's Save.
		/// </summary>
		StaticCollectedValue _collectedValue;
		public StaticCollectedValue CollectedValue { get => _collectedValue; private set => _collectedValue = value; }

		/// <summary>
		/// New
		/// </summary>
		public wndCollectedValueTypeStatic( bool showDisplayName )
		{
			InitializeComponent();
			// A null value tells SetUp, and through it the view model, that a new value is being
			// created.
			CollectedValue = null;
			SetUp( showDisplayName );
		}

		/// <summary>
		/// Editing
		/// </summary> 
		public wndCollectedValueTypeStatic( StaticCollectedValue collectedValue, bool showDisplayName )
		{
			InitializeComponent();
			// Assigned before SetUp, which reads CollectedValue when it builds the view model.
			CollectedValue = collectedValue;
			SetUp( showDisplayName );
		}

		private void SetUp( bool showDisplayName )
		{
			ViewModel = new wndCollectedValueTypeStaticViewModel( CollectedValue )
			{
				IsValidationActive = false,
				ShowDisplayName = showDisplayName
			};
		}

		private bool AskForSaveOrCancel()
		{
			// Setting DialogResult after a save closes the window and raises Closing again, so the
			// question is not repeated.
			if ( DialogResult == true ) return true;
			
			var checkSave = new CheckForUnsavedChanges();
			SaveBeforExitResults result = checkSave.AskForSaveOrCancel( ViewModel, false );

			switch ( result )
			{
				case SaveBeforExitResults.Save:
					// Closing continues only if TryToSave reports success.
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
				// A false result leaves DialogResult unset, so the dialog stays open.
				if ( !ViewModel.Save( ref _collectedValue ) ) return false;

				DialogResult = true;
				return true;
			}
			catch ( Exception ex )
			{
				ErrorDialog.ShowError( ex, "5C1E", false );
				return false;
			}
		}

		private void root_Loaded( object sender, RoutedEventArgs e )
		{
			// Focuses the display name when it is visible and otherwise the value text box.
			if ( ViewModel.ShowDisplayName )
			{
				txtDisplayName.FocusTextbox();
			}
			else
			{
				txtValue.Focus();
			}
		}

		private void btnSave_Click( object sender, RoutedEventArgs e ) => TryToSave();

		private void root_Closing( object sender, System.ComponentModel.CancelEventArgs e )
		{
			// Cancels the close when the user chooses Cancel or when saving fails.
			if ( !AskForSaveOrCancel() ) e.Cancel = true;
		}
	}
}
