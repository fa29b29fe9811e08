/*
 * Models a single-line text form element that adds nothing beyond the base fields. Its Type is
 * fixed to Textbox.
 */
using System;
using System.Collections.Generic;
using PRIRADEX.helpMe.Admin.Types;
namespace PRIRADEX.helpMe.Admin.Models.HtmlCreateSupportCaseModel
{
    public class HtmlTextbox : BaseHtmlItem
    {
        public override HtmlElementType Type => HtmlElementType.Textbox;

        public HtmlTextbox(string id, string caption, string defaultValue, string description, HashSet<Validator> validators)
            : base(id, caption, defaultValue, description, validators)
        { }

        public override object Clone()
        {
            // The validator set is copied into a new set of the same Validator objects.
            return new HtmlTextbox(Id, Caption, DefaultValue, Description, new HashSet<Validator>(Validators));
        }
    }
}
