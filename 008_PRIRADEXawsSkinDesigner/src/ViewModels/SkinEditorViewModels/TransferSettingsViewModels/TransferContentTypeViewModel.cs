/*
 * Represents one SkinTemplate as a selectable entry for a settings transfer. IsChecked marks it as
 * a target, while Enabled and IsCurrentSkinTemplate are filled in by TransferSettingsViewModel
 * when it creates the entry.
 */
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.TransferSettingsViewModels
{
    public class TransferContentTypeViewModel : PropertyChangedBase
    {
        /// <summary>
        /// Fixed at construction. This is the key that TransferSettingsViewModel reads back for
        /// entries whose IsChecked is true.
        /// </summary>
        public SkinTemplate SkinTemplate { get; }

        /// <summary>
        /// Starts as true, so an entry stays selectable unless its creator sets it to false.
        /// </summary>
        private bool _enabled = true;
        public bool Enabled
        {
            get { return _enabled; }
            set
            {
                FirePropertyChangedIfChanged(value != _enabled, () => _enabled = value);
            }
        }

        private bool _isCurrentSkinTemplate;
        public bool IsCurrentSkinTemplate
        {
            get { return _isCurrentSkinTemplate; }
            set
            {
                FirePropertyChangedIfChanged(value != _isCurrentSkinTemplate, () => _isCurrentSkinTemplate = value);
            }
        }

        private bool _isChecked;
        public bool IsChecked
        {
            get { return _isChecked; }
            set
            {
                FirePropertyChangedIfChanged(value != _isChecked, () => _isChecked = value);
            }
        }

        public TransferContentTypeViewModel(SkinTemplate skinTemplate)
        {
            SkinTemplate = skinTemplate;
        }
    }
}
