/*
 * Models a dropdown form element whose selectable entries are HtmlDropdownItem objects. Its Type
 * is fixed to Dropdown.
 */
using System;
using System.Collections.Generic;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models.HtmlCreateSupportCaseModel
{
    public class HtmlDropdown : BaseHtmlItem
    {
        public override HtmlElementType Type => HtmlElementType.Dropdown;

        /// <summary>
        /// The collection is set only in the constructor, but its contents can change. Item edits
        /// raise Reset on this collection, except for the property names the collection filters
        /// out.
        /// </summary>
        public NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem> Items { get; }

        public HtmlDropdown(string id, string caption, string defaultValue, string description,
            HashSet<Validator> validators, NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem> items)
            : base(id, caption, defaultValue, description, validators)
        {
            Items = items;
        }

        /// <summary>
        /// The validator set is copied into a new HashSet holding the same Validator objects, while
        /// the items are deep-cloned through the collection's Clone. A null Validators makes the
        /// HashSet constructor throw.
        /// </summary>
        public override object Clone()
        {
            return new HtmlDropdown(Id, Caption, DefaultValue, Description, new HashSet<Validator>(Validators),
                (NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem>)Items.Clone());
        }
    }
}
