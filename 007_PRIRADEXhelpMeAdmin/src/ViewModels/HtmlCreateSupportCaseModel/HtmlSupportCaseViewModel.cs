/*
 * Holds the editable tree of form elements for a support case and converts it between the stored
 * model classes and view models. The constructor resets the static UsedIds registry and converts
 * the model items recursively through ConvertToViewModel, which registers or renames every element
 * id on the way; ConvertToModel walks the same tree back into models. Child dropdowns report
 * errors through SetErrorState, which feeds HasChildError and its validation message. RemoveChild
 * keeps UsedIds in step when an element is deleted. A second class wraps one instance in a
 * collection to serve as the root of the tree view.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Linq;
using System.Windows.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Interfaces;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.HtmlCreateSupportCaseModel;
using P = PRIRADEX.helpMe.Admin.Properties.Resources;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.Controls;

namespace PRIRADEX.helpMe.Admin.ViewModels.HtmlCreateSupportCaseModel
{
    /// <summary>
    /// Root node of the element tree: it has no parent, so the parent-service members that would
    /// walk upward or remove it either stop here or throw.
    /// </summary>
    public class HtmlSupportCaseViewModel : BaseSelectableAndValidatableViewModel, IParentService, IAdornerControl, IDistributionProfileCheckable, ITreeViewSelectable
    {
        private NotifySpecificPropertyChangedObservableCollection<BaseHtmlItemViewModel> _htmlItems;
        private bool _isExpandedInTreeView;
        private bool _isSelectedInTreeView;
        private bool _topAdorner;
        private bool _bottomAdorner;
        private bool _isDistributionProfileConflictOccurred;
        /// <summary>
        /// Set to true by ConvertToViewModel whenever an element id or a dropdown item id is
        /// changed during loading; nothing in this class resets it.
        /// </summary>
        public bool IsSomethingRenamed = false;
        /// <summary>
        /// Dropdowns that reported an error through SetErrorState, each held at most once; its
        /// contents drive HasChildError.
        /// </summary>
        private readonly NotifySpecificPropertyChangedObservableCollection<HtmlDropdownViewModel> _childDropDownsWithError = new NotifySpecificPropertyChangedObservableCollection<HtmlDropdownViewModel>();

        /// <summary>
        /// Array enthält HTML-Elemente, die genutzt werden sollen.
        /// </summary>
        public NotifySpecificPropertyChangedObservableCollection<BaseHtmlItemViewModel> HtmlItems
        {
            get => _htmlItems;
            // The handler moves from the old collection to the new one, so only the current
            // collection raises HtmlItems notifications.
            set => NotifyIf(_htmlItems != value, () =>
            {
                _htmlItems.CollectionChanged -= HtmlItemsOnCollectionChanged;
                _htmlItems = value;
                _htmlItems.CollectionChanged += HtmlItemsOnCollectionChanged;
            }, nameof(HtmlItems));
        }
        /// <summary>
        /// Maps each element id to the view models using it and is shared by all instances because
        /// it is static. ConvertToViewModel fills it, RemoveChild empties it, and a key is dropped
        /// once its list is empty. Dropdown item ids are not stored here but in a set per dropdown.
        /// </summary>
        public static Dictionary<string, List<BaseHtmlItemViewModel>> UsedIds { get; set; }

        public bool IsExpandedInTreeView
        {
            get => _isExpandedInTreeView;
            set => NotifyIf(_isExpandedInTreeView != value, () => _isExpandedInTreeView = value, nameof(IsExpandedInTreeView));
        }

        public bool IsSelectedInTreeView
        {
            get => _isSelectedInTreeView;
            set => NotifyIf(_isSelectedInTreeView != value, () => _isSelectedInTreeView = value, nameof(IsSelectedInTreeView));
        }
        
        public bool IsTopAdornerVisible
        {
            get => _topAdorner;
            set => NotifyIf(_topAdorner != value, () => _topAdorner = value, nameof(IsTopAdornerVisible));
        }
        public bool IsBottomAdornerVisible
        {
            get => _bottomAdorner;
            set => NotifyIf(_bottomAdorner != value, () => _bottomAdorner = value, nameof(IsBottomAdornerVisible));
        }

        public IParentService Parent { get; set; }

        public bool IsDistributionProfileConflictOccurred
        {
            get => _isDistributionProfileConflictOccurred;
            set => NotifyIf(_isDistributionProfileConflictOccurred != value, () => _isDistributionProfileConflictOccurred = value, nameof(IsDistributionProfileConflictOccurred));
        }

        /// <summary>
        /// True while at least one child dropdown has reported an error through SetErrorState and
        /// not yet cleared it.
        /// </summary>
        public bool HasChildError => _childDropDownsWithError != null && _childDropDownsWithError.Any();
        
        public HtmlSupportCaseViewModel(NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem> baseHtmlItems,
            DistributionProfilesViewModel distributionProfilesViewModel)
        {
            // Reset before converting so ids from a previously loaded case do not count as
            // collisions; this also discards whatever another instance had registered.
            UsedIds = new Dictionary<string, List<BaseHtmlItemViewModel>>();
            // ConvertToViewModel returns null after showing an error, so the fallback leaves an
            // empty but usable collection.
            _htmlItems = ConvertToViewModel(baseHtmlItems, distributionProfilesViewModel, this)
                         ?? new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItemViewModel>();
            // Subscribed directly instead of through the property setter, because the setter would
            // first unhook from the old field value, which is still null here.
            _htmlItems.CollectionChanged += HtmlItemsOnCollectionChanged;
            IsExpandedInTreeView = true;
            // Runs the distribution profile conflict check with no preselected profiles, so the
            // conflict flag reflects the loaded items from the start.
            GetUseDistributionProfiles(new HashSet<DistributionProfileViewModel>());
        }

        /// <summary>
        /// Findet alle <b>DropDownItems</b>, die mit eine übergeben Distribution Profil verknüpft sind.
        /// </summary>
        /// <param name="distributionProfile"></param>
        /// <returns></returns>
        public List<HtmlDropdownItemViewModel> GetAllDropDownItemsWithReferenceToProfil(DistributionProfileViewModel distributionProfile)
        {
            var dropDownItems = new List<HtmlDropdownItemViewModel>();
            GetAllDropDownItemsWithReferenceToProfil(distributionProfile, HtmlItems, dropDownItems);
            return dropDownItems;
        }

        /// <summary>
        /// Rekursive Methode, um auch alle DropDownItems innerhalb der DropDowns zu erfassen.
        /// </summary>
        /// <param name="baseHtmlItems"></param>
        /// <param name="dropDownItems"></param>
        private void GetAllDropDownItemsWithReferenceToProfil(DistributionProfileViewModel distributionProfile, NotifySpecificPropertyChangedObservableCollection<BaseHtmlItemViewModel> baseHtmlItems, List<HtmlDropdownItemViewModel> dropDownItems)
        {
            // Only dropdowns are searched. Each of their items is checked and then its Fields
            // collection is searched the same way, so a matching item nested under another item is
            // found too. Results come in depth-first order, a parent item before its nested items.
            baseHtmlItems
                .OfType<HtmlDropdownViewModel>()
                .SelectMany(dropDown => dropDown.Items)
                .ToList()
                .ForEach(dropDownItem =>
                {
                    if (dropDownItem.DistributionProfile == distributionProfile)
                        dropDownItems.Add(dropDownItem);
                    GetAllDropDownItemsWithReferenceToProfil(distributionProfile, dropDownItem.Fields, dropDownItems); // Rekursion, um auch DropDownItems von diesem DropDownItems zu erfassen
                });
        }

        /// <summary>
        /// Builds view models for one level of model items and recurses into the fields of each
        /// dropdown item, passing that item as parent. Element ids at every depth go into the same
        /// static UsedIds, so collisions are detected across the whole tree, whereas dropdown item
        /// ids are compared only within their own dropdown. Any exception, including an unknown
        /// element type, shows an error dialog and yields null.
        /// </summary>
        public NotifySpecificPropertyChangedObservableCollection<BaseHtmlItemViewModel> ConvertToViewModel(NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem> baseHtmlItems, DistributionProfilesViewModel distributionProfilesViewModel, IParentService parent)
        {
            try
            {
                var viewModelItems = new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItemViewModel>();

                foreach (var item in baseHtmlItems)
                {
                    BaseHtmlItemViewModel viewModelItem;
                    switch (item.Type)
                    {
                        case HtmlElementType.Dropdown:
                        {
                            var htmlItem = item as HtmlDropdown;
                            var dropDownItems = new NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItemViewModel>();
                            // Collects this dropdown's item ids so that duplicates among its items
                            // are renamed below; it is handed to the dropdown view model before it
                            // is filled.
                            var usedIdsOfChild = new HashSet<string>();
                            var id = htmlItem.Id;
                            viewModelItem = new HtmlDropdownViewModel(id, htmlItem.Caption, htmlItem.DefaultValue,
                                htmlItem.Description, htmlItem.Validators.Contains(Validator.NotEmpty),
                                htmlItem.Validators.Contains(Validator.Email), dropDownItems, usedIdsOfChild, parent);
                            var viewModelItemCasted = (HtmlDropdownViewModel) viewModelItem;

                            // An existing id is kept if Validations.IsHtmlIdAllowed accepts it
                            // next to the elements already using it. Otherwise the element gets a
                            // fresh id from IdHelper.GenerateUnusedId over all registered keys and
                            // is marked as renamed. Example: a second element with id "name" is
                            // either appended to UsedIds["name"], making a list of two, or
                            // registered under a new key with a one-element list.
                            var exists = UsedIds.ContainsKey(id);
                            if (exists)
                            {
                                if (Validations.IsHtmlIdAllowed(viewModelItem, UsedIds[id]))
                                    UsedIds[id].Add(viewModelItem);
                                else
                                {
                                    viewModelItem.Id = IdHelper.GenerateUnusedId(id, UsedIds.Keys);
                                    IsSomethingRenamed = true;
                                    UsedIds.Add(viewModelItem.Id, new List<BaseHtmlItemViewModel> {viewModelItem});
                                    viewModelItem.IsAutomaticlyRenamed = true;
                                }
                            }
                            else
                                UsedIds.Add(id, new List<BaseHtmlItemViewModel> { viewModelItem });

                            foreach(var htmlDropdownItem in htmlItem.Items)
                            {
                                var dropDownItemId = htmlDropdownItem.Id;
                                var idWasRenamed = false;
                                // Example: items with ids "x", "y", "x" in one dropdown. The first
                                // two are added as they are; the third gets an id generated
                                // against {"x","y"} and is created with idWasRenamed set.
                                if (!usedIdsOfChild.Contains(dropDownItemId))
                                    usedIdsOfChild.Add(dropDownItemId);
                                else
                                {
                                    dropDownItemId = IdHelper.GenerateUnusedId(dropDownItemId, usedIdsOfChild);
                                    IsSomethingRenamed = true;
                                    usedIdsOfChild.Add(dropDownItemId);
                                    idWasRenamed = true;
                                }
                                // The profile is looked up by its stored id. The fields start
                                // empty and are replaced on the next line, once the item exists to
                                // serve as their parent.
                                var dropDownItem = new HtmlDropdownItemViewModel(dropDownItemId, htmlDropdownItem.Caption, htmlDropdownItem.Description, htmlDropdownItem.Information, new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItemViewModel>(), distributionProfilesViewModel.GetDistributionProfileFromId(htmlDropdownItem.DistributionProfile), idWasRenamed)
                                {
                                    Parent = viewModelItemCasted
                                };
                                dropDownItem.Fields = ConvertToViewModel(htmlDropdownItem.Fields, distributionProfilesViewModel, dropDownItem);
                                // An item is expanded when any of its fields was renamed or is
                                // itself expanded, so a rename deep in the tree opens every level
                                // above it. Example: a textbox renamed inside an item of a
                                // dropdown expands that item here, and through the loop below it
                                // also expands the dropdown.
                                var hasChildren = false;
                                foreach (var field in dropDownItem.Fields)
                                {
                                    field.Parent = dropDownItem;
                                    if(field.IsAutomaticlyRenamed || field.IsExpandedInTreeView)
                                        hasChildren = true;
                                }

                                if (hasChildren)
                                    dropDownItem.IsExpandedInTreeView = true;
                                viewModelItemCasted.Items.Add(dropDownItem);
                            }

                            // Same rule one level up: the dropdown is expanded when any of its
                            // items was renamed or was expanded above.
                            var hasChildrenAndIsRenamed = false;
                            foreach (var dropDownItem in viewModelItemCasted.Items)
                            {
                                dropDownItem.Parent = viewModelItem;

                                if (dropDownItem.IsAutomaticlyRenamed || dropDownItem.IsExpandedInTreeView)
                                    hasChildrenAndIsRenamed = true;
                            }

                            if (hasChildrenAndIsRenamed)
                                viewModelItemCasted.IsExpandedInTreeView = true;
                            break;
                        }
                        case HtmlElementType.Textarea:
                        {
                            var htmlItem = item as HtmlTextarea;
                            var id = htmlItem.Id;
                            viewModelItem = new HtmlTextareaViewModel(id, htmlItem.Caption, htmlItem.DefaultValue, htmlItem.Description,
                                htmlItem.Validators.Contains(Validator.NotEmpty), htmlItem.Validators.Contains(Validator.Email), htmlItem.Rows, htmlItem.AutoGrow, parent);
                            
                            var exists = UsedIds.ContainsKey(id);
                            if (exists)
                            {
                                if (Validations.IsHtmlIdAllowed(viewModelItem, UsedIds[id]))
                                    UsedIds[id].Add(viewModelItem);
                                else
                                {
                                    viewModelItem.Id = IdHelper.GenerateUnusedId(id, UsedIds.Keys);
                                    IsSomethingRenamed = true;
                                    UsedIds.Add(viewModelItem.Id, new List<BaseHtmlItemViewModel> { viewModelItem });
                                    viewModelItem.IsAutomaticlyRenamed = true;
                                }
                            }
                            else
                                UsedIds.Add(id, new List<BaseHtmlItemViewModel> { viewModelItem });
                            break;
                        }
                        case HtmlElementType.Textbox:
                        {
                            var htmlItem = item as HtmlTextbox;
                            var id = htmlItem.Id;
                            viewModelItem = new HtmlTextboxViewModel(id, htmlItem.Caption, htmlItem.DefaultValue, htmlItem.Description,
                                htmlItem.Validators.Contains(Validator.NotEmpty), htmlItem.Validators.Contains(Validator.Email), parent);

                            var exists = UsedIds.ContainsKey(id);
                            if (exists)
                            {
                                if (Validations.IsHtmlIdAllowed(viewModelItem, UsedIds[id]))
                                    UsedIds[id].Add(viewModelItem);
                                else
                                {
                                    viewModelItem.Id = IdHelper.GenerateUnusedId(id, UsedIds.Keys);
                                    IsSomethingRenamed = true;
                                    UsedIds.Add(viewModelItem.Id, new List<BaseHtmlItemViewModel> { viewModelItem });
                                    viewModelItem.IsAutomaticlyRenamed = true;
                                }
                            }
                            else
                                UsedIds.Add(id, new List<BaseHtmlItemViewModel> { viewModelItem });
                            break;
                        }
                        default:
                            // Any other element type aborts the whole conversion through the catch
                            // block below.
                            throw new ArgumentException("3AB4");
                    }

                    viewModelItems.Add(viewModelItem);
                }

                return viewModelItems;
            }
            catch (Exception e)
            {
                // Every failure at this level ends in the dialog and a null result, so callers
                // must handle null, as the constructor does.
                ErrorDialog.ShowError(e, "0733", true);
                return null;
            }
        }

        public NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem> ConvertToModel()
        {
            return ConvertToModel(_htmlItems);
        }
        /// <summary>
        /// Reverse of ConvertToViewModel: it recurses through the fields of each dropdown item and
        /// rebuilds validator sets from the two flags, so only NotEmpty and Email are written back.
        /// A null input yields an empty collection; any exception shows an error dialog and yields
        /// null.
        /// </summary>
        private NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem> ConvertToModel(NotifySpecificPropertyChangedObservableCollection<BaseHtmlItemViewModel> viewModelItems)
        {
            try
            {
                var items = new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>();

                if (viewModelItems == null)
                    return items;

                foreach (var item in viewModelItems)
                {
                    BaseHtmlItem model;
                    switch (item.Type)
                    {
                        case HtmlElementType.Dropdown:
                        {
                            // Dropdowns are matched by pattern, so a mismatch between Type and the
                            // runtime class throws the ArgumentException. The other cases cast
                            // directly and throw InvalidCastException instead, which the same
                            // catch handles.
                            if (!(item is HtmlDropdownViewModel viewModelItem))
                                throw new ArgumentException("3126");

                            var dropDownItems = new NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem>();
                            foreach (var dropDownItem in viewModelItem.Items)
                            {
                                var fields = ConvertToModel(dropDownItem.Fields);
                                // The distribution profile is stored by its Id; an item without a
                                // profile is written with a null id.
                                dropDownItems.Add(new HtmlDropdownItem(dropDownItem.Id, dropDownItem.Caption, fields, dropDownItem.DistributionProfile?.Id, dropDownItem.Description, dropDownItem.Information));
                            }

                            var validators = new HashSet<Validator>();
                            if (viewModelItem.NotEmptyValidator)
                                validators.Add(Validator.NotEmpty);
                            if (viewModelItem.EmailValidator)
                                validators.Add(Validator.Email);
                            model = new HtmlDropdown(viewModelItem.Id, viewModelItem.Caption, viewModelItem.DefaultValue, viewModelItem.Description, validators, dropDownItems);
                            break;
                        }
                        case HtmlElementType.Textarea:
                        {
                            var viewModelItemTextArea = (HtmlTextareaViewModel) item;
                            var validators = new HashSet<Validator>();
                            if (viewModelItemTextArea.NotEmptyValidator)
                                validators.Add(Validator.NotEmpty);
                            if (viewModelItemTextArea.EmailValidator)
                                validators.Add(Validator.Email);
                            model = new HtmlTextarea(viewModelItemTextArea.Id, viewModelItemTextArea.Caption,
                                viewModelItemTextArea.DefaultValue, viewModelItemTextArea.Description, validators, viewModelItemTextArea.Rows, viewModelItemTextArea.AutoGrow);
                            break;
                        }
                        case HtmlElementType.Textbox:
                        {
                            var viewModelItemTextBox = (HtmlTextboxViewModel) item;
                            var validators = new HashSet<Validator>();
                            if (viewModelItemTextBox.NotEmptyValidator)
                                validators.Add(Validator.NotEmpty);
                            if (viewModelItemTextBox.EmailValidator)
                                validators.Add(Validator.Email);
                            model = new HtmlTextbox(viewModelItemTextBox.Id, viewModelItemTextBox.Caption,
                                viewModelItemTextBox.DefaultValue, viewModelItemTextBox.Description, validators);

                            break;
                        }
                        default:
                            throw new ArgumentException("9A5E");
                    }

                    items.Add(model);
                }

                return items;
            }
            catch (Exception e)
            {
                ErrorDialog.ShowError(e, "450D", true);
                return null;
            }
        }

        /// <summary>
        /// Raises a change notification for HtmlItems itself whenever items are added, removed or
        /// replaced, so bindings on the property also see changes to its contents.
        /// </summary>
        private void HtmlItemsOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs notifyCollectionChangedEventArgs)
        {
            OnPropertyChanged(nameof(HtmlItems));
        }

        /// <summary>
        /// Only HasChildError produces an error, and only while a child dropdown has one. The
        /// message and its parameter are resource names taken via nameof, not the texts themselves.
        /// </summary>
        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;
            if (propName == nameof(HasChildError) && HasChildError)
                errorInfo = new ErrorInfo
                {
                    ErrorMessage = nameof(P.ErrorMessageViewHasErrors),
                    Parameters = new List<string> { nameof(P.NavigationViewInputFields) }
                };
            return errorInfo;
        }

        /// <summary>
        /// Removes a top-level element. Its descendants' error states and ids are cleared first.
        /// Then its own entry is removed from the list for its id, and the key is dropped when no
        /// element uses that id any more, so the id counts as free again. The child's Id must be a
        /// key in UsedIds, otherwise the lookup throws. Removing it from HtmlItems then raises the
        /// HtmlItems notification.
        /// </summary>
        public void RemoveChild(IParentService child)
        {
            var castedChild = (BaseHtmlItemViewModel) child;
            castedChild.ResetErrorStateOfAllChilds();
            castedChild.RemoveAllChildsUsedIds();
            var listOfUsedIds = UsedIds[castedChild.Id];
            listOfUsedIds.Remove(castedChild);
            if (!listOfUsedIds.Any())
            {
                UsedIds.Remove(castedChild.Id);
            }

            HtmlItems.Remove(castedChild);
        }

        /// <summary>
        /// Called by child dropdowns to report their state, and reporting the same dropdown twice
        /// does not add it twice. Example: dropdowns A and B report errors, then A clears. The set
        /// still holds B, so HasChildError stays true until B clears too.
        /// </summary>
        public void SetErrorState(HtmlDropdownViewModel sender, bool hasError)
        {
            if (hasError)
            {
                if (!_childDropDownsWithError.Contains(sender))
                    _childDropDownsWithError.Add(sender);
            }
            else
                _childDropDownsWithError.Remove(sender);

            // HasChildError is computed, so its change has to be announced by hand before its
            // validation runs.
            OnPropertyChanged(nameof(HasChildError));
            Validate(nameof(HasChildError));
        }

        /// <inheritdoc />
        public void RemoveAllChildsUsedIds()
        {
            // As the root this element has no parent that could remove it, so any call is treated
            // as an error.
            throw new NotImplementedException("Darf nicht aufgerufen werden, da dieses Element nie gelöscht wird");
        }

        /// <inheritdoc />
        public void ExpandParent()
        {
            // do nothing
        }

        /// <inheritdoc />
        public List<IParentService> GetPath(List<IParentService> path)
        {
            // As the root it appends itself and returns the same list without asking a parent, so
            // a path built upward ends here.
            path.Add(this);
            return path;
        }

        /// <summary>
        /// Sets the conflict flag from Validations.IsDistributionProfileConflictOccurred over the
        /// top-level items and the profiles passed in; the constructor calls it with an empty set.
        /// </summary>
        public void GetUseDistributionProfiles(HashSet<DistributionProfileViewModel> profiles)
        {
            IsDistributionProfileConflictOccurred = Validations.IsDistributionProfileConflictOccurred(profiles, HtmlItems);
        }

        /// <summary>
        /// Clears the conflict flag and resets only top-level dropdowns. Textboxes and textareas
        /// are skipped, and any deeper resetting is left to each dropdown's own ResetErrorStatus.
        /// </summary>
        public void ResetErrorStatus()
        {
            IsDistributionProfileConflictOccurred = false;
            foreach (var item in HtmlItems)
            {
                if (item is HtmlDropdownViewModel htmlDropdown)
                    htmlDropdown.ResetErrorStatus();
            }
        }

        /// <inheritdoc />
        public void ResetErrorStateOfAllChilds()
        {
            // do nothing
        }
    }

    /// <summary>
    /// Ein Model, welches als Wurzel für einen "Seitenbaum" genutzt wird.
    /// </summary>
    public class HtmlSupportCaseWithRootNodeViewModel : BaseNotifyProperty
    {

        /// <summary>
        /// Kept as a collection so that it can serve as the item list of a tree view holding the
        /// single root.
        /// </summary>
        private ObservableCollection<HtmlSupportCaseViewModel> _rootNode;

        public ObservableCollection<HtmlSupportCaseViewModel> RootNode
        {
            get => _rootNode;
            set => NotifyIf(_rootNode != value, () => _rootNode = value, nameof(RootNode));
        }
        public HtmlSupportCaseWithRootNodeViewModel(ObservableCollection<HtmlSupportCaseViewModel> rootNode)
        {
            // Assigned directly, so construction raises no change notification.
            _rootNode = rootNode;
        }
    }
}
