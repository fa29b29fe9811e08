/*
 * Models a multi-line text form element with a row count and an auto-grow flag. Its Type is fixed
 * to Textarea.
 */
using System;
using System.Collections.Generic;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models.HtmlCreateSupportCaseModel
{
    public class HtmlTextarea : BaseHtmlItem
    {
        public override HtmlElementType Type => HtmlElementType.Textarea;

        /// <summary>
        /// Rows and AutoGrow are plain auto-properties, so changing them raises no notification and
        /// triggers no collection Reset.
        /// </summary>
        public int Rows { get; set; }
        public bool AutoGrow { get; set; }

        public HtmlTextarea(string id, string caption, string defaultValue, string description, HashSet<Validator> validators, int rows, bool autoGrow)
            : base(id, caption, defaultValue, description, validators)
        {
            Rows = rows;
            AutoGrow = autoGrow;
        }

        public override object Clone()
        {
            // The validator set is copied into a new set holding the same Validator objects; a
            // null set makes this throw.
            return new HtmlTextarea(Id, Caption, DefaultValue, Description, new HashSet<Validator>(Validators), Rows, AutoGrow);
        }
    }
}
