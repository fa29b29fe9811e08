/*
 * Base for page view models: keeps the main window view model and lets a page ask its view,
 * through an event, to show a localized message box.
 */
using System;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.Events;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;

public abstract class PageBaseViewModel : PropertyChangedNotifyBase
{
    public MainWindowViewModel MainWindowViewModel { get; }

    public event EventHandler<LocalizedMessageEventArgs> LocalizedMessageBoxRequest;

    protected PageBaseViewModel(MainWindowViewModel mainWindowViewModel)
    {
        MainWindowViewModel = mainWindowViewModel;
    }

    protected void ShowLocalizedMessageBox(Action<bool> resultAction, string message)
    {
        // With no subscriber the request is dropped and resultAction never runs.
        LocalizedMessageBoxRequest?.Invoke(this, new LocalizedMessageEventArgs(resultAction, message));
    }

    protected abstract override ErrorInfo GetErrorMessage(string propName);
}
