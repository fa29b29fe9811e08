/*
 * View model for a multi-line text element that adds a row count and an auto-grow flag to the
 * shared element behaviour. The row count is revalidated on every change and must be above zero.
 * Clone copies all values, including the rename flag. The child-related members either throw or do
 * nothing, because a textarea has no children.
 */
using PRIRADEX.helpMe.Admin.Interfaces;
using P = PRIRADEX.helpMe.Admin.Properties.Resources;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels.HtmlCreateSupportCaseModel
{
    public class HtmlTextareaViewModel : BaseHtmlItemViewModel
    {
        private int _rows;
        private bool _autoGrow;
        public override HtmlElementType Type => HtmlElementType.Textarea;

        public int Rows
        {
            get => _rows;
            // Validation runs inside the change action, so it only happens when the value really
            // differs. The constructor assigns the field directly, so a starting value of 0 is not
            // reported until Rows is set or validated again.
            set => NotifyIf(_rows != value, () =>
            {
                _rows = value;
                Validate(nameof(Rows));
            }, nameof(Rows));
        }
        public bool AutoGrow
        {
            get => _autoGrow;
            set => NotifyIf(_autoGrow != value, () => _autoGrow = value, nameof(AutoGrow));
        }
        
        public HtmlTextareaViewModel(string id, string caption, string defaultValue, string description, bool notEmptyValidator, bool emailValidator, int rows, bool autoGrow, IParentService parent) : base(id, caption, defaultValue, description, notEmptyValidator, emailValidator, parent)
        {
            _rows = rows;
            _autoGrow = autoGrow;
            Validate(nameof(Id));
        }

        /// <summary>
        /// The clone shares Parent with the original and keeps its rename flag.
        /// </summary>
        public override object Clone()
        {
            return new HtmlTextareaViewModel(Id, Caption, DefaultValue, Description, NotEmptyValidator, EmailValidator, Rows, AutoGrow, Parent)
            {
                IsAutomaticlyRenamed = IsAutomaticlyRenamed
            };
        }

        public override void RemoveChild(IParentService child)
        {
            throw new System.NotSupportedException("Darf nicht aufgerufen werden, da Textarea keine Child-Elemente besitzen kann.");
        }

        /// <inheritdoc />
        public override void RemoveAllChildsUsedIds()
        {
            // do nothing
        }

        /// <summary>
        /// Base rules come first, and Rows is checked only if they pass. Example: Rows = 0 gives
        /// ErrorMessageInvalidValue, while Rows = 3 gives no error.
        /// </summary>
        protected override ErrorInfo GetErrorMessage(string propName)
        {
            var errorInfo = GetBaseClassErrorMessage(propName);
            if (errorInfo != null)
                return errorInfo;

            if (propName == nameof(Rows) && Rows <= 0)
                errorInfo = new ErrorInfo { ErrorMessage = nameof(P.ErrorMessageInvalidValue) };
            return errorInfo;
        }
    }
}
