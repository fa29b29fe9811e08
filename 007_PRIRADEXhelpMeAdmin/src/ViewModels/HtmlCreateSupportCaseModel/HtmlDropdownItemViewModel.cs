/*
 * One option of a dropdown. It carries an optional distribution profile and its own list of nested
 * fields, and it propagates child errors the same way the field base class does. Removing a nested
 * field first withdraws that field's error reports from the ancestors, then removes its id and
 * every descendant id from the shared HtmlSupportCaseViewModel.UsedIds registry.
 * Distribution-profile checks gather profiles into a set the caller passes down and flag a
 * conflict through Validations. Any change to the Fields collection is re-raised as a Fields
 * property change.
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
	public class HtmlDropdownItemViewModel : BaseNotifyAndValidation, ICloneable, IParentService, IAdornerControl, IDistributionProfileCheckable, ITreeViewSelectable
    {
	    #region Properties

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
		    set { NotifyIf(_caption != value, () =>
		    {
			    _caption = value;
				Validate("Caption");
		    }, nameof(Caption)); }
	    }

        private DistributionProfileViewModel _distributionProfile;

        public DistributionProfileViewModel DistributionProfile
        {
            get { return _distributionProfile; }
            set
            {
                NotifyIf(_distributionProfile != value, () => { _distributionProfile = value; }, nameof(DistributionProfile));
            }
        }

        private string _description;

        public string Description
        {
            get { return _description; }
            set { NotifyIf(_description != value, () => { _description = value;  }, nameof(Description)); }
        }

        private string _information;

        public string Information
        {
            get { return _information; }
            set { NotifyIf(_information != value, () => { _information = value; }, nameof(Information)); }
        }

		private bool _isAutomaticlyRenamed;

		public bool IsAutomaticlyRenamed
		{
			get { return _isAutomaticlyRenamed; }
			set { NotifyIf(_isAutomaticlyRenamed != value, () =>
			{
				_isAutomaticlyRenamed = value;
				Validate("IsAutomaticlyRenamed");
			}, nameof(IsAutomaticlyRenamed)); }
		}

		private NotifySpecificPropertyChangedObservableCollection<BaseHtmlItemViewModel> _fields;

        public NotifySpecificPropertyChangedObservableCollection<BaseHtmlItemViewModel> Fields
        {
            get { return _fields; }
            // The handler is removed from the old collection before the new one is subscribed.
            // Without this, changes in a replaced list would still raise Fields notifications.
            set { NotifyIf(_fields != value, () =>
			{
				if (_fields != null)
				{
					_fields.CollectionChanged -= FieldsOnCollectionChanged;
				}

				_fields = value;

				_fields.CollectionChanged += FieldsOnCollectionChanged;
			}, nameof(Fields)); }
        }

		private bool _isExpandedInTreeView;

		public bool IsExpandedInTreeView
		{
			get { return _isExpandedInTreeView; }
			set { NotifyIf(_isExpandedInTreeView != value, () => { _isExpandedInTreeView = value; }, nameof(IsExpandedInTreeView)); }
        }

		private bool _isSelectedInTreeView;

		public bool IsSelectedInTreeView
		{
			get { return _isSelectedInTreeView; }
			set { NotifyIf(_isSelectedInTreeView != value, () => { _isSelectedInTreeView = value; }, nameof(IsSelectedInTreeView)); }
		}

		private bool _isTopAdornerVisible;

		public bool IsTopAdornerVisible
		{
			get { return _isTopAdornerVisible; }
			set { NotifyIf(_isTopAdornerVisible != value, () => { _isTopAdornerVisible = value; }, nameof(IsTopAdornerVisible)); }
        }

		private bool _isBottomAdornerVisible;

		public bool IsBottomAdornerVisible
		{
			get { return _isBottomAdornerVisible; }
			set { NotifyIf(_isBottomAdornerVisible != value, () => { _isBottomAdornerVisible = value; }, nameof(IsBottomAdornerVisible)); }
		}

		public IParentService Parent { get; set; }

		public bool IsDistributionProfileConflictOccurred { get; set; }

		private readonly NotifySpecificPropertyChangedObservableCollection<HtmlDropdownViewModel> _childDropDownsWithError =
			new NotifySpecificPropertyChangedObservableCollection<HtmlDropdownViewModel>();

		public bool HasChildError { get { return _childDropDownsWithError != null && _childDropDownsWithError.Any(); } }

		#endregion Properties


		#region Constructor

		public HtmlDropdownItemViewModel(string id, string caption, string description, string information,
			NotifySpecificPropertyChangedObservableCollection<BaseHtmlItemViewModel> fields,
			DistributionProfileViewModel distributionProfile, bool isAutomaticlyRenamed)
        {
            _id = id;
            _caption = caption;
            _description = description;
            _information = information;
            // Assigned through the property so that the collection-changed handler gets attached;
            // _fields is still null here, so nothing is unsubscribed.
            Fields = fields;
            _isAutomaticlyRenamed = isAutomaticlyRenamed;
            _distributionProfile = distributionProfile;
			Fields.CollectionChanged += FieldsOnCollectionChanged;
        }

        #endregion Constructor


        #region Interfaces

        /// <summary>
        /// Fields is copied through its own Clone, but DistributionProfile is shared by reference.
        /// Parent is not carried over, so the copy has no parent until one is assigned, for example
        /// by HtmlDropdownViewModel.InsertChild.
        /// </summary>
        public object Clone()
        {
            return new HtmlDropdownItemViewModel(Id, Caption, Description, Information,
				(NotifySpecificPropertyChangedObservableCollection<BaseHtmlItemViewModel>)Fields.Clone(), DistributionProfile, IsAutomaticlyRenamed);
        }

		/// <summary>
		/// Requires Id and Caption, the same checks as
		/// BaseHtmlItemViewModel.GetBaseClassErrorMessage, because this class does not derive from
		/// that base.
		/// </summary>
		protected override ErrorInfo GetErrorMessage(string propName)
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
        /// Order matters here: the child's error reports and the ids of its descendants are
        /// withdrawn while it is still attached, and only then is it removed from Fields. UsedIds
        /// maps an id to the items using it. Example: if two fields share the id "name", removing
        /// one leaves a one-entry list under that key, and removing the second deletes the key
        /// entirely.
        /// </summary>
        public void RemoveChild(IParentService child)
        {
            BaseHtmlItemViewModel htmlItem = (BaseHtmlItemViewModel)child; 
			child.ResetErrorStateOfAllChilds();
			child.RemoveAllChildsUsedIds();
			var ids = HtmlSupportCaseViewModel.UsedIds[htmlItem.Id];
	        ids.Remove(htmlItem);

			if (!ids.Any())
			{
				HtmlSupportCaseViewModel.UsedIds.Remove(htmlItem.Id);
			}

			Fields.Remove(htmlItem);
		}	

		public void ResetErrorStateOfAllChilds()
		{
			foreach (var htmlDropdownViewModel in _childDropDownsWithError)
			{
				Parent.SetErrorState(htmlDropdownViewModel, false);
			}
		}

		/// <summary>
		/// Unregisters the id of every nested field, depth first, using the same emptied-key rule
		/// as RemoveChild. This item's own id is not touched here; the parent dropdown tracks it in
		/// UsedDropDownItemIds.
		/// </summary>
		public void RemoveAllChildsUsedIds()
		{
			foreach (var baseHtmlItemViewModel in Fields)
			{
				baseHtmlItemViewModel.RemoveAllChildsUsedIds();
				var ids = HtmlSupportCaseViewModel.UsedIds[baseHtmlItemViewModel.Id];

				ids.Remove(baseHtmlItemViewModel);

				if (!ids.Any())
				{
					HtmlSupportCaseViewModel.UsedIds.Remove(baseHtmlItemViewModel.Id);
				}
			}
		}


		/// <summary>
		/// Counterpart of ResetErrorStateOfAllChilds: it re-sends each recorded error to the
		/// current Parent chain. HtmlDropdownViewModel.InsertChild calls it after assigning Parent,
		/// so a reinserted option restores its errors to its new ancestors.
		/// </summary>
		public void RestoreErrorStateOfAllChilds()
		{
			foreach (var htmlDropdownViewModel in _childDropDownsWithError)
			{
				Parent.SetErrorState(htmlDropdownViewModel, true);
			}
		}

		/// <summary>
		/// Works the same way as BaseHtmlItemViewModel.SetErrorState: it records the dropdown
		/// without duplicates, refreshes HasChildError and forwards the call up the chain.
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
	    /// Expects the parent to be a HtmlDropdownViewModel, sets it expanded and continues the
	    /// walk upward from there.
	    /// </summary>
	    public void ExpandParent()
	    {
		    HtmlDropdownViewModel parentDropdown = Parent as HtmlDropdownViewModel;
		    parentDropdown.IsExpandedInTreeView = true;
		    parentDropdown.ExpandParent();
	    }

	    public List<IParentService> GetPath(List<IParentService> path)
	    {
		    path.Add(this);
		    return Parent.GetPath(path);
	    }

	    /// <summary>
	    /// The caller passes the same set to every sibling option, so profiles accumulate across
	    /// the options already visited before Validations compares the set with Fields. The
	    /// conflict flag is overwritten on each call.
	    /// </summary>
	    public void GetUseDistributionProfiles(HashSet<DistributionProfileViewModel> profiles)
	    {
		    if (DistributionProfile != null)
		    {
			    profiles.Add(DistributionProfile);
		    }

		    IsDistributionProfileConflictOccurred = Validations.IsDistributionProfileConflictOccurred(profiles, Fields);
	    }

	    /// <summary>
	    /// Clears the conflict flag on this option and, recursively, on nested dropdowns; no other
	    /// field type in Fields is visited.
	    /// </summary>
	    public void ResetErrorStatus()
	    {
		    IsDistributionProfileConflictOccurred = false;

			foreach (var field in Fields)
		    {
				if (field is HtmlDropdownViewModel dropdownViewModel)
				{
					dropdownViewModel.ResetErrorStatus();
				}
			}
	    }

		#endregion Interfaces


		#region Event

		/// <summary>
		/// Raises a Fields property change whenever items are added to or removed from the
		/// collection, so bindings on the property refresh even though the collection instance
		/// stays the same.
		/// </summary>
		private void FieldsOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs notifyCollectionChangedEventArgs)
		{
			OnPropertyChanged(nameof(Fields));
		}

		#endregion Event
	}
}
