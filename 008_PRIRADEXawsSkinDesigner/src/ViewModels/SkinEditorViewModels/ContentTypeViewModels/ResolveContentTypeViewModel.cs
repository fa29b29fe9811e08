/*
 * Holds the remark design view models of a resolve skin template: the inherited Default plus a
 * Cancellation child. In the constructor, header display in fullscreen is switched on for both,
 * and the Cancellation child's PropertyChanged is routed to the inherited
 * OnRemarkDesignViewModelChanged. Dispose detaches that handler and disposes the child.
 */
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using System;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.ContentTypeViewModels
{
    public sealed class ResolveContentTypeViewModel : ContentTypeBaseViewModel
    {
        private RemarkDesignViewModel _cancellation;
        public RemarkDesignViewModel Cancellation
        {
            get { return _cancellation; }
            private set
            {
                FirePropertyChangedIfChanged(!ReferenceEquals(value, _cancellation), () => _cancellation = value);
            }
        }

        public ResolveContentTypeViewModel(SkinEditorPageViewModel skinEditorPageViewModel, RemarkDesignType remarkDesignType) : base(skinEditorPageViewModel, remarkDesignType)
        {
            // Sets the fullscreen header on the inherited Default. This requires the base
            // constructor to have already created Default.
            Default.Fullscreen.ShowHeader = true;

            Cancellation = new RemarkDesignViewModel(skinEditorPageViewModel, remarkDesignType, RemarkContentType.Cancellation);
            Cancellation.Fullscreen.ShowHeader = true;

            Cancellation.PropertyChanged += OnRemarkDesignViewModelChanged;
        }

        /// <summary>
        /// Only Default and Cancellation are valid here. Every other content type throws
        /// ArgumentOutOfRangeException.
        /// </summary>
        public RemarkDesignViewModel GetRemarkDesignViewModel(RemarkContentType remarkContentType)
        {
            return remarkContentType switch
            {
                RemarkContentType.Default => Default,
                RemarkContentType.Cancellation => Cancellation,
                _ => throw new ArgumentOutOfRangeException(nameof(remarkContentType), remarkContentType, null)
            };
        }

        /// <summary>
        /// This hides the base Dispose and the class does not re-declare IDisposable. The
        /// Cancellation cleanup therefore runs only when Dispose is called on a variable typed as
        /// ResolveContentTypeViewModel.
        /// </summary>
        public new void Dispose()
        {
            base.Dispose();

            Cancellation.PropertyChanged -= OnRemarkDesignViewModelChanged;
            Cancellation.Dispose();
        }
    }
}
