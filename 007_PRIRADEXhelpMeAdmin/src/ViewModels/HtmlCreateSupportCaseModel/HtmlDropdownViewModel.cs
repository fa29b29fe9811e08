/*
 * A dropdown field whose options are HtmlDropdownItemViewModel children. Each option is attached
 * as a child on construction and insertion, and option ids are tracked in UsedDropDownItemIds.
 * Every change to Items triggers re-validation, and an empty option list is reported up the Parent
 * chain as an error. Removing an option withdraws its descendants' error reports and ids, and
 * InsertChild restores the error reports.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using PRIRADEX.helpMe.Admin.Interfaces;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels.HtmlCreateSupportCaseModel
{
	public class HtmlDropdownViewModel : BaseHtmlItemViewModel, IDistributionProfileCheckable
	{
		#region Properties

		public override HtmlElementType Type { get { return HtmlElementType.Dropdown; } }

		private NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItemViewModel> _items;

		public NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItemViewModel> Items
		{
			get { return _items; }
			set
			{
				NotifyIf(_items != value, () =>
				{
					_items.CollectionChanged -= ItemsOnCollectionChanged;
					_items = value;
					Validate("Items");
					_items.CollectionChanged += ItemsOnCollectionChanged;
				}, nameof(Items));
			}
		}

		/// <summary>
		/// Ids of this dropdown's options. Clone passes the same set instance on, so the copy and
		/// the original share it.
		/// </summary>
		public HashSet<string> UsedDropDownItemIds { get; set; }

		public bool IsDistributionProfileConflictOccurred { get; set; }

		public bool HasValidationError { get; set; }

		#endregion Properties


		#region Constructor

		public HtmlDropdownViewModel(string id, string caption, string defaultValue, string description,
			bool notEmptyValidator, bool emailValidator,
			NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItemViewModel> items,
			HashSet<string> usedItemIds, IParentService parent) : base(id, caption, defaultValue,
			description, notEmptyValidator, emailValidator, parent)
		{
			_items = items;

			foreach (var item in _items)
			{
				item.Parent = this;
			}

			UsedDropDownItemIds = usedItemIds;
			_items.CollectionChanged += ItemsOnCollectionChanged;
		}

		#endregion Constructor


		#region Interfaces

		/// <summary>
		/// Items is copied only when it is not null, while UsedDropDownItemIds and Parent are
		/// shared with the original. IsAutomaticlyRenamed is set after construction because the
		/// base constructor resets it to false.
		/// </summary>
		public override object Clone()
		{
			return new HtmlDropdownViewModel(Id, Caption, DefaultValue, Description, NotEmptyValidator,
				EmailValidator,  (NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItemViewModel>)Items?.Clone(),
				UsedDropDownItemIds, Parent) { IsAutomaticlyRenamed = IsAutomaticlyRenamed };
		}

		public override void RemoveChild(IParentService child)
		{
			HtmlDropdownItemViewModel dropdownitem = (HtmlDropdownItemViewModel)child;

			if (dropdownitem == null)
			{
				return;
			}

			dropdownitem.ResetErrorStateOfAllChilds();
			dropdownitem.RemoveAllChildsUsedIds();
			// The option's own id is removed here, while its nested field ids were removed from
			// UsedIds on the line above.
			UsedDropDownItemIds.Remove(dropdownitem.Id);
			Items.Remove(dropdownitem);
		}

		public override void RemoveAllChildsUsedIds()
		{
			foreach (var item in Items)
			{
				item.RemoveAllChildsUsedIds();
			}
		}

		/// <summary>
		/// Parent is assigned before RestoreErrorStateOfAllChilds so that the restored error
		/// reports reach this dropdown and its ancestors. Insert also triggers Items validation
		/// through ItemsOnCollectionChanged.
		/// </summary>
		public void InsertChild(int index, HtmlDropdownItemViewModel dropDownItem)
		{
			UsedDropDownItemIds.Add(dropDownItem.Id);
			dropDownItem.Parent = this;
			Items.Insert(index, dropDownItem);
			dropDownItem.RestoreErrorStateOfAllChilds();
		}

		/// <summary>
		/// The Id and Caption checks run first and short-circuit. Example: with Items empty, the
		/// method returns an error, sets HasValidationError and reports true upward. Once an item
		/// is added, the flag causes a single false report, and later validations that find items
		/// send nothing. HasValidationError ensures a clear is sent only after an error has been
		/// reported.
		/// </summary>
		protected override ErrorInfo GetErrorMessage(string propName)
		{
			ErrorInfo errorInfo = GetBaseClassErrorMessage(propName);
			if (errorInfo != null)
			{
				return errorInfo;
			}

			if (propName == nameof(Items))
			{
				if (Items == null || !Items.Any())
				{
					errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageDropdownInvalidNumberItems" };
					HasValidationError = true;
					Parent.SetErrorState(this, true);
				}
				else if (HasValidationError)
				{
					HasValidationError = false;
					Parent.SetErrorState(this, false);
				}
			}

			return errorInfo;
		}

		/// <summary>
		/// Stops at the first option that reports a conflict and flags this dropdown. The flag is
		/// only ever raised here; ResetErrorStatus is what clears it.
		/// </summary>
		public void GetUseDistributionProfiles(HashSet<DistributionProfileViewModel> profiles)
		{
			foreach (var dropdownItem in Items)
			{
				dropdownItem.GetUseDistributionProfiles(profiles);

				if (dropdownItem.IsDistributionProfileConflictOccurred)
				{
					IsDistributionProfileConflictOccurred = true;
					return;
				}
			}
		}

		public void ResetErrorStatus()
		{
			IsDistributionProfileConflictOccurred = false;

			foreach (var dropdownItem in Items)
			{
				dropdownItem.ResetErrorStatus();
			}
		}

		#endregion Interfaces


		#region Event

		public void ValidateItems()
		{
			Validate(nameof(Items));
		}

		/// <summary>
		/// Re-validates the empty-list rule on every add or remove, then raises Items so bindings
		/// refresh.
		/// </summary>
		private void ItemsOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs notifyCollectionChangedEventArgs)
		{
			Validate("Items");
			OnPropertyChanged(nameof(Items));
		}

		#endregion Event
	}
}
