/*
 * Code-behind for a WPF skin editor. It links gestures on the designer canvas (drag, resize, arrow
 * keys, context menu adds) and edits in a property panel to the SkinEditorViewModel and its
 * undo/redo object. When an item is selected, AddUndoRedoObjects takes a snapshot of the old
 * geometry, stretch, text, style and image values of the selected items. After a change, an
 * Add*Command method reads the element's current values into that snapshot and pushes a command
 * only if something differs. It then marks the skin unsaved and takes a fresh snapshot, so the
 * next change starts from this one. The property panel view model is rebuilt whenever the
 * selection changes, and the panel's PropertyChanged handlers write edits back to the selected
 * elements.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.DesignerClasses;
using PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.PropertyViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;
using PRIRADEX.aws.SkinDesigner.Windows;

namespace PRIRADEX.aws.SkinDesigner.UserControls.SkinEditorUserControl;

/// <summary>
///     Interaction logic for SkinEditor.xaml
/// </summary>
public partial class SkinEditor
{
    /// <summary>
    /// Registered with PropertyChangedCallback, so assigning a non-null view model subscribes this
    /// control to that view model's events and items and builds the first property panel.
    /// </summary>
    public static readonly DependencyProperty ViewModelProperty
        = DependencyProperty.Register(nameof(ViewModel), typeof(SkinEditorViewModel), typeof(SkinEditor),
            new PropertyMetadata(null, PropertyChangedCallback));

    public SkinEditorViewModel ViewModel
    {
        get => (SkinEditorViewModel)GetValue(ViewModelProperty);
        set => SetValue(ViewModelProperty, value);
    }

    /// <summary>
    /// Per-item snapshots of the current selection, filled by AddUndoRedoObjects with the old
    /// values and zero new values. The Add*Command methods later fill in the new values from the
    /// live elements and compare them with the old ones.
    /// </summary>
    private readonly List<MoveItem> _itemsToMove = new();
    private readonly List<ResizeItem> _itemsToResize = new();
    private readonly List<StretchItem> _itemsToStretch = new();

    /// <summary>
    /// Single-selection snapshots. AddUndoRedoObjects replaces these only when exactly one item is
    /// selected; otherwise they keep whatever the last matching single selection set.
    /// </summary>
    private ImageItem? _imageToChange;
    private TextItem? _textItem;
    private LabelStyleItem? _labelStyleItem;
    private TextBoxStyleItem? _textBoxStyleItem;

    public SkinEditor()
    {
        InitializeComponent();

        // Gives the canvas keyboard focus once loaded, so arrow keys reach canDesigner_KeyDown
        // without a click first.
        Loaded += (sender, args) => canDesigner.Focus();
    }

    /// <summary>
    /// Rebuilds every snapshot from the current selection. X, Y, Height and Width are rounded to
    /// int, so an element at X = 10.6 is stored as old X 11. It must run before an edit for undo to
    /// record the pre-edit state, and the Add*Command methods call it again after pushing so
    /// consecutive edits chain correctly.
    /// </summary>
    private void AddUndoRedoObjects()
    {
        _itemsToMove.Clear();
        _itemsToResize.Clear();
        _itemsToStretch.Clear();

        foreach (var selectedItem in ViewModel.SelectedItems)
        {
            _itemsToMove.Add(new MoveItem(selectedItem, (int)Math.Round(selectedItem.X), (int)Math.Round(selectedItem.Y), 0, 0));
            _itemsToResize.Add(new ResizeItem(selectedItem, (int)Math.Round(selectedItem.Height), (int)Math.Round(selectedItem.Width), 0, 0));
            _itemsToStretch.Add(new StretchItem(selectedItem, selectedItem.VerticalMove, selectedItem.VerticalResize, selectedItem.HorizontalMove, selectedItem.HorizontalResize, 0, 0, 0, 0));
        }

        // Text, style and image snapshots are taken only for a single selection; with none or
        // several, the previous values of those fields are left as they were.
        if (!ViewModel.SelectedItems.Any()) return;
        if (ViewModel.SelectedItems.Count != 1) return;

        switch (ViewModel.SelectedItems.First())
        {
            // The text box style snapshot is cleared here so that AddTextStyleChangedCommand
            // records only the label style for a label.
            case SkinElementLabelViewModel skinElementLabelViewModel:
                _textItem = new TextItem(skinElementLabelViewModel, skinElementLabelViewModel.LocalizedString, skinElementLabelViewModel.TextType, null, TextValue.TextValueType.Static);
                _labelStyleItem = new LabelStyleItem(skinElementLabelViewModel, skinElementLabelViewModel.Style, null);
                _textBoxStyleItem = null;
                break;
            case SkinElementTextboxViewModel skinElementTextboxViewModel:
                _textItem = new TextItem(skinElementTextboxViewModel, skinElementTextboxViewModel.LocalizedString, skinElementTextboxViewModel.TextType, null, TextValue.TextValueType.Static);
                _textBoxStyleItem = new TextBoxStyleItem(skinElementTextboxViewModel, skinElementTextboxViewModel.Style, null);
                _labelStyleItem = null;
                break;
            // An image selection leaves _textItem and both style snapshots untouched.
            case SkinElementImageViewModel skinElementImageViewModel:
                _imageToChange = new ImageItem(skinElementImageViewModel, skinElementImageViewModel.Image, null);
                break;
        }
    }

    /// <summary>
    /// Sizes the surrounding border to the window size plus 4 in each dimension, adding the header
    /// height when the header is shown. Example: an 800×600 window with a 30-high header gives 804
    /// wide and 634 high.
    /// </summary>
    private void ScaleBorder()
    {
        if (ViewModel.ShowHeader)
        {
            Border.Height = ViewModel.WindowSize.Height + ViewModel.SkinRemarkDesign.FullscreenTemplate.WindowStyle.HeaderStyle.Height + 4;
            Border.Width = ViewModel.WindowSize.Width + 4;
        }
        else
        {
            Border.Height = ViewModel.WindowSize.Height + 4;
            Border.Width = ViewModel.WindowSize.Width + 4;
        }
    }

    /// <summary>
    /// Takes the element's current style as the new value and pushes it without comparing it with
    /// the old one. The re-snapshot at the end makes this style the old value for the next style
    /// change.
    /// </summary>
    private void AddTextStyleChangedCommand()
    {
        if (_labelStyleItem is null && _textBoxStyleItem is null)
            return;

        if (_labelStyleItem != null)
        {
            _labelStyleItem.NewLabelStyle = _labelStyleItem.SkinElementLabelViewModel.Style;
            ViewModel.UndoRedoObject.AddLabelStyleChangeCommand(new List<LabelStyleItem> { _labelStyleItem });
        }

        if (_textBoxStyleItem != null)
        {
            _textBoxStyleItem.NewTextBoxStyle = _textBoxStyleItem.SkinElementTextBoxViewModel.Style;
            ViewModel.UndoRedoObject.AddTextBoxStyleChangeCommand(new List<TextBoxStyleItem> { _textBoxStyleItem });
        }

        ViewModel.SetUnsavedChanges();
        AddUndoRedoObjects();
    }

    /// <summary>
    /// Copies the current localized string and text type of the snapshotted label or text box into
    /// the new values, pushes one text change command, and re-snapshots. No old/new comparison is
    /// made.
    /// </summary>
    private void AddTextChangedCommand()
    {
        if (_textItem is null)
            return;

        if (_textItem.SkinElementViewModel is SkinElementLabelViewModel skinElementLabelViewModel)
        {
            _textItem.NewLocalizedString = skinElementLabelViewModel.LocalizedString;
            _textItem.NewTextValueType = skinElementLabelViewModel.TextType;
        }

        if (_textItem.SkinElementViewModel is SkinElementTextboxViewModel skinElementTextboxViewModel)
        {
            _textItem.NewLocalizedString = skinElementTextboxViewModel.LocalizedString;
            _textItem.NewTextValueType = skinElementTextboxViewModel.TextType;
        }

        ViewModel.UndoRedoObject.AddTextChangeCommand(new List<TextItem> { _textItem });
        ViewModel.SetUnsavedChanges();
        AddUndoRedoObjects();
    }

    /// <summary>
    /// Collects only the items whose four stretch values (vertical/horizontal move and resize)
    /// differ from the snapshot. When none changed it returns without pushing a command or marking
    /// unsaved changes, so callers may invoke it after any edit.
    /// </summary>
    private void AddStretchCommand()
    {
        List<StretchItem> stretchedItems = new();

        foreach (var stretchItem in _itemsToStretch)
        {
            stretchItem.NewHorizontalMove = stretchItem.SkinElementViewModel.HorizontalMove;
            stretchItem.NewHorizontalResize = stretchItem.SkinElementViewModel.HorizontalResize;
            stretchItem.NewVerticalMove = stretchItem.SkinElementViewModel.VerticalMove;
            stretchItem.NewVerticalResize = stretchItem.SkinElementViewModel.VerticalResize;

            if (stretchItem.NewHorizontalMove != stretchItem.OldHorizontalMove ||
                stretchItem.NewHorizontalResize != stretchItem.OldHorizontalResize ||
                stretchItem.NewVerticalMove != stretchItem.OldVerticalMove ||
                stretchItem.NewVerticalResize != stretchItem.OldVerticalResize)
            {
                stretchedItems.Add(stretchItem);
            }
        }

        if (!stretchedItems.Any())
            return;

        ViewModel.UndoRedoObject.AddStretchChangeCommand(stretchedItems);
        ViewModel.SetUnsavedChanges();
        AddUndoRedoObjects();
    }

    /// <summary>
    /// Compares each element's current X/Y with the rounded snapshot. Only items that actually
    /// moved go into one move command; with no movement nothing is recorded.
    /// </summary>
    private void AddMoveCommand()
    {
        List<MoveItem> movedItems = new();

        foreach (var moveItem in _itemsToMove)
        {
            moveItem.NewX = moveItem.SkinElementViewModel.X;
            moveItem.NewY = moveItem.SkinElementViewModel.Y;

            if (moveItem.NewY != moveItem.OldY || moveItem.NewX != moveItem.OldX)
            {
                movedItems.Add(moveItem);
            }
        }

        if (!movedItems.Any())
            return;

        ViewModel.UndoRedoObject.AddMoveCommand(movedItems);
        ViewModel.SetUnsavedChanges();
        AddUndoRedoObjects();
    }

    /// <summary>
    /// Records size and position changes together in one combined command, so one undo restores
    /// both. Current values are rounded first: an old Height of 100 and a current Height of 99.6
    /// round to 100 and count as unchanged.
    /// </summary>
    private void AddResizeCommand()
    {
        List<ResizeItem> resizedItems = new();
        List<MoveItem> movedItems = new();

        foreach (var resizeItem in _itemsToResize)
        {
            resizeItem.NewHeight = (int)Math.Round(resizeItem.SkinElementViewModel.Height);
            resizeItem.NewWidth = (int)Math.Round(resizeItem.SkinElementViewModel.Width);

            if (resizeItem.OldHeight != resizeItem.NewHeight || resizeItem.OldWidth != resizeItem.NewWidth)
                resizedItems.Add(resizeItem);
        }

        foreach (var moveItem in _itemsToMove)
        {
            moveItem.NewX = (int)Math.Round(moveItem.SkinElementViewModel.X);
            moveItem.NewY = (int)Math.Round(moveItem.SkinElementViewModel.Y);

            if (moveItem.OldX != moveItem.NewX || moveItem.OldY != moveItem.NewY)
                movedItems.Add(moveItem);
        }

        // Returns only when both lists are empty; otherwise either list may be passed empty to
        // AddMoveResizeCommand.
        if (!resizedItems.Any() && !movedItems.Any())
            return;

        ViewModel.UndoRedoObject.AddMoveResizeCommand(movedItems, resizedItems);
        ViewModel.SetUnsavedChanges();
        AddUndoRedoObjects();
    }

    /// <summary>
    /// Skips the command when the new image equals the old one, so choosing the same image again
    /// leaves undo history and the unsaved flag unchanged.
    /// </summary>
    private void AddImageChangedCommand(ImageItem imageToChange)
    {
        if (imageToChange.NewImageViewModel == imageToChange.OldImageViewModel)
            return;

        ViewModel.UndoRedoObject.AddImageChangeCommand(new List<ImageItem> { imageToChange });
        ViewModel.SetUnsavedChanges();
        AddUndoRedoObjects();
    }

    /// <summary>
    /// Records the insertion and marks unsaved changes but does not re-snapshot;
    /// AddViewModelToDesignerCanvas does that afterwards.
    /// </summary>
    private void AddAddCommand(List<SkinElementViewModel> skinElementViewModels)
    {
        ViewModel.UndoRedoObject.AddAddCommand(ViewModel, skinElementViewModels);
        ViewModel.SetUnsavedChanges();
    }

    /// <summary>
    /// Picks the property panel for the selection after clearing the old one. An empty selection
    /// gets canvas properties and IsAnyItemSelected false. Several items get the shared multi-item
    /// panel. A single text box or label gets the text panel, and a single image gets the image
    /// panel. Any other single type leaves PropertyViewModel null.
    /// </summary>
    private void AddPropertyWindow(ICollection<SkinElementViewModel> selectedItems)
    {
        ViewModel.PropertyViewModel = null;

        // No item selected: Set to canvas properties
        if (!selectedItems.Any())
        {
            AddCanvasProperties();
            return;
        }

        ViewModel.IsAnyItemSelected = true;

        if (selectedItems.Count > 1)
        {
            AddMultipleItemsProperties();
            return;
        }

        switch (selectedItems.First())
        {
            case SkinElementTextboxViewModel or SkinElementLabelViewModel:
                AddTextProperties(selectedItems.First());
                break;
            case SkinElementImageViewModel skinElementImageViewModel:
                AddImageProperties(skinElementImageViewModel);
                break;
        }
    }

    private void AddCanvasProperties()
    {
        // The style list offered for the canvas depends on the template type: insertion styles for
        // Insertion, fullscreen styles for every other type.
        if (ViewModel.RemarkTemplateType == RemarkTemplateType.Insertion)
        {
            CanvasPropertyViewModel canvasPropertyViewModel =
                new(ViewModel.SkinEditorPageViewModel, ViewModel.InsertionWindowStyles, ViewModel.SkinStyle.Id);
            canvasPropertyViewModel.PropertyChanged += CanvasPropertyViewModelOnPropertyChanged;
            ViewModel.PropertyViewModel = canvasPropertyViewModel;
        }
        else
        {
            CanvasPropertyViewModel canvasPropertyViewModel =
                new(ViewModel.SkinEditorPageViewModel, ViewModel.FullscreenWindowStyles, ViewModel.SkinStyle.Id);
            canvasPropertyViewModel.PropertyChanged += CanvasPropertyViewModelOnPropertyChanged;
            ViewModel.PropertyViewModel = canvasPropertyViewModel;
        }

        ViewModel.IsAnyItemSelected = false;
    }

    private void AddMultipleItemsProperties()
    {
        // The selection is copied into a new collection, so the panel works on the items that were
        // selected when it was built.
        var multipleItemsPropertiesViewModel = new MultipleItemsPropertiesViewModel(ViewModel.SkinEditorPageViewModel,
            new ObservableCollection<SkinElementViewModel>(ViewModel.SelectedItems), ViewModel.RemarkTemplateType,
            ViewModel.WindowSize);
        multipleItemsPropertiesViewModel.PropertyChanged += MultipleItemsPropertiesOnPropertyChanged;
        ViewModel.PropertyViewModel = multipleItemsPropertiesViewModel;
    }

    /// <summary>
    /// Builds the text panel variant that matches the element type, passing the element's current
    /// style and text type. Both variants report edits to TextPropertiesViewModelOnPropertyChanged.
    /// </summary>
    private void AddTextProperties(SkinElementViewModel skinElementViewModel)
    {
        switch (skinElementViewModel)
        {
            case SkinElementTextboxViewModel skinElementTextboxViewModel:
                {
                    var vm = new TextPropertyTextBoxViewModel(ViewModel.SkinEditorPageViewModel,
                        ViewModel.StaticStrings, ViewModel.DynamicStrings,
                        ViewModel.TextBoxStyles, skinElementTextboxViewModel.Style, skinElementTextboxViewModel.TextType,
                        skinElementTextboxViewModel, ViewModel.Items, ViewModel.RemarkTemplateType,
                        ViewModel.WindowSize);
                    vm.PropertyChanged += TextPropertiesViewModelOnPropertyChanged;
                    ViewModel.PropertyViewModel = vm;
                    return;
                }

            case SkinElementLabelViewModel skinElementLabelViewModel:
                {
                    var vm = new TextPropertyLabelViewModel(ViewModel.SkinEditorPageViewModel,
                        ViewModel.StaticStrings, ViewModel.DynamicStrings,
                        ViewModel.LabelStyles, skinElementLabelViewModel.Style, skinElementLabelViewModel.TextType,
                        skinElementLabelViewModel, ViewModel.Items, ViewModel.RemarkTemplateType,
                        ViewModel.WindowSize);
                    vm.PropertyChanged += TextPropertiesViewModelOnPropertyChanged;
                    ViewModel.PropertyViewModel = vm;
                    break;
                }
        }
    }

    /// <summary>
    /// Writes one panel edit back to a single element. The panel holds strings, and int.Parse is
    /// reached only after HasPropertyErrors reports no error for that property. The name is copied
    /// on every call when valid. X/Y and Height/Width are applied as pairs when either member of
    /// the pair changed, followed by a move or resize command. A stretch value is applied only when
    /// it is the property that changed. AddStretchCommand runs last and records nothing if no
    /// stretch value differs.
    /// </summary>
    private void UpdateSkinElementViewModel(PropertiesViewModelBase propertyViewModel, string? propertyName,
        SkinElementViewModel skinElementViewModel)
    {
        if (!propertyViewModel.HasPropertyErrors(nameof(PropertiesViewModelBase.Name)))
        {
            skinElementViewModel.Name = propertyViewModel.Name;
        }

        var isXValid = !propertyViewModel.HasPropertyErrors(nameof(PropertiesViewModelBase.X));
        var isYValid = !propertyViewModel.HasPropertyErrors(nameof(PropertiesViewModelBase.Y));
        // && binds tighter than ||, so this reads as: X changed and is valid, or Y changed and is
        // valid. Both coordinates are then written if valid, so a still-valid X is re-applied
        // alongside a new Y.
        if (propertyName == nameof(PropertiesViewModelBase.X) && isXValid || propertyName == nameof(PropertiesViewModelBase.Y) && isYValid)
        {
            if (isXValid)
                skinElementViewModel.X = int.Parse(propertyViewModel.X);
            if (isYValid)
                skinElementViewModel.Y = int.Parse(propertyViewModel.Y);

            AddMoveCommand();
        }

        var isHeightValid = !propertyViewModel.HasPropertyErrors(nameof(PropertiesViewModelBase.Height));
        var isWidthValid = !propertyViewModel.HasPropertyErrors(nameof(PropertiesViewModelBase.Width));
        if (propertyName == nameof(PropertiesViewModelBase.Height) && isHeightValid ||
            propertyName == nameof(PropertiesViewModelBase.Width) && isWidthValid)
        {
            if (isHeightValid)
                skinElementViewModel.Height = int.Parse(propertyViewModel.Height);
            if (isWidthValid)
                skinElementViewModel.Width = int.Parse(propertyViewModel.Width);

            AddResizeCommand();
        }

        if (propertyName == nameof(PropertiesViewModelBase.VerticalMove) &&
            !propertyViewModel.HasPropertyErrors(nameof(PropertiesViewModelBase.VerticalMove)))
            skinElementViewModel.VerticalMove = int.Parse(propertyViewModel.VerticalMove);
        if (propertyName == nameof(PropertiesViewModelBase.VerticalResize) &&
            !propertyViewModel.HasPropertyErrors(nameof(PropertiesViewModelBase.VerticalResize)))
            skinElementViewModel.VerticalResize = int.Parse(propertyViewModel.VerticalResize);
        if (propertyName == nameof(PropertiesViewModelBase.HorizontalMove) &&
            !propertyViewModel.HasPropertyErrors(nameof(PropertiesViewModelBase.HorizontalMove)))
            skinElementViewModel.HorizontalMove = int.Parse(propertyViewModel.HorizontalMove);
        if (propertyName == nameof(PropertiesViewModelBase.HorizontalResize) &&
            !propertyViewModel.HasPropertyErrors(nameof(PropertiesViewModelBase.HorizontalResize)))
            skinElementViewModel.HorizontalResize = int.Parse(propertyViewModel.HorizontalResize);

        AddStretchCommand();
    }

    private void AddImageProperties(SkinElementImageViewModel skinElementImageViewModel)
    {
        var imagePropertyViewModel = new ImagePropertyViewModel(ViewModel.SkinEditorPageViewModel, ViewModel.ImageStyles, ViewModel.Images,
            skinElementImageViewModel, ViewModel.Items, ViewModel.RemarkTemplateType, ViewModel.WindowSize);
        imagePropertyViewModel.PropertyChanged += ImagePropertyViewModelOnPropertyChanged;
        ViewModel.PropertyViewModel = imagePropertyViewModel;
    }

    private void AddViewModelToDesignerCanvas(SkinElementViewModel viewModel)
    {
        canDesigner.Focus();
        // Deselecting first leaves the new element, created with IsSelected true, as the only
        // selection before the add command, the snapshot and the panel rebuild.
        canDesigner.DeselectAll();

        AddAddCommand(new List<SkinElementViewModel> { viewModel });
        AddUndoRedoObjects();
        AddPropertyWindow(ViewModel.SelectedItems);
    }

    /// <summary>
    /// Wires a newly assigned view model. It sizes the border and re-sizes it on each WindowSize
    /// change, and hooks selection tracking onto existing items and onto items added later. It
    /// rebuilds the panel after selected items are deleted, shows the panel for the current
    /// selection, and focuses the canvas. A null view model is ignored.
    /// </summary>
    private static void PropertyChangedCallback(DependencyObject d, DependencyPropertyChangedEventArgs e)
    {
        var control = (SkinEditor)d;

        if (control.ViewModel is null)
            return;

        control.ScaleBorder();
        control.ViewModel.PropertyChanged += (_, args) =>
        {
            if (args.PropertyName.Equals(nameof(control.ViewModel.WindowSize)))
                control.ScaleBorder();
        };
        control.ViewModel.Items.CollectionChanged += (_, args) =>
        {
            // NewItems and OldItems are null for collection actions that carry no items, so an
            // empty sequence keeps the loops valid. Items removed from the collection are unhooked
            // so they stop driving the panel.
            foreach (var newItem in args.NewItems?.Cast<SkinElementViewModel>() ??
                                    Enumerable.Empty<SkinElementViewModel>())
            {
                newItem.PropertyChanged += control.SkinElementViewModelOnPropertyChanged;
            }

            foreach (var oldItem in args.OldItems?.Cast<SkinElementViewModel>() ??
                                    Enumerable.Empty<SkinElementViewModel>())
            {
                oldItem.PropertyChanged -= control.SkinElementViewModelOnPropertyChanged;
            }
        };
        control.ViewModel.SelectedItemsDeleted += (sender, args) =>
        {
            if (control.ViewModel is null)
                return;

            control.AddPropertyWindow(control.ViewModel.SelectedItems);
        };

        foreach (var item in control.ViewModel.Items)
        {
            item.PropertyChanged += control.SkinElementViewModelOnPropertyChanged;
        }

        control.AddPropertyWindow(control.ViewModel.SelectedItems);

        control.canDesigner.Focusable = true;
        control.canDesigner.Focus();
    }

    /// <summary>
    /// Reacts only to IsSelected changes. It rebuilds the panel for the new selection and, when
    /// something is still selected, re-snapshots for undo and re-enables canvas focus, which
    /// canDesigner_ItemsDeselected turns off.
    /// </summary>
    private void SkinElementViewModelOnPropertyChanged(object? sender, PropertyChangedEventArgs e)
    {
        if (ViewModel is null)
            return;

        if (!e.PropertyName!.Equals(nameof(SkinElementViewModel.IsSelected)))
            return;

        var selectedItems = ViewModel.SelectedItems;
        AddPropertyWindow(selectedItems);

        if (selectedItems.Any())
        {
            AddUndoRedoObjects();
            canDesigner.Focusable = true;
            canDesigner.Focus();
        }
    }

    private void background_OnMouseDown(object sender, MouseButtonEventArgs e)
    {
        canDesigner.DeselectAll();
    }

    private void canDesigner_ItemsDeselected(object sender, RoutedEventArgs e)
    {
        // Focusable is turned off here and restored when items are selected again or in
        // PropertyChangedCallback.
        canDesigner.DeselectAll();
        canDesigner.Focusable = false;
    }

    private void btnTransfer_OnClick(object sender, RoutedEventArgs e)
    {
        TransferSettings transferSettings = new(ViewModel) {Owner = Window.GetWindow(this)};
        transferSettings.ShowDialog();
    }

    /// <summary>
    /// Clears the selection only when the click landed directly on the ScrollViewer itself, i.e. on
    /// empty space around the canvas, not on the canvas or an element.
    /// </summary>
    private void dpnlDesigner_MouseDown(object sender, MouseButtonEventArgs e)
    {
        if (e.MouseDevice.DirectlyOver.GetType() != typeof(ScrollViewer))
            return;

        canDesigner.DeselectAll();
    }

    /// <summary>
    /// Zooms by 0.1 per wheel event whatever the size of the delta, and only when Control alone is
    /// held; Ctrl+Shift does not match the equality test.
    /// </summary>
    private void dpnlDesigner_MouseWheel(object sender, MouseWheelEventArgs e)
    {
        if (Keyboard.Modifiers != ModifierKeys.Control)
            return;

        if (e.Delta > 0)
        {
            ViewModel.Zoom += 0.1;
        }
        else
        {
            ViewModel.Zoom -= 0.1;
        }
    }

        /// <summary>
        /// A new text box starts with the first dynamic string and the first text box style; First
        /// throws if either collection is empty.
        /// </summary>
        private void mnItem_ClickAddTextBox(object sender, RoutedEventArgs e)
    {
        var skinElementTextboxViewModel =
            new SkinElementTextboxViewModel(ViewModel.DynamicStrings.First(), ViewModel.TextBoxStyles.First())
            {
                IsSelected = true
            };

        AddViewModelToDesignerCanvas(skinElementTextboxViewModel);
    }

    /// <summary>
    /// A new label starts with the first static string and the first label style, under the same
    /// non-empty requirement.
    /// </summary>
    private void mnItem_ClickAddLabel(object sender, RoutedEventArgs e)
    {
        var skinElementLabelViewModel =
            new SkinElementLabelViewModel(ViewModel.StaticStrings.First(), ViewModel.LabelStyles.First())
            {
                IsSelected = true
            };

        AddViewModelToDesignerCanvas(skinElementLabelViewModel);
    }

    private void mnItem_ClickAddImage(object sender, RoutedEventArgs e)
    {
        var skinElementImageViewModel =
            new SkinElementImageViewModel(ViewModel.Images.First(), ViewModel.ImageStyles.First())
            {
                IsSelected = true
            };

        // Gives the new image element an image snapshot whose old and new values are both its
        // starting image, so a later image change has a baseline.
        _imageToChange = new ImageItem(skinElementImageViewModel, skinElementImageViewModel.Image,
            skinElementImageViewModel.Image);

        AddViewModelToDesignerCanvas(skinElementImageViewModel);
    }

    /// <summary>
    /// Arrow keys nudge the selection by one unit while something is selected. Each branch
    /// snapshots first, then refuses the whole move if any item would leave the area, checking its
    /// snapshot position. The move is then recorded and the panel refreshed. Handled is set even
    /// when blocked, so the key does not reach other handlers such as scrolling.
    /// </summary>
    private void canDesigner_KeyDown(object sender, KeyEventArgs e)
    {
        if (!ViewModel.IsAnyItemSelected) return;

        switch (e.Key)
        {
            case Key.Left:
                e.Handled = true;

                AddUndoRedoObjects();

                // Blocks when any item is already at X 0, since X − 1 would be negative.
                if (_itemsToMove.Any(moveItem => moveItem.OldX - 1 < 0))
                    break;

                foreach (var selectedItem in ViewModel.SelectedItems)
                {
                    selectedItem.X--;
                }

                AddMoveCommand();
                ViewModel.PropertyViewModel.RefreshViewModel();

            break;
            case Key.Right:
                e.Handled = true;

                AddUndoRedoObjects();
                // Blocks when any item's right edge would pass the window width. Example: a width
                // of 800 with an item at X 700 and width 100 gives 700 + 1 + 100 = 801 > 800, so
                // nothing moves.
                if (_itemsToMove.Any(moveItem =>
                        moveItem.OldX + 1 + moveItem.SkinElementViewModel.Width > ViewModel.WindowSize.Width))
                    break;

                foreach (var selectedItem in ViewModel.SelectedItems)
                {
                    selectedItem.X++;
                }

                AddMoveCommand();
                ViewModel.PropertyViewModel.RefreshViewModel();

            break;
            case Key.Up:
                e.Handled = true;

                AddUndoRedoObjects();
                if (_itemsToMove.Any(moveItem => moveItem.OldY - 1 < 0))
                    break;

                foreach (var selectedItem in ViewModel.SelectedItems)
                {
                    selectedItem.Y--;
                }

                AddMoveCommand();
                ViewModel.PropertyViewModel.RefreshViewModel();

            break;
            case Key.Down:
                e.Handled = true;

                AddUndoRedoObjects();
                // Vertical limit uses EditableHeight, not the full window height.
                if (_itemsToMove.Any(moveItem =>
                        moveItem.OldY + 1 + moveItem.SkinElementViewModel.Height >
                        ViewModel.WindowSize.EditableHeight))
                    break;

                foreach (var selectedItem in ViewModel.SelectedItems)
                {
                    selectedItem.Y++;
                }

                AddMoveCommand();
                ViewModel.PropertyViewModel.RefreshViewModel();

            break;
        }
    }

    /// <summary>
    /// A drop changes positions, so the panel is rebuilt to show them and the move is recorded
    /// against the snapshot taken when the items were selected.
    /// </summary>
    private void CanDesigner_OnItemDropped(object sender, RoutedEventArgs e)
    {
        AddPropertyWindow(ViewModel.SelectedItems);
        AddMoveCommand();
    }

    /// <summary>
    /// After a canvas resize the panel is rebuilt and size and position changes are recorded
    /// together.
    /// </summary>
    private void canDesigner_OnResizeCompleted(object sender, RoutedEventArgs e)
    {
        AddPropertyWindow(ViewModel.SelectedItems);
        AddResizeCommand();
    }

    /// <summary>
    /// Ignores edits while the image panel has errors or when the first selected item is not an
    /// image. A new image is applied and recorded as an image change. The proportional resize flag
    /// is applied without an undo entry and returns early. Every other property, including the
    /// image change, goes on to UpdateSkinElementViewModel.
    /// </summary>
    private void ImagePropertyViewModelOnPropertyChanged(object sender, PropertyChangedEventArgs e)
    {
        if (ViewModel is null || sender is not ImagePropertyViewModel imagePropertyViewModel ||
            imagePropertyViewModel.HasErrors ||
            ViewModel.SelectedItems.FirstOrDefault() is not SkinElementImageViewModel selectedItem)
            return;

        if (e.PropertyName!.Equals(nameof(imagePropertyViewModel.SelectedImage)))
        {
            selectedItem.Image = imagePropertyViewModel.SelectedImage;
            // Uses the image snapshot taken when this image was selected or added; its new value
            // is filled in here.
            _imageToChange!.NewImageViewModel = imagePropertyViewModel.SelectedImage;
            AddImageChangedCommand(_imageToChange);
        }

        if (e.PropertyName!.Equals(nameof(imagePropertyViewModel.IsProportionalResizeEnabled)))
        {
            selectedItem.IsProportionalResizeEnabled = imagePropertyViewModel.IsProportionalResizeEnabled;
            return;
        }

        UpdateSkinElementViewModel(imagePropertyViewModel, e.PropertyName, selectedItem);
    }

    /// <summary>
    /// Applies text panel edits to the single selected label or text box. A localized string change
    /// sets text type and string and records a text command; a style change records a style
    /// command. Panels with errors skip these steps. UpdateSkinElementViewModel then runs for every
    /// property name and checks each property's errors itself, after which HasChanges is set.
    /// </summary>
    private void TextPropertiesViewModelOnPropertyChanged(object sender, PropertyChangedEventArgs e)
    {
        if (ViewModel is null)
            return;

        // Only text panels subscribe to this handler, so the cast matches both variants.
        var propertyViewModel = (TextPropertyViewModelBase)sender;
        if (ViewModel.SelectedItems.FirstOrDefault() is not SkinElementViewModel selectedItem)
            return;

        switch (sender)
        {
            // The when clause sends a label panel with a non-label selection straight past the
            // switch; the text box case checks the selection type inside instead.
            case TextPropertyLabelViewModel { HasErrors: false } textPropertyLabelViewModel
                when selectedItem is SkinElementLabelViewModel skinElementLabelViewModel:
                {
                    if (e.PropertyName!.Equals(nameof(textPropertyLabelViewModel.SelectedLocalizedString)))
                    {
                        skinElementLabelViewModel.TextType = textPropertyLabelViewModel.TextType;
                        skinElementLabelViewModel.LocalizedString = textPropertyLabelViewModel.SelectedLocalizedString;
                        AddTextChangedCommand();
                    }

                    if (!e.PropertyName!.Equals(nameof(textPropertyLabelViewModel.Style))) break;

                    skinElementLabelViewModel.Style = textPropertyLabelViewModel.Style;
                    AddTextStyleChangedCommand();

                    break;
                }
            case TextPropertyTextBoxViewModel { HasErrors: false } textPropertyTextBoxViewModel:
                if (selectedItem is SkinElementTextboxViewModel skinElementTextboxViewModel)
                {
                    if (e.PropertyName!.Equals(nameof(textPropertyTextBoxViewModel.SelectedLocalizedString)))
                    {
                        skinElementTextboxViewModel.TextType = textPropertyTextBoxViewModel.TextType;
                        skinElementTextboxViewModel.LocalizedString = textPropertyTextBoxViewModel.SelectedLocalizedString;
                        AddTextChangedCommand();
                    }

                    if (e.PropertyName!.Equals(nameof(textPropertyTextBoxViewModel.Style)))
                    {
                        skinElementTextboxViewModel.Style = textPropertyTextBoxViewModel.Style;
                        AddTextStyleChangedCommand();
                    }
                }
            break;
        }

        UpdateSkinElementViewModel(propertyViewModel, e.PropertyName, selectedItem);

        ViewModel.HasChanges = true;
    }

    /// <summary>
    /// Applies one edit from the multi-item panel to every selected item. A value is applied only
    /// when it is the property that changed, is not DEFAULT_VALUE and has no validation error.
    /// Position and size edits push move or resize commands at once. Stretch edits are collected by
    /// the AddStretchCommand call at the end, which records nothing if no stretch value differs.
    /// HasChanges is set on every call.
    /// </summary>
    private void MultipleItemsPropertiesOnPropertyChanged(object sender, PropertyChangedEventArgs e)
    {
        if (ViewModel is null)
            return;

        if (sender is MultipleItemsPropertiesViewModel multipleItemsPropertiesViewModel)
        {
            var isXInvalid = multipleItemsPropertiesViewModel.X.Equals(MultipleItemsPropertiesViewModel.DEFAULT_VALUE) ||
                             multipleItemsPropertiesViewModel.HasPropertyErrors(nameof(multipleItemsPropertiesViewModel.X));
            if (e.PropertyName!.Equals(nameof(multipleItemsPropertiesViewModel.X)) && !isXInvalid)
            {
                foreach (var selectedItem in ViewModel.SelectedItems)
                {
                    selectedItem.X = int.Parse(multipleItemsPropertiesViewModel.X);
                }

                AddMoveCommand();
            }

            var isYInvalid = multipleItemsPropertiesViewModel.Y.Equals(MultipleItemsPropertiesViewModel.DEFAULT_VALUE) ||
                             multipleItemsPropertiesViewModel.HasPropertyErrors(nameof(multipleItemsPropertiesViewModel.Y));
            if (e.PropertyName!.Equals(nameof(multipleItemsPropertiesViewModel.Y)) && !isYInvalid)
            {
                foreach (var selectedItem in ViewModel.SelectedItems)
                {
                    selectedItem.Y = int.Parse(multipleItemsPropertiesViewModel.Y);
                }

                AddMoveCommand();
            }

            var isHeightInvalid =
                multipleItemsPropertiesViewModel.Height.Equals(MultipleItemsPropertiesViewModel.DEFAULT_VALUE) ||
                multipleItemsPropertiesViewModel.HasPropertyErrors(nameof(multipleItemsPropertiesViewModel.Height));
            if (e.PropertyName!.Equals(nameof(multipleItemsPropertiesViewModel.Height)) && !isHeightInvalid)
            {
                foreach (var selectedItem in ViewModel.SelectedItems)
                {
                    selectedItem.Height = int.Parse(multipleItemsPropertiesViewModel.Height);
                }

                AddResizeCommand();
            }

            var isWidthInvalid =
                multipleItemsPropertiesViewModel.Width.Equals(MultipleItemsPropertiesViewModel.DEFAULT_VALUE) ||
                multipleItemsPropertiesViewModel.HasPropertyErrors(nameof(multipleItemsPropertiesViewModel.Width));
            if (e.PropertyName!.Equals(nameof(multipleItemsPropertiesViewModel.Width)) && !isWidthInvalid)
            {
                foreach (var selectedItem in ViewModel.SelectedItems)
                {
                    selectedItem.Width = int.Parse(multipleItemsPropertiesViewModel.Width);
                }

                AddResizeCommand();
            }

            var isVerticalMoveInvalid =
                multipleItemsPropertiesViewModel.VerticalMove.Equals(MultipleItemsPropertiesViewModel.DEFAULT_VALUE) ||
                multipleItemsPropertiesViewModel.HasPropertyErrors(nameof(multipleItemsPropertiesViewModel.VerticalMove));
            if (e.PropertyName!.Equals(nameof(multipleItemsPropertiesViewModel.VerticalMove)) && !isVerticalMoveInvalid)
            {
                foreach (var selectedItem in ViewModel.SelectedItems)
                {
                    selectedItem.VerticalMove = int.Parse(multipleItemsPropertiesViewModel.VerticalMove);
                }
            }

            var isVerticalResizeInvalid =
                multipleItemsPropertiesViewModel.VerticalResize.Equals(MultipleItemsPropertiesViewModel.DEFAULT_VALUE) ||
                multipleItemsPropertiesViewModel.HasPropertyErrors(nameof(multipleItemsPropertiesViewModel.VerticalResize));
            if (e.PropertyName!.Equals(nameof(multipleItemsPropertiesViewModel.VerticalResize)) && !isVerticalResizeInvalid)
            {
                foreach (var selectedItem in ViewModel.SelectedItems)
                {
                    selectedItem.VerticalResize = int.Parse(multipleItemsPropertiesViewModel.VerticalResize);
                }
            }

            var isHorizontalMoveInvalid =
                multipleItemsPropertiesViewModel.HorizontalMove.Equals(MultipleItemsPropertiesViewModel.DEFAULT_VALUE) ||
                multipleItemsPropertiesViewModel.HasPropertyErrors(nameof(multipleItemsPropertiesViewModel.HorizontalMove));
            if (e.PropertyName!.Equals(nameof(multipleItemsPropertiesViewModel.HorizontalMove)) && !isHorizontalMoveInvalid)
            {
                foreach (var selectedItem in ViewModel.SelectedItems)
                {
                    selectedItem.HorizontalMove = int.Parse(multipleItemsPropertiesViewModel.HorizontalMove);
                }
            }

            var isHorizontalResizeInvalid =
                multipleItemsPropertiesViewModel.HorizontalResize.Equals(MultipleItemsPropertiesViewModel.DEFAULT_VALUE) ||
                multipleItemsPropertiesViewModel.HasPropertyErrors(nameof(multipleItemsPropertiesViewModel.HorizontalResize));
            if (e.PropertyName!.Equals(nameof(multipleItemsPropertiesViewModel.HorizontalResize)) && !isHorizontalResizeInvalid)
            {
                foreach (var selectedItem in ViewModel.SelectedItems)
                {
                    selectedItem.HorizontalResize = int.Parse(multipleItemsPropertiesViewModel.HorizontalResize);
                }
            }

            AddStretchCommand();
        }

        ViewModel.HasChanges = true;
    }

    /// <summary>
    /// Any canvas panel change re-selects the skin style whose Id equals SelectedStyle; First
    /// throws if no style matches. Fullscreen keeps the current window size. Insertion also adopts
    /// the style's WindowSize, which the WindowSize subscription made in PropertyChangedCallback
    /// answers with ScaleBorder when the view model reports it.
    /// </summary>
    private void CanvasPropertyViewModelOnPropertyChanged(object sender, PropertyChangedEventArgs e)
    {
        if (ViewModel is null)
            return;

        var canvasViewModel = (CanvasPropertyViewModel)sender;
        if (ViewModel.RemarkTemplateType == RemarkTemplateType.Fullscreen)
        {
            ViewModel.SkinStyle = ViewModel.FullscreenWindowStyles.First(fullscreenStyle =>
                fullscreenStyle.Id.Equals(canvasViewModel.SelectedStyle));
        }
        else
        {
            var skinStyle = ViewModel.InsertionWindowStyles.First(insertionStyle =>
                insertionStyle.Id.Equals(canvasViewModel.SelectedStyle));
            ViewModel.SkinStyle = skinStyle;
            ViewModel.WindowSize = skinStyle.WindowSize;
        }

        ViewModel.HasChanges = true;
    }
}
