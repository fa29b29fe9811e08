/*
 * Dialog for entering a collected value: the constructor binds the given list of used ids to the
 * IdViewSource resource and starts with a new view model, and saving asks the view model to save,
 * closing with a true result only when that succeeds.
 */
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.ViewModels;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Data;

namespace PRIRADEX.helpMe.Admin.Windows
{
    public partial class wndCollectedValueInput
    {
        public static readonly DependencyProperty ViewModelProperty =
            DependencyProperty.Register(
                nameof(ViewModel),
                typeof(wndCollectedValueInputViewModel),
                typeof(wndCollectedValueInput));
        public wndCollectedValueInputViewModel ViewModel
        {
            get => (wndCollectedValueInputViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        public wndCollectedValueInput(List<string> usedIds)
        {
            InitializeComponent();

            ViewModel = new();

            ((CollectionViewSource)FindResource("IdViewSource")).Source = usedIds;
        }

        private void TryToSave()
        {
            try
            {
                // Setting DialogResult to true closes the modal dialog; when Save returns false
                // the dialog stays open, and an exception is shown in an error dialog instead of
                // closing it.
                if (ViewModel.Save())
                    DialogResult = true;
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "E2F1", false);
            }
        }

        #region Event Handling Methods

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            TryToSave();
        }

        private void root_Loaded(object sender, RoutedEventArgs e)
        {
            cmbAttribute.Focus();
        }

        #endregion
    }
}
