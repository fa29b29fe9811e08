/*
 * Holds the on/off choices for a skin-settings transfer: one flag per remark design type (general
 * and application-specific warning, message, update and resolve, plus static) and two general
 * transfer options. Every setter goes through FirePropertyChangedIfChanged, which is passed
 * whether the value differs, the assignment to run and the property name. The IsVisible flags
 * start true and are fixed once built. The constructor clears only the one that matches the source
 * template's own design type, so that type's option is hidden.
 */
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels
{
    public class TransferSettingsViewModel : PropertyChangedBase
    {
        #region Public Members
        private bool _generalWarning;
        public bool GeneralWarning
        {
            get
            {
                return _generalWarning;
            }
            set
            {
                // The comparison is passed in before the assignment runs, so setting the same
                // value again is reported as unchanged.
                FirePropertyChangedIfChanged(value != _generalWarning, () => _generalWarning = value, nameof(GeneralWarning));
            }
        }

        private bool _generalMessage;
        /// <summary>
        /// No visibility flag has Message in its name; the one the constructor clears for the
        /// General design type is GeneralIsVisible.
        /// </summary>
        public bool GeneralMessage
        {
            get
            {
                return _generalMessage;
            }
            set
            {
                FirePropertyChangedIfChanged(value != _generalMessage, () => _generalMessage = value, nameof(GeneralMessage));
            }
        }

        private bool _generalUpdate;
        public bool GeneralUpdate
        {
            get
            {
                return _generalUpdate;
            }
            set
            {
                FirePropertyChangedIfChanged(value != _generalUpdate, () => _generalUpdate = value, nameof(GeneralUpdate));
            }
        }

        private bool _generalResolve;
        public bool GeneralResolve
        {
            get
            {
                return _generalResolve;
            }
            set
            {
                FirePropertyChangedIfChanged(value != _generalResolve, () => _generalResolve = value, nameof(GeneralResolve));
            }
        }

        private bool _applicationspecificWarning;
        /// <summary>
        /// The application-specific flags mirror the four general ones, and their visibility flags
        /// are cleared by the ApplicationSpecific design types.
        /// </summary>
        public bool ApplicationspecificWarning
        {
            get
            {
                return _applicationspecificWarning;
            }
            set
            {
                FirePropertyChangedIfChanged(value != _applicationspecificWarning, () => _applicationspecificWarning = value, nameof(ApplicationspecificWarning));
            }
        }

        private bool _applicationspecificMessage;
        public bool ApplicationspecificMessage
        {
            get
            {
                return _applicationspecificMessage;
            }
            set
            {
                FirePropertyChangedIfChanged(value != _applicationspecificMessage, () => _applicationspecificMessage = value, nameof(ApplicationspecificMessage));
            }
        }

        private bool _applicationspecificUpdate;
        public bool ApplicationspecificUpdate
        {
            get
            {
                return _applicationspecificUpdate;
            }
            set
            {
                FirePropertyChangedIfChanged(value != _applicationspecificUpdate, () => _applicationspecificUpdate = value, nameof(ApplicationspecificUpdate));
            }
        }

        private bool _applicationspecificResolve;
        public bool ApplicationspecificResolve
        {
            get
            {
                return _applicationspecificResolve;
            }
            set
            {
                FirePropertyChangedIfChanged(value != _applicationspecificResolve, () => _applicationspecificResolve = value, nameof(ApplicationspecificResolve));
            }
        }

        private bool _static;
        /// <summary>
        /// The constructor hides StaticIsVisible for the ApplicationSpecificDateless design type,
        /// not for a type named Static.
        /// </summary>
        public bool Static
        {
            get
            {
                return _static;
            }
            set
            {
                FirePropertyChangedIfChanged(value != _static, () => _static = value, nameof(Static));
            }
        }

        // ReSharper disable once InconsistentNaming
        private bool _addSkinElementsIfNotExisting;
        /// <summary>
        /// This option and TransferAllProperties have no visibility flag, so this class never hides
        /// them.
        /// </summary>
        public bool AddSkinElementsIfNotExisting
        {
            get
            {
                return _addSkinElementsIfNotExisting;
            }

            set
            {
                FirePropertyChangedIfChanged(value != _addSkinElementsIfNotExisting, () => _addSkinElementsIfNotExisting = value, nameof(AddSkinElementsIfNotExisting));
            }
        }

        // ReSharper disable once InconsistentNaming
        private bool _transferAllProperties;
        public bool TransferAllProperties
        {
            get
            {
                return _transferAllProperties;
            }

            set
            {
                FirePropertyChangedIfChanged(value != _transferAllProperties, () => _transferAllProperties = value, nameof(TransferAllProperties));
            }
        }

        /// <summary>
        /// These are get-only, so only the constructor can change them. Because they never change
        /// afterwards, they raise no change notifications.
        /// </summary>
        public bool GeneralWarningIsVisible { get; } = true;

        public bool GeneralIsVisible { get; } = true;

        public bool GeneralUpdateIsVisible { get; } = true;

        public bool GeneralResolveIsVisible { get; } = true;

        public bool ApplicationspecificWarningIsVisible { get; } = true;

        public bool ApplicationspecificIsVisible { get; } = true;

        public bool ApplicationspecificUpdateIsVisible { get; } = true;

        public bool ApplicationspecificResolveIsVisible { get; } = true;

        public bool StaticIsVisible { get; } = true;

        #endregion

        #region Constructor

        /// <summary>
        /// skinTemplate is dereferenced at once and must not be null. For example, a template of
        /// type GeneralUpdate sets GeneralUpdateIsVisible to false and leaves the other eight flags
        /// true.
        /// </summary>
        public TransferSettingsViewModel(SkinTemplate skinTemplate)
        {
            // There is no default branch, so any design type not listed leaves all nine visibility
            // flags true.
            switch (skinTemplate.DesignType)
            {
                case SkinRemarkDesign.RemarkDesignType.GeneralWarning:
                    GeneralWarningIsVisible = false;
                    break;
                case SkinRemarkDesign.RemarkDesignType.General:
                    GeneralIsVisible = false;
                    break;
                case SkinRemarkDesign.RemarkDesignType.GeneralUpdate:
                    GeneralUpdateIsVisible = false;
                    break;
                case SkinRemarkDesign.RemarkDesignType.GeneralResolve:
                    GeneralResolveIsVisible = false;
                    break;
                case SkinRemarkDesign.RemarkDesignType.ApplicationSpecificWarning:
                    ApplicationspecificWarningIsVisible = false;
                    break;
                case SkinRemarkDesign.RemarkDesignType.ApplicationSpecific:
                    ApplicationspecificIsVisible = false;
                    break;
                case SkinRemarkDesign.RemarkDesignType.ApplicationSpecificUpdate:
                    ApplicationspecificUpdateIsVisible = false;
                    break;
                case SkinRemarkDesign.RemarkDesignType.ApplicationSpecificResolve:
                    ApplicationspecificResolveIsVisible = false;
                    break;
                case SkinRemarkDesign.RemarkDesignType.ApplicationSpecificDateless:
                    StaticIsVisible = false;
                    break;
            }
        }
        #endregion
    }
}
