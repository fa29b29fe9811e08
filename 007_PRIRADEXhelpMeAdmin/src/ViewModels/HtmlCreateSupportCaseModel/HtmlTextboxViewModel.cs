/*
 * View model for a single-line text element that adds nothing to the shared element data.
 * Validation uses only the base rules; as a leaf it rejects RemoveChild and has no child ids to
 * release.
 */
using PRIRADEX.helpMe.Admin.Interfaces;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels.HtmlCreateSupportCaseModel
{
    public class HtmlTextboxViewModel : BaseHtmlItemViewModel
    {
        public override HtmlElementType Type => HtmlElementType.Textbox;

        public HtmlTextboxViewModel(string id, string caption, string defaultValue, string description, bool notEmptyValidator, bool emailValidator, IParentService parent) : base(id, caption, defaultValue, description, notEmptyValidator, emailValidator, parent)
        { }
        
        /// <summary>
        /// Copies every value, shares the same Parent and keeps the rename flag.
        /// </summary>
        public override object Clone()
        {
            return new HtmlTextboxViewModel(Id, Caption, DefaultValue, Description, NotEmptyValidator, EmailValidator, Parent)
            {
                IsAutomaticlyRenamed = IsAutomaticlyRenamed
            };
        }

        /// <summary>
        /// A textbox has no children, so any removal request is an error.
        /// </summary>
        public override void RemoveChild(IParentService child)
        {
            throw new System.NotSupportedException("Darf nicht aufgerufen werden, da Textarea keine Child-Elemente besitzen kann.");
        }

        /// <inheritdoc />
        public override void RemoveAllChildsUsedIds()
        {
            // do nothing
        }

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            return GetBaseClassErrorMessage(propName);
        }
    }
}
