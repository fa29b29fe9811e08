/*
 * Code-behind for a modal confirmation window. Each constructor hands the caption, message, button
 * text and icon to a new view model, which the XAML binds through the ViewModel dependency
 * property. The confirm button closes the dialog with a true result. The static GetRemoveText
 * helper builds the localized deletion question that callers can pass in as the message.
 */
using System.Windows;
using PRIRADEX.helpMe.Admin.ViewModels;
using PRIRADEX.helpMe.Admin.Types;
using static PRIRADEX.helpMe.Admin.Models.Help;
using PRIRADEX.helpMe.Admin.Properties;

namespace PRIRADEX.helpMe.Admin.Windows;

public partial class wndConfirmation {
    // Using a DependencyProperty as the backing store for ViewModel.  This enables animation, styling, binding, etc...
    public static readonly DependencyProperty ViewModelProperty =
        DependencyProperty.Register(nameof(ViewModel), typeof(wndConfirmationViewModel), typeof(wndConfirmation), new PropertyMetadata(null));

    public wndConfirmationViewModel ViewModel {
        get => (wndConfirmationViewModel)GetValue(ViewModelProperty);
        set => SetValue(ViewModelProperty, value);
    }


    /// <summary>
    /// Without a help topic, the view model gets HelpLinkType.Undefined; the other overload passes
    /// the caller's type through unchanged.
    /// </summary>
    public wndConfirmation(string title, string text, string confirmationButtonText, ConfirmationIcon icon) {
        InitializeComponent();
        ViewModel = new wndConfirmationViewModel(title, text, confirmationButtonText, icon, HelpLinkType.Undefined);
    }

    public wndConfirmation(string title, string text, string confirmationButtonText, ConfirmationIcon icon, HelpLinkType helpLinkType) {
        InitializeComponent();
        ViewModel = new wndConfirmationViewModel(title, text, confirmationButtonText, icon, helpLinkType);
    }

    /// <summary>
    /// Picks one of three resource strings. Exactly one entry with a null or blank name gives the
    /// anonymous singular text, and one named entry is formatted into the singular text. Every
    /// other count, including 0, goes to the plural text: entryCount 3 is passed as the format
    /// argument to DeleteTextPlural.
    /// </summary>
    public static string GetRemoveText(int entryCount, string? entryName = null) =>
        (entryCount == 1) switch {
            true => string.IsNullOrWhiteSpace(entryName) switch {
                true => Properties.Resources.DeleteTextSingularAnonym,
                false => string.Format(Properties.Resources.DeleteTextSingular, entryName)
            },
            _ => string.Format(Properties.Resources.DeleteTextPlural, entryCount)
        };


    #region EventHandling

    /// <summary>
    /// Setting DialogResult on a window shown with ShowDialog closes it and makes ShowDialog return
    /// true.
    /// </summary>
    private void btnConfirm_Click(object sender, RoutedEventArgs e) {
        DialogResult = true;
    }

    #endregion
}
