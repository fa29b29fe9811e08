/*
 * Dialog model for entering one mandatory value, SelectedHtmlSupportCaseId. Every change marks the
 * dialog as changed and revalidates the value, and ValidateAll lets the base run the same check on
 * demand. The field starts null, so validating before any input reports the mandatory-field error.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndCollectedValueInput : BaseDialogNotifyAndValidation
    {
	    #region Fields

        private string _selectedHtmlSupportCaseId;

        #endregion

        #region Properties

        public string SelectedHtmlSupportCaseId
        {
            get { return _selectedHtmlSupportCaseId; }
            set
            {
                NotifyIf(_selectedHtmlSupportCaseId != value, () =>
                {
                    _selectedHtmlSupportCaseId = value;
                    HasChanges = true;
                    Validate(nameof(SelectedHtmlSupportCaseId));
                }, nameof(SelectedHtmlSupportCaseId));
            }
        }

        #endregion

        protected override void ValidateAll()
        {
            Validate(nameof(SelectedHtmlSupportCaseId));
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo error = null;

            // Null, empty or whitespace-only text all count as missing.
            if (propName == nameof(SelectedHtmlSupportCaseId) && string.IsNullOrWhiteSpace(SelectedHtmlSupportCaseId))
            {
                error = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
            }

            return error;
        }
    }
}
