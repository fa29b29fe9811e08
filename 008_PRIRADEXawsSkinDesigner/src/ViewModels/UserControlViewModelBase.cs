/*
 * Base for editor tab view models: each one holds a header resource key and a HasChanges flag. On
 * construction it subscribes to the main window view model's Saved event, so a save clears
 * HasChanges on every tab that is still subscribed. Dispose removes that subscription. The second
 * constructor derives the header key from a skin template's design type and template type.
 */
using System;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;

namespace PRIRADEX.aws.SkinDesigner.ViewModels
{
    public abstract class UserControlViewModelBase : PropertyChangedNotifyBase, IDisposable
    {
	    /// <summary>
	    /// Kept so Dispose can detach from the same instance it subscribed to.
	    /// </summary>
	    private MainWindowViewModel _mainViewModel;

	    private string _header;
        public string Header 
        {
            // The header is a resource key; its text in the current language is shown, else the key.
            get => Resources.ResourceManager.GetString(_header, Resources.Culture) ?? _header;
            // Compares and stores the raw resource key, not the translated text the getter
            // returns.
            private set => FirePropertyChangedIfChanged(value != _header, () => _header = value);
        }

        private bool _hasChanges;
        public bool HasChanges
        {
            get => _hasChanges;
            set => FirePropertyChangedIfChanged(value != _hasChanges, () => _hasChanges = value);
        }

	    /// <summary>
	    /// The view model passed in must not be null, since the constructor subscribes to its event
	    /// before it sets the header.
	    /// </summary>
	    protected UserControlViewModelBase(string header, MainWindowViewModel mainWindowViewModel)
	    {
		    _mainViewModel = mainWindowViewModel;
		    _mainViewModel.Saved += MainWindowViewModelSaved;
		    Header = header;
	    }
		protected UserControlViewModelBase(SkinTemplate skinTemplate, MainWindowViewModel mainWindowViewModel)
	    {
		    _mainViewModel = mainWindowViewModel;
		    mainWindowViewModel.Saved += MainWindowViewModelSaved;

			// Each design type picks a pair of keys: Fullscreen selects the Fullscreen key, and
			// any other template type selects the Insertion key. For example,
			// ApplicationSpecificDateless with Fullscreen gives
			// "TabHeaderStaticMessageFullscreen".
			switch (skinTemplate.DesignType)
		    {
				case RemarkDesignType.General:
					Header = skinTemplate.TemplateType == RemarkTemplateType.Fullscreen
						? @"TabHeaderGeneralMessageFullscreen"
						: @"TabHeaderGeneralMessageInsertion";
					break;
			    case RemarkDesignType.GeneralWarning:

				    Header = skinTemplate.TemplateType == RemarkTemplateType.Fullscreen
					    ? @"TabHeaderGeneralWarningFullscreen"
						: @"TabHeaderGeneralWarningInsertion";
				    break;
			    case RemarkDesignType.GeneralUpdate:
				    Header = skinTemplate.TemplateType == RemarkTemplateType.Fullscreen
					    ? @"TabHeaderGeneralUpdateFullscreen"
					    : @"TabHeaderGeneralUpdateInsertion";

				    break;
			    case RemarkDesignType.GeneralResolve:
				    Header = skinTemplate.TemplateType == RemarkTemplateType.Fullscreen
					    ? @"TabHeaderGeneralResolveFullscreen"
					    : @"TabHeaderGeneralResolveInsertion";
				    break;
			    case RemarkDesignType.ApplicationSpecific:
				    Header = skinTemplate.TemplateType == RemarkTemplateType.Fullscreen
					    ? @"TabHeaderApplicationspecificMessageFullscreen"
					    : @"TabHeaderApplicationspecificMessageInsertion";
				    break;
			    case RemarkDesignType.ApplicationSpecificWarning:
				    Header = skinTemplate.TemplateType == RemarkTemplateType.Fullscreen
					    ? @"TabHeaderApplicationspecificWarningFullscreen"
					    : @"TabHeaderApplicationspecificWarningInsertion";
				    break;
			    case RemarkDesignType.ApplicationSpecificUpdate:
				    Header = skinTemplate.TemplateType == RemarkTemplateType.Fullscreen
					    ? @"TabHeaderApplicationspecificUpdateFullscreen"
					    : @"TabHeaderApplicationspecificUpdateInsertion";
				    break;
			    case RemarkDesignType.ApplicationSpecificResolve:
				    Header = skinTemplate.TemplateType == RemarkTemplateType.Fullscreen
					    ? @"TabHeaderApplicationspecificResolveFullscreen"
						: @"TabHeaderApplicationspecificResolveInsertion";
				    break;
			    case RemarkDesignType.ApplicationSpecificDateless:
				    Header = skinTemplate.TemplateType == RemarkTemplateType.Fullscreen
					    ? @"TabHeaderStaticMessageFullscreen"
					    : @"TabHeaderStaticMessageInsertion";
				    break;
			    default:
				    // A design type with no case here stops construction, so each new
				    // RemarkDesignType value needs its own case.
				    throw new ArgumentOutOfRangeException();
		    }

		}

	    /// <summary>
	    /// Raised when the main window's unsaved flag is cleared, so one save resets the change
	    /// flag on every open tab.
	    /// </summary>
	    private void MainWindowViewModelSaved(object sender, EventArgs e)
	    {
		    HasChanges = false;
	    }

	    /// <summary>
	    /// Subclasses that override this need to call the base method. Otherwise the main window
	    /// view model's event keeps a reference to the tab and keeps clearing it.
	    /// </summary>
	    public virtual void Dispose()
	    {
		    if (_mainViewModel != null)
		    {
			    _mainViewModel.Saved -= MainWindowViewModelSaved;
		    }		
		}
    }
}
