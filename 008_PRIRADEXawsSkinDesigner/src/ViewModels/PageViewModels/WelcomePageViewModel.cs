/*
 * Page view model with nothing to validate: it passes the main window view model to the base and
 * returns null for every property.
 */
using PRIRADEX.aws.SkinDesigner.CustomClasses;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;

public class WelcomePageViewModel : PageBaseViewModel
{
    public WelcomePageViewModel(MainWindowViewModel mainWindowViewModel) : base(mainWindowViewModel)
    {
    }

    protected override ErrorInfo GetErrorMessage(string propName)
    {
        return null;
    }
}
