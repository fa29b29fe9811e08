/*
 * Wraps one RemarkDesignViewModel built for the Default content type and mirrors its HasChanges
 * flag into this object's own HasChanges property. The constructor subscribes to the inner view
 * model's PropertyChanged event. Dispose removes that subscription before disposing the inner view
 * model.
 */
using System;
using System.ComponentModel;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.ContentTypeViewModels
{
    public class ContentTypeBaseViewModel : PropertyChangedBase, IDisposable
    {
        private bool _hasChanges;
        private RemarkDesignViewModel _default;

        public bool HasChanges
        {
            get => _hasChanges;
            set => FirePropertyChangedIfChanged(value != _hasChanges, () => _hasChanges = value);
        }

        public RemarkDesignViewModel Default
        {
            get => _default;
            private set => FirePropertyChangedIfChanged(value != _default, () => _default = value);
        }

        public ContentTypeBaseViewModel(SkinEditorPageViewModel skinEditorPageViewModel, RemarkDesignType remarkDesignType)
        {
            Default = new RemarkDesignViewModel(skinEditorPageViewModel, remarkDesignType, RemarkContentType.Default);
            Default.PropertyChanged += OnRemarkDesignViewModelChanged;
        }

        public void Dispose()
        {
            // Unsubscribing first means any notification raised while Default disposes no longer
            // reaches OnRemarkDesignViewModelChanged.
            Default.PropertyChanged -= OnRemarkDesignViewModelChanged;
            Default.Dispose();
        }

        protected void OnRemarkDesignViewModelChanged(object sender, PropertyChangedEventArgs e)
        {
            // Only HasChanges notifications are forwarded. The sender is cast to
            // RemarkDesignViewModel, so this handler must only be attached to instances of that
            // type, or the cast throws InvalidCastException.
            if (e.PropertyName == "HasChanges")
            {
                HasChanges = ((RemarkDesignViewModel)sender).HasChanges;
            }
        }
    }
}
