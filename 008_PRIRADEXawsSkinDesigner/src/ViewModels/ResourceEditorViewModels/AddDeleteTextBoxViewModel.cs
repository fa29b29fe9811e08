/*
 * Holds the text of an add/delete input box along with flags for its add button and delete
 * control, and validates the text on each change. Setting Text stores it and runs the base class
 * validation, which calls GetErrorMessage. The add button is then shown only if HasErrors is
 * false. IsDeleteEnabled is only stored and announced; nothing in this class sets it.
 */
using System.Windows.Controls;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.Extensions;
using PRIRADEX.aws.SkinDesigner.Helper;
using PRIRADEX.aws.SkinDesigner.Properties;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels
{
    public class AddDeleteTextBoxViewModel : PropertyChangedNotifyBase
    {
        #region Fields

        private string _text = string.Empty;
        private bool _isAddButtonVisible = true;
        private bool _isDeleteEnabled = true;

        #endregion

        #region Properties

        public string Text
        {
            get => _text;
            set => FirePropertyChangedIfChanged(value != _text, () =>
            {
                _text = value;
                Validate(nameof(Text));
                // The visibility is recomputed on every text change, so the button hides as soon
                // as the text turns invalid and comes back when the text is corrected.
                IsAddButtonVisible = !HasErrors;
            }, nameof(Text));
        }

        public bool IsAddButtonVisible
        {
            get => _isAddButtonVisible;
            set => FirePropertyChangedIfChanged(value != _isAddButtonVisible, () =>
            {
                _isAddButtonVisible = value;
                
            }, nameof(IsAddButtonVisible));
        }

        public bool IsDeleteEnabled
        {
            get => _isDeleteEnabled;
            set => FirePropertyChangedIfChanged(value != _isDeleteEnabled, () =>
            {
                _isDeleteEnabled = value;

            }, nameof(IsDeleteEnabled));
        }
        #endregion

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo returnValue = null;

            if (propName == nameof(Text))
            {
                // Empty text yields no error, so clearing the box counts as valid and shows the
                // add button again.
                if (Text == string.Empty)
                {
                    return returnValue;
                }

                // Any text the extension flags for special characters or whitespace gets the
                // generic invalid-value message.
                if (Text.ContainsSpecialCharactersOrWhitespaces())
                {
                    returnValue = new ErrorInfo { ErrorMessage = Resources.ValidationInvalidValue };
                }
            }
            
            return returnValue;
        }
    }
}
