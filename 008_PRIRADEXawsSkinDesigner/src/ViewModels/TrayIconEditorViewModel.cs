/*
 * Edits one tray icon and builds its tab header key from the icon's key before handing both to the
 * icon editor base.
 */
using System.Collections.ObjectModel;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.StaticStyles;

namespace PRIRADEX.aws.SkinDesigner.ViewModels
{
    public class TrayIconEditorViewModel : IconEditorViewModel
    {
	    public TrayIconEditorViewModel(ImageViewModel imageViewModel, ObservableCollection<ImageViewModel> icons, MainWindowViewModel mainWindowViewModel) 
		    : base(imageViewModel, icons, mainWindowViewModel, GetTabHeader(imageViewModel.Key))
	    {

	    }

		/// <summary>
		/// Maps the three known tray icon keys to header resource keys, e.g.
		/// "ActiveRemarksTrayIcon" gives "TabHeaderActiveTrayIcon"; any other key gives an empty
		/// header.
		/// </summary>
		private static string GetTabHeader(string iconId)
	    {
		    if (iconId.Equals("DefaultTrayIcon"))
		    {
			    return "TabHeaderDefaultTrayIcon";
		    }
			else if (iconId.Equals(@"ActiveRemarksTrayIcon"))
		    {
			    return "TabHeaderActiveTrayIcon";
		    }

		    return iconId.Equals("SilentTrayIcon") 
			    ? "TabHeaderSilentTrayIcon" 
			    : string.Empty;
	    }

    }
}
