/*
 * Offers the skin templates that the current editor's selected elements can be copied to, and
 * performs the copy. The constructor takes the page's templates that have Default content and the
 * same TemplateType as the edited template. It splits them by whether the design type name starts
 * with ApplicationSpecific and expands each into a TransferRemarkViewModel with one entry per
 * content type. TransferSettings visits every checked entry and matches each selected element to
 * target elements by Name. It records one change item per differing aspect and passes all items to
 * the target's undo/redo object in one call. Two flags widen what is copied.
 */
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.TransferSettingsViewModels
{
    public class TransferSettingsViewModel : PropertyChangedBase
    {
        private readonly SkinEditorViewModel _skinEditorViewModel;
        private readonly SkinEditorPageViewModel _skinEditorPageViewModel;

        /// <summary>
        /// Both collections are built once in the constructor and are never replaced.
        /// GetSelectedSkinTemplates reads the checked entries from them.
        /// </summary>
        public ObservableCollection<TransferRemarkViewModel> GeneralTransferViewModels { get; }
        public ObservableCollection<TransferRemarkViewModel> ApplicationSpecificTransferViewModels { get; }

        private bool _addSkinElementsIfNotExisting;

        /// <summary>
        /// When true, selected elements that have no element of the same name in a target are
        /// queued for adding to it. When false, such elements are skipped for that target.
        /// </summary>
        public bool AddSkinElementsIfNotExisting
        {
            get { return _addSkinElementsIfNotExisting; }
            set
            {
                FirePropertyChangedIfChanged(value != _addSkinElementsIfNotExisting, () => _addSkinElementsIfNotExisting = value);
            }
        }

        private bool _transferAllProperties;

        /// <summary>
        /// When true, image, label and textbox elements also transfer image, style and text. When
        /// false, only size, position and stretch flags are compared.
        /// </summary>
        public bool TransferAllProperties
        {
            get { return _transferAllProperties; }
            set
            {
                FirePropertyChangedIfChanged(value != _transferAllProperties, () => _transferAllProperties = value);
            }
        }

        public TransferSettingsViewModel(SkinEditorViewModel skinEditorViewModel)
        {
            _skinEditorViewModel = skinEditorViewModel;
            _skinEditorPageViewModel = skinEditorViewModel.SkinEditorPageViewModel;

            // The split uses the enum name as text. ApplicationSpecific,
            // ApplicationSpecificWarning and ApplicationSpecificResolve go to the second list, and
            // all other design types go to the first. Keeping only Default-content keys lists each
            // design type once, and its other content types are added in
            // GenerateTransferSettingsViewModels. Ordering is by the enum value of DesignType.
            var availableGeneralSkinTemplates = _skinEditorPageViewModel.SkinTemplateViewModels.Where(keyValuePair =>
                    keyValuePair.Key.ContentType == RemarkContentType.Default
                    && (keyValuePair.Key.TemplateType == _skinEditorViewModel.SkinTemplate.TemplateType)
                    && !keyValuePair.Key.DesignType.ToString().StartsWith(nameof(RemarkDesignType.ApplicationSpecific)))
                .Select(b => b.Key).OrderBy(b => b.DesignType).ToList();
            var availableApplicationSpecificSkinTemplates = _skinEditorPageViewModel.SkinTemplateViewModels.Where(keyValuePair =>
                    keyValuePair.Key.ContentType == RemarkContentType.Default
                    && (keyValuePair.Key.TemplateType == _skinEditorViewModel.SkinTemplate.TemplateType)
                    && keyValuePair.Key.DesignType.ToString().StartsWith(nameof(RemarkDesignType.ApplicationSpecific)))
                .Select(b => b.Key).OrderBy(b => b.DesignType).ToList();

            GeneralTransferViewModels = GenerateTransferSettingsViewModels(availableGeneralSkinTemplates);
            ApplicationSpecificTransferViewModels = GenerateTransferSettingsViewModels(availableApplicationSpecificSkinTemplates);
        }

        /// <summary>
        /// Builds the key from the given design and content type and the edited template's
        /// TemplateType. The entry is disabled when the page marks that template Disabled or when
        /// it is the template being edited, so a template cannot be a target for itself.
        /// </summary>
        private TransferContentTypeViewModel CreateTransferContentTypeViewModel(RemarkDesignType designType, RemarkContentType contentType)
        {
            var skinTemplate = new SkinTemplate(designType, _skinEditorViewModel.SkinTemplate.TemplateType, contentType);
            bool isCurrentSkinTemplate = Equals(skinTemplate, _skinEditorViewModel.SkinTemplate);
            return new TransferContentTypeViewModel(skinTemplate)
            {
                Enabled = !_skinEditorPageViewModel.SkinTemplateViewModels[skinTemplate].Disabled && !isCurrentSkinTemplate,
                IsCurrentSkinTemplate = isCurrentSkinTemplate
            };
        }

        /// <summary>
        /// Each design type first gets a Default entry. General, GeneralWarning,
        /// ApplicationSpecific and ApplicationSpecificWarning add Information, Incident, Change and
        /// Alarm, for five entries. The two Resolve kinds add Cancellation, giving Default and
        /// Cancellation. Any other design type keeps only Default.
        /// </summary>
        private ObservableCollection<TransferRemarkViewModel> GenerateTransferSettingsViewModels(
            List<SkinTemplate> skinTemplates)
        {
            var remarkViewModels = new List<TransferRemarkViewModel>();

            foreach (var skinTemplate in skinTemplates)
            {
                var transferContentTypeViewModels = new ObservableCollection<TransferContentTypeViewModel>
                {
                    CreateTransferContentTypeViewModel(skinTemplate.DesignType, RemarkContentType.Default)
                };

                switch (skinTemplate.DesignType)
                {
                    case RemarkDesignType.General:
                    case RemarkDesignType.GeneralWarning:
                    case RemarkDesignType.ApplicationSpecific:
                    case RemarkDesignType.ApplicationSpecificWarning:
                        transferContentTypeViewModels.Add(CreateTransferContentTypeViewModel(skinTemplate.DesignType, RemarkContentType.Information));
                        transferContentTypeViewModels.Add(CreateTransferContentTypeViewModel(skinTemplate.DesignType, RemarkContentType.Incident));
                        transferContentTypeViewModels.Add(CreateTransferContentTypeViewModel(skinTemplate.DesignType, RemarkContentType.Change));
                        transferContentTypeViewModels.Add(CreateTransferContentTypeViewModel(skinTemplate.DesignType, RemarkContentType.Alarm));
                        break;
                    case RemarkDesignType.GeneralResolve:
                    case RemarkDesignType.ApplicationSpecificResolve:
                        transferContentTypeViewModels.Add(CreateTransferContentTypeViewModel(skinTemplate.DesignType, RemarkContentType.Cancellation));
                        break;
                }

                remarkViewModels.Add(new TransferRemarkViewModel(skinTemplate.DesignType, transferContentTypeViewModels));
            }

            return new ObservableCollection<TransferRemarkViewModel>(remarkViewModels);
        }

        /// <summary>
        /// Each target template gets fresh change lists, so no item from one target leaks into
        /// another's command.
        /// </summary>
        public void TransferSettings()
        {
            var selectedSkinTemplates = GetSelectedSkinTemplates();

            foreach (var selectedSkinTemplate in selectedSkinTemplates)
            {
                var movedItems = new List<MoveItem>();
                var resizeItems = new List<ResizeItem>();
                var stretchItems = new List<StretchItem>();
                var skinElementsToBeTransfered = new List<SkinElementViewModel>();
                var imageItems = new List<ImageItem>();
                var textItems = new List<TextItem>();
                var textBoxStyleItems = new List<TextBoxStyleItem>();
                var labelStyleItems = new List<LabelStyleItem>();


                // The source elements are the editor's current selection.
                foreach (var viewModelToTransfer in _skinEditorViewModel.SelectedItems)
                {
                    // Elements are matched by Name only. A source with no namesake in the target
                    // skips all comparisons through continue.
                    if (!_skinEditorPageViewModel.SkinTemplateViewModels[selectedSkinTemplate].Items.Any(viewModel =>
                        viewModel.Name.Equals(viewModelToTransfer.Name)))
                    {
                        // Contains keeps each source element at most once in the add list.
                        if (!skinElementsToBeTransfered.Contains(viewModelToTransfer) && AddSkinElementsIfNotExisting)
                            skinElementsToBeTransfered.Add(viewModelToTransfer);

                        continue;
                    }

                    // All target items are scanned, so every element sharing the source's name
                    // receives the changes.
                    foreach (var viewModel in _skinEditorPageViewModel.SkinTemplateViewModels[selectedSkinTemplate].Items)
                    {
                        if (!viewModelToTransfer.Name.Equals(viewModel.Name))
                            continue;

                        // The comparison uses the raw doubles, but ResizeItem stores values
                        // rounded with Math.Round, whose default sends midpoints to the even
                        // integer. For example, 20.5 becomes 20 and 21.5 becomes 22. Argument
                        // order is old height, old width, new height, new width.
                        if (viewModel.Height != viewModelToTransfer.Height || viewModel.Width != viewModelToTransfer.Width)
                            resizeItems.Add(new ResizeItem(viewModel, (int)Math.Round(viewModel.Height), (int)Math.Round(viewModel.Width),
                                (int)Math.Round(viewModelToTransfer.Height), (int)Math.Round(viewModelToTransfer.Width)));

                        // Unlike size, positions are stored unrounded.
                        if (viewModel.X != viewModelToTransfer.X || viewModel.Y != viewModelToTransfer.Y)
                            movedItems.Add(new MoveItem(viewModel, viewModel.X, viewModel.Y, viewModelToTransfer.X, viewModelToTransfer.Y));

                        // A difference in any one of the four flags records a single StretchItem
                        // holding all four old values and then all four new ones, in the order
                        // vertical move, vertical resize, horizontal move, horizontal resize.
                        if (viewModel.HorizontalMove != viewModelToTransfer.HorizontalMove
                            || viewModel.HorizontalResize != viewModelToTransfer.HorizontalResize
                            || viewModel.VerticalMove != viewModelToTransfer.VerticalMove
                            || viewModel.VerticalResize != viewModelToTransfer.VerticalResize)
                        {
                            stretchItems.Add(new StretchItem(viewModel, viewModel.VerticalMove, viewModel.VerticalResize,
                                viewModel.HorizontalMove, viewModel.HorizontalResize,
                                viewModelToTransfer.VerticalMove, viewModelToTransfer.VerticalResize,
                                viewModelToTransfer.HorizontalMove, viewModelToTransfer.HorizontalResize));
                        }

                        if (TransferAllProperties)
                        {
                            // Each case applies only when source and target are the same element
                            // kind. A label copied onto a textbox of the same name, for example,
                            // adds no property item here.
                            switch (viewModelToTransfer)
                            {
                                case SkinElementImageViewModel newImageViewModel when viewModel is SkinElementImageViewModel oldImageViewModel:
                                    if (newImageViewModel.Image != oldImageViewModel.Image)
                                    {
                                        imageItems.Add(new ImageItem(oldImageViewModel, oldImageViewModel.Image, newImageViewModel.Image));
                                    }
                                    break;
                                case SkinElementLabelViewModel newLabelViewModel when viewModel is SkinElementLabelViewModel oldLabelViewModel:
                                    if (newLabelViewModel.Style != oldLabelViewModel.Style)
                                    {
                                        labelStyleItems.Add(new LabelStyleItem(oldLabelViewModel, oldLabelViewModel.Style, newLabelViewModel.Style));
                                    }
                                    // A text item is recorded when either LocalizedString or
                                    // TextType differs, and it always stores both values, so the
                                    // pair is carried over together.
                                    if (newLabelViewModel.LocalizedString != oldLabelViewModel.LocalizedString
                                        || newLabelViewModel.TextType != oldLabelViewModel.TextType)
                                    {
                                        textItems.Add(new TextItem(oldLabelViewModel, oldLabelViewModel.LocalizedString,
                                            oldLabelViewModel.TextType, newLabelViewModel.LocalizedString, newLabelViewModel.TextType));
                                    }
                                    break;
                                case SkinElementTextboxViewModel newTextboxViewModel when viewModel is SkinElementTextboxViewModel oldTextboxViewModel:
                                    if (newTextboxViewModel.Style != oldTextboxViewModel.Style)
                                    {
                                        textBoxStyleItems.Add(new TextBoxStyleItem(oldTextboxViewModel, oldTextboxViewModel.Style, newTextboxViewModel.Style));
                                    }
                                    if (newTextboxViewModel.LocalizedString != oldTextboxViewModel.LocalizedString
                                        || newTextboxViewModel.TextType != oldTextboxViewModel.TextType)
                                    {
                                        textItems.Add(new TextItem(oldTextboxViewModel, oldTextboxViewModel.LocalizedString,
                                            oldTextboxViewModel.TextType, newTextboxViewModel.LocalizedString, newTextboxViewModel.TextType));
                                    }
                                    break;
                            }
                        }
                    }
                }

                // A command is added only when some list is non-empty. A target with nothing to
                // change gets no undo entry and is not marked as changed.
                if (skinElementsToBeTransfered.Any() || resizeItems.Any() || movedItems.Any() || stretchItems.Any() || imageItems.Any()
                    || textItems.Any() || textBoxStyleItems.Any() || labelStyleItems.Any())
                {
                    _skinEditorPageViewModel.SkinTemplateViewModels[selectedSkinTemplate].UndoRedoObject.AddTransferPropertiesCommand(
                        _skinEditorPageViewModel.SkinTemplateViewModels[selectedSkinTemplate],
                        movedItems, resizeItems, skinElementsToBeTransfered, stretchItems, imageItems, textItems,
                        textBoxStyleItems, labelStyleItems);

                    // Marks both the target template and the main window as having unsaved
                    // changes.
                    _skinEditorPageViewModel.SkinTemplateViewModels[selectedSkinTemplate].HasChanges = true;
                    _skinEditorPageViewModel.MainWindowViewModel.HasUnsavedData = true;
                }
            }
        }

        /// <summary>
        /// Flattens the entries of both groups and returns the templates whose IsChecked is true.
        /// Enabled is not consulted here.
        /// </summary>
        private IEnumerable<SkinTemplate> GetSelectedSkinTemplates()
        {
            var allTransferContentTypeViewModels = GeneralTransferViewModels.Concat(ApplicationSpecificTransferViewModels).ToList()
                .SelectMany(v => v.TransferContentTypeViewModels);

            return allTransferContentTypeViewModels.Where(viewModel => viewModel.IsChecked).Select(b => b.SkinTemplate).ToList();
        }
    }
}
