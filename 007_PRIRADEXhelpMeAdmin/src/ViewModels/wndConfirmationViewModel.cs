/*
 * Holds the title, text, button text, icon and help link target shown by a confirmation dialog.
 * The values come from the constructor, and each setter passes NotifyIf an inequality test so that
 * only a differing value counts as a change. There is no validation, no save step and no
 * HasChanges tracking here.
 */
using PRIRADEX.helpMe.Admin.Models;
using static PRIRADEX.helpMe.Admin.Models.Help;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    /// <summary>
    /// Uses the plain notification base rather than the dialog validation base used by the editing
    /// view models.
    /// </summary>
    public class wndConfirmationViewModel : BaseNotifyProperty
    {
        #region private fields

        private string _title;
        private string _text;
        private string _confirmationButtonText;
        private ConfirmationIcon _confirmationIcon;
        private HelpLinkType _helpLinkTarget;

        #endregion

        #region Public Properties
        public string Title
        {
            get => _title;
            set => NotifyIf(
                _title != value,
                () =>
                {
                    _title = value;
                },
                nameof(Title));
        }
        public string Text
        {
            get => _text;
            set => NotifyIf(
                _text != value,
                () =>
                {
                    _text = value;
                },
                nameof(Text));
        }
        public string ConfirmationButtonText
        {
            get => _confirmationButtonText;
            set => NotifyIf(
                _confirmationButtonText != value,
                () =>
                {
                    _confirmationButtonText = value;
                },
                nameof(ConfirmationButtonText));
        }
        public ConfirmationIcon ConfirmationIcon
        {
            get => _confirmationIcon;
            set => NotifyIf(
                _confirmationIcon != value,
                () =>
                {
                    _confirmationIcon = value;
                },
                nameof(ConfirmationIcon));
        }

        public HelpLinkType HelpLinkTarget
        {
            get => _helpLinkTarget;
            set => NotifyIf(
                _helpLinkTarget != value,
                () =>
                {
                    _helpLinkTarget = value;
                },
                nameof(HelpLinkTarget));
        }
        #endregion

        /// <summary>
        /// helpLinkTarget defaults to HelpLinkType.Undefined, so callers that pass only the first
        /// four arguments get that target. Fields are assigned directly, so construction raises no
        /// notifications.
        /// </summary>
        public wndConfirmationViewModel(
            string title,
            string text,
            string confirmationButtonText,
            ConfirmationIcon icon,
            HelpLinkType helpLinkTarget = HelpLinkType.Undefined)
        {
            _title = title;
            _text = text;
            _confirmationButtonText = confirmationButtonText;
            _confirmationIcon = icon;
            _helpLinkTarget = helpLinkTarget;
        }
    }
}
