/*
 * Holds the remark design view models of a general skin template, one each for Information,
 * Incident, Change and Alarm, next to the Default inherited from ContentTypeBaseViewModel. The
 * constructor builds all four from the same page view model and design type and then subscribes
 * each one's PropertyChanged to the inherited OnRemarkDesignViewModelChanged. Dispose undoes this
 * by detaching those handlers and disposing the four children. GetRemarkDesignViewModel is the
 * lookup from a RemarkContentType to the matching child.
 */
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using System;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.ContentTypeViewModels
{
    public sealed class GeneralContentTypeViewModel : ContentTypeBaseViewModel, IDisposable
    {
        private RemarkDesignViewModel _information;
        public RemarkDesignViewModel Information
        {
            get { return _information; }
            // Only the constructor assigns this. The ReferenceEquals test means only a different
            // instance counts as a change, so assigning the same object again is treated as
            // unchanged.
            private set
            {
                FirePropertyChangedIfChanged(!ReferenceEquals(value, _information), () => _information = value);
            }
        }

        private RemarkDesignViewModel _incident;
        public RemarkDesignViewModel Incident
        {
            get { return _incident; }
            private set
            {
                FirePropertyChangedIfChanged(!ReferenceEquals(value, _incident), () => _incident = value);
            }
        }

        private RemarkDesignViewModel _change;
        public RemarkDesignViewModel Change
        {
            get { return _change; }
            private set
            {
                FirePropertyChangedIfChanged(!ReferenceEquals(value, _change), () => _change = value);
            }
        }

        private RemarkDesignViewModel _alarm;
        public RemarkDesignViewModel Alarm
        {
            get { return _alarm; }
            private set
            {
                FirePropertyChangedIfChanged(!ReferenceEquals(value, _alarm), () => _alarm = value);
            }
        }

        /// <summary>
        /// The four children are created before any handler is attached, so their construction
        /// happens while no handler from this object is attached to them.
        /// </summary>
        public GeneralContentTypeViewModel(SkinEditorPageViewModel skinEditorPageViewModel, RemarkDesignType remarkDesignType) : base(skinEditorPageViewModel, remarkDesignType)
        {
            Information = new RemarkDesignViewModel(skinEditorPageViewModel, remarkDesignType, RemarkContentType.Information);
            Incident = new RemarkDesignViewModel(skinEditorPageViewModel, remarkDesignType, RemarkContentType.Incident);
            Change = new RemarkDesignViewModel(skinEditorPageViewModel, remarkDesignType, RemarkContentType.Change);
            Alarm = new RemarkDesignViewModel(skinEditorPageViewModel, remarkDesignType, RemarkContentType.Alarm);

            Information.PropertyChanged += OnRemarkDesignViewModelChanged;
            Incident.PropertyChanged += OnRemarkDesignViewModelChanged;
            Change.PropertyChanged += OnRemarkDesignViewModelChanged;
            Alarm.PropertyChanged += OnRemarkDesignViewModelChanged;
        }

        /// <summary>
        /// Maps a content type to its child view model. Types this class does not hold, such as
        /// Cancellation, throw ArgumentOutOfRangeException. For example, Alarm returns the Alarm
        /// child and Cancellation throws.
        /// </summary>
        public RemarkDesignViewModel GetRemarkDesignViewModel(RemarkContentType remarkContentType)
        {
            return remarkContentType switch
            {
                RemarkContentType.Default => Default,
                RemarkContentType.Information => Information,
                RemarkContentType.Incident => Incident,
                RemarkContentType.Change => Change,
                RemarkContentType.Alarm => Alarm,
                _ => throw new ArgumentOutOfRangeException(nameof(remarkContentType), remarkContentType, null)
            };
        }

        /// <summary>
        /// This method hides the base Dispose rather than overriding it. Because the class
        /// re-declares IDisposable, calls through that interface reach this method, but a call
        /// through a ContentTypeBaseViewModel reference runs only the base version.
        /// </summary>
        public new void Dispose()
        {
            base.Dispose();

            // Detaching the handlers first means the children no longer call back into this object
            // once it is disposed.
            Information.PropertyChanged -= OnRemarkDesignViewModelChanged;
            Incident.PropertyChanged -= OnRemarkDesignViewModelChanged;
            Change.PropertyChanged -= OnRemarkDesignViewModelChanged;
            Alarm.PropertyChanged -= OnRemarkDesignViewModelChanged;

            Information.Dispose();
            Incident.Dispose();
            Change.Dispose();
            Alarm.Dispose();
        }
    }
}
