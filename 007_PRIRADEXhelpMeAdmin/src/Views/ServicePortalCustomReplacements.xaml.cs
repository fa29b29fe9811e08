/*
 * Code-behind for a user control that adds, edits and deletes custom replacements listed in a list
 * view over the view model's CustomReplacements collection. Buttons, context-menu items,
 * double-click and the Return and Delete keys all lead into three methods, which open a modal
 * wndCustomReplacement dialog or a confirmation box. Besides changing the collection, these
 * methods keep the static ServicePortalCustomReplacementsViewModel.UsedIds collection of keys in
 * step: a key is added with a new item, removed on delete, and taken out for the length of an
 * edit. Each method catches any exception and shows it through ErrorDialog with its own short code
 * and no restart recommendation.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;
using PRIRADEX.helpMe.Admin.Windows;

namespace PRIRADEX.helpMe.Admin.Views
{
    public partial class ServicePortalCustomReplacements : UserControl
    {
        #region DependencyProperty Registration

        /// <summary>
        /// Registered as a dependency property so that XAML can bind the view model. Its default is
        /// null, so the add and delete paths expect it to be set before they run.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(
            name: nameof(ViewModel),
            propertyType: typeof(ServicePortalCustomReplacementsViewModel),
            ownerType: typeof(ServicePortalCustomReplacements),
            typeMetadata: new PropertyMetadata(defaultValue: default(ServicePortalCustomReplacementsViewModel)));

        #endregion DependencyProperty Registration

        #region Properties

        /// <summary>
        ///     The viewmodel for interacting with the window.
        /// </summary>
        public ServicePortalCustomReplacementsViewModel ViewModel
        {
            get => (ServicePortalCustomReplacementsViewModel)this.GetValue(dp: ViewModelProperty);
            set => this.SetValue(dp: ViewModelProperty, value: value);
        }

        #endregion Properties

        /// <summary>
        ///     Creates a new instance of the <see cref="ServicePortalCustomReplacements" /> class.
        /// </summary>
        public ServicePortalCustomReplacements()
        {
            this.InitializeComponent();
        }

        private void AddCustomReplacement()
        {
            try
            {
                // The owner is set to the hosting window so the modal dialog belongs to it.
                wndCustomReplacement wndCustomReplacement = new wndCustomReplacement
                {
                    Owner = Window.GetWindow(dependencyObject: this),
                };
                wndCustomReplacement.ShowDialog();
                // DialogResult is a nullable bool, and only an explicit true counts as confirmed.
                // A cancelled or closed dialog leaves both the list and the used keys unchanged.
                if (wndCustomReplacement.DialogResult != true)
                {
                    return;
                }
                this.ViewModel.CustomReplacements.Add(item: wndCustomReplacement.CustomReplacement);
                // UsedIds is static, so the key recorded here is shared by every instance of the
                // view model.
                ServicePortalCustomReplacementsViewModel.UsedIds.Add(item: wndCustomReplacement.CustomReplacement.Key);
                this.lvwCustomReplacements.SelectedItem = wndCustomReplacement.CustomReplacement;
                this.lvwCustomReplacements.FocusSelectedItem();
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(exception: ex, code: "CB9B", showRestartRecommendation: false);
            }
        }

        private void DeleteSelectedItem()
        {
            try
            {
                // With nothing selected, delete does nothing and shows no confirmation.
                if (this.lvwCustomReplacements.SelectedItem == null)
                {
                    return;
                }

                // Only Cancel stops the delete; OK goes on to remove the item.
                if (MessageBoxHelper.ShowCentered(
                        messageBoxText: Properties.Resources.MessageBoxDeleteQuestionDescription,
                        caption: Properties.Resources.MessageBoxDeleteQuestionCaption,
                        button: MessageBoxButton.OKCancel,
                        icon: MessageBoxImage.Question,
                        owner: Window.GetWindow(dependencyObject: this)) == MessageBoxResult.Cancel)
                {
                    return;
                }

                Models.CustomReplacement customReplacement = this.lvwCustomReplacements.SelectedItem as Models.CustomReplacement;
                // The key is released before the item leaves the collection, so it no longer
                // counts as used.
                ServicePortalCustomReplacementsViewModel.UsedIds.Remove(item: customReplacement.Key);
                this.lvwCustomReplacements.RemoveAndUpdateSelectedItem(collectionToRemoveFrom: this.ViewModel.CustomReplacements);
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(exception: ex, code: "C05F", showRestartRecommendation: false);
            }
        }

        private void EditSelectedItem()
        {
            try
            {
                Models.CustomReplacement customReplacement = this.lvwCustomReplacements.SelectedItem as Models.CustomReplacement;
                if (customReplacement == null)
                {
                    return;
                }
                // The item's own key is taken out of the used keys while its dialog is open. The
                // dialog gets this same object, and the key is read again once the dialog closes
                // and added back whatever the dialog result, so the key added back is the one the
                // item holds at that point.
                ServicePortalCustomReplacementsViewModel.UsedIds.Remove(item: customReplacement.Key);
                new wndCustomReplacement(customReplacement: customReplacement)
                {
                    Owner = Window.GetWindow(dependencyObject: this),
                }.ShowDialog();
                ServicePortalCustomReplacementsViewModel.UsedIds.Add(item: customReplacement.Key);
                // The list view's selection does not change during the edit, so focus returns to
                // the edited item.
                this.lvwCustomReplacements.FocusSelectedItem();
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(exception: ex, code: "3EF5", showRestartRecommendation: false);
            }
        }

        private void btnAdd_Click(object sender, RoutedEventArgs e)
        {
            this.AddCustomReplacement();
        }

        private void miAdd_Click(object sender, RoutedEventArgs e)
        {
            this.AddCustomReplacement();
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            this.DeleteSelectedItem();
        }

        private void miDelete_Click(object sender, RoutedEventArgs e)
        {
            this.DeleteSelectedItem();
        }

        private void btnEdit_Click(object sender, RoutedEventArgs e)
        {
            this.EditSelectedItem();
        }

        private void miEdit_Click(object sender, RoutedEventArgs e)
        {
            this.EditSelectedItem();
        }

        private void lvwCustomReplacements_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            this.EditSelectedItem();
        }

        /// <summary>
        /// On the tunnelling preview pass, Return edits and Delete deletes the selected item.
        /// e.Handled is not set, so the key still reaches the list view, and all other keys pass
        /// through untouched.
        /// </summary>
        private void lvwCustomReplacements_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            switch (e.Key)
            {
                case Key.Return:
                    this.EditSelectedItem();
                    break;

                case Key.Delete:
                    this.DeleteSelectedItem();
                    break;
            }
        }
    }
}
