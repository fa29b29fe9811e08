/*
 * Backs an input dialog with one required value, SelectedHtmlSupportCaseId. Its setter stores the
 * value, marks HasChanges and validates. The class uses the non-generic base and defines no Save.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndCollectedValueInputViewModel : BaseDialogNotifyAndValidation
    {
        #region private fields

        private string _selectedHtmlSupportCaseId;

        #endregion

        #region Public Properties

        public string SelectedHtmlSupportCaseId
        {
            get => _selectedHtmlSupportCaseId;
            set => NotifyIf(
                _selectedHtmlSupportCaseId != value,
                () =>
                {
                    _selectedHtmlSupportCaseId = value;
                    HasChanges = true;
                    Validate();
                },
                nameof(SelectedHtmlSupportCaseId));
        }

        #endregion

        #region validation
        protected override void ValidateAll()
        {
            Validate(nameof(SelectedHtmlSupportCaseId));
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo error = null;

            // Whitespace-only input counts as missing. Any other property name returns null,
            // meaning no error.
            if (propName == nameof(SelectedHtmlSupportCaseId))
            {
                if (string.IsNullOrWhiteSpace(SelectedHtmlSupportCaseId))
                {
                    error = new ErrorInfo
                    {
                        ErrorMessage = "ErrorMessageMandatoryField"
                    };
                }
            }

            return error;
        }
        #endregion
    }
}
