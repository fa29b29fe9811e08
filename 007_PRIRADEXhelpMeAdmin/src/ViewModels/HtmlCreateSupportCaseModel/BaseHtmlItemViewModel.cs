/*
 * Abstract base for the field items of a support-case HTML tree. It holds the shared field
 * settings and raises change notifications through NotifyIf, and it re-validates Id, Caption and
 * IsAutomaticlyRenamed when they change. Error state from dropdowns nested below travels upward:
 * SetErrorState records the reporting dropdown locally, refreshes HasChildError and forwards the
 * same call to Parent, so each ancestor records it too. GetPath and ExpandParent also walk the
 * Parent chain. Subclasses supply Type, Clone, RemoveChild and RemoveAllChildsUsedIds, and they
 * reuse GetBaseClassErrorMessage in their own validation.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using PRIRADEX.helpMe.Admin.Interfaces;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels.HtmlCreateSupportCaseModel
{
	public abstract class BaseHtmlItemViewModel : BaseNotifyAndValidation, ICloneable, IParentService, IAdornerControl, ITreeViewSelectable
	{
		#region Properties

		public abstract HtmlElementType Type { get; }

		private string _id;

		public string Id
		{
			get { return _id; }
			set
			{
				NotifyIf(_id != value, () =>
				{
					_id = value;
					Validate("Id");
				}, nameof(Id));
			}
		}

		private string _caption;

		public string Caption
		{
			get { return _caption; }
			set
			{
				NotifyIf(_caption != value, () =>
				{
					_caption = value;
					Validate("Caption");
				}, nameof(Caption));
			}
		}

		private string _defaultValue;

		public string DefaultValue
		{
			get { return _defaultValue; }
			set { NotifyIf(_defaultValue != value, () => { _defaultValue = value; }, nameof(DefaultValue)); }
		}

		private string _description;

		public string Description
		{
			get { return _description; }
			set { NotifyIf(_description != value, () => { _description = value; }, nameof(Description)); }
		}

		private bool _notEmptyValidator;

		public bool NotEmptyValidator
		{
			get { return _notEmptyValidator; }
			set { NotifyIf(_notEmptyValidator != value, () => { _notEmptyValidator = value; }, nameof(NotEmptyValidator)); }
		}

		private bool _emailValidator;

		public bool EmailValidator
		{
			get { return _emailValidator; }
			set { NotifyIf(_emailValidator != value, () => { _emailValidator = value; }, nameof(EmailValidator)); }
		}

		private bool _isAutomaticlyRenamed;

		public bool IsAutomaticlyRenamed
		{
			get { return _isAutomaticlyRenamed; }
			set
			{
				NotifyIf(_isAutomaticlyRenamed != value, () =>
				{
					_isAutomaticlyRenamed = value;
					Validate("IsAutomaticlyRenamed");
				}, nameof(IsAutomaticlyRenamed));
			}
		}

		private bool _isExpandedInTreeView;

		public bool IsExpandedInTreeView
		{
			get { return _isExpandedInTreeView; }
			set
			{
				NotifyIf(_isExpandedInTreeView != value, () => { _isExpandedInTreeView = value; }, nameof(IsExpandedInTreeView));
			}
		}

		private bool _isSelectedInTreeView;

		public bool IsSelectedInTreeView
		{
			get { return _isSelectedInTreeView; }
			set { NotifyIf(_isSelectedInTreeView != value, () => { _isSelectedInTreeView = value; }, nameof(IsSelectedInTreeView)); }
		}

		private bool _topAdorner;

		public bool IsTopAdornerVisible
		{
			get { return _topAdorner; }
			set { NotifyIf(_topAdorner != value, () => { _topAdorner = value; }, nameof(IsTopAdornerVisible)); }
		}

		private bool _bottomAdorner;

		public bool IsBottomAdornerVisible
		{
			get { return _bottomAdorner; }
			set { NotifyIf(_bottomAdorner != value, () => { _bottomAdorner = value; }, nameof(IsBottomAdornerVisible)); }
		}

		/// <summary>
		/// Dropdowns somewhere below this item that currently report an error. SetErrorState keeps
		/// the set free of duplicates, so HasChildError is true exactly while at least one entry
		/// remains.
		/// </summary>
		private readonly NotifySpecificPropertyChangedObservableCollection<HtmlDropdownViewModel> _childDropDownsWithError =
						new NotifySpecificPropertyChangedObservableCollection<HtmlDropdownViewModel>();

		public bool HasChildError { get { return _childDropDownsWithError != null && _childDropDownsWithError.Any(); } }
		public IParentService Parent { get; set; }

		#endregion Properties


		#region Constructor

		/// <summary>
		/// Backing fields are assigned directly instead of through the setters, so construction
		/// raises no notifications and runs no validation. IsAutomaticlyRenamed always starts
		/// false, so a caller that copies an item has to set it afterwards.
		/// </summary>
		protected BaseHtmlItemViewModel(string id, string caption, string defaultValue, string description, bool notEmptyValidator, bool emailValidator, IParentService parent)
		{
			_id = id;
			_caption = caption;
			_defaultValue = defaultValue;
			_description = description;
			_notEmptyValidator = notEmptyValidator;
			_emailValidator = emailValidator;
			_isAutomaticlyRenamed = false;
			Parent = parent;
		}

		#endregion Constructor


		#region Interfaces

		public abstract object Clone();
		public abstract void RemoveChild(IParentService child);
		public abstract void RemoveAllChildsUsedIds();

		/// <summary>
		/// Mandatory checks for Id and Caption that subclasses call from their GetErrorMessage
		/// override. Any other property name yields null, which means the base class has no error
		/// to report for it.
		/// </summary>
		public ErrorInfo GetBaseClassErrorMessage(string propName)
		{
			ErrorInfo errorInfo = null;

			switch (propName)
			{
				case nameof(Id):
					errorInfo = Validations.CheckForMandatory(Id);
					break;

				case nameof(Caption):
					errorInfo = Validations.CheckForMandatory(Caption);
					break;
			}

			return errorInfo;
		}

		/// <summary>
		/// Withdraws, from the parent and every ancestor above it, each error this item has
		/// recorded for its descendants. The local set is left untouched, so the same reports can
		/// be sent again if the subtree is reattached.
		/// </summary>
		public void ResetErrorStateOfAllChilds()
		{
			foreach (var htmlDropdownViewModel in _childDropDownsWithError)
			{
				Parent.SetErrorState(htmlDropdownViewModel, false);
			}
		}

		/// <summary>
		/// Example: a dropdown with no items calls its parent's SetErrorState(dropdown, true). The
		/// parent adds the dropdown, notifies HasChildError and forwards the call, so every
		/// ancestor ends up holding the same entry. Repeated true reports add nothing because of
		/// the Contains check.
		/// </summary>
		public void SetErrorState(HtmlDropdownViewModel sender, bool hasError)
		{
			if (hasError)
			{
				if (!_childDropDownsWithError.Contains(sender))
				{
					_childDropDownsWithError.Add(sender);
				}
			}
			else
			{
				_childDropDownsWithError.Remove(sender);
			}

			OnPropertyChanged("HasChildError");
			Parent.SetErrorState(sender, hasError);
		}

		/// <summary>
		/// Makes this item visible in the tree view by expanding each ancestor in turn. The walk
		/// continues while the parent is a dropdown or a dropdown item and stops at the first
		/// parent of any other type.
		/// </summary>
		public void ExpandParent()
		{
			if (Parent is HtmlDropdownViewModel parentDropdown)
			{
				parentDropdown.IsExpandedInTreeView = true;
				parentDropdown.ExpandParent();
			}
			else if (Parent is HtmlDropdownItemViewModel parentDropdownitem)
			{
				parentDropdownitem.IsExpandedInTreeView = true;
				parentDropdownitem.ExpandParent();
			}
		}

		/// <summary>
		/// Appends this item, then hands the same list to Parent. The list therefore fills from
		/// this item upward toward the root.
		/// </summary>
		public List<IParentService> GetPath(List<IParentService> path)
		{
			path.Add(this);
			return Parent.GetPath(path);
		}

		#endregion Interfaces
	}
}
