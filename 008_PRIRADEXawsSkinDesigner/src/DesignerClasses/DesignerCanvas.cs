/*
 * Provides a WPF design surface that shows a skin's background and one draggable DesignerItem per
 * skin element view model. Setting SkinStyle subscribes to that style's PropertyChanged and
 * redraws the background color and image. Setting Items builds the designer items, and any later
 * change to that collection rebuilds all of them. Each item is two-way bound to its view model, so
 * selection, position and size live in the view models, and the snapping code and SelectedItems
 * read them from there. Mouse handlers on the items and on the canvas manage selection, show snap
 * help lines, raise the bubbling ItemDropped and ItemsDeselected events, and start a rubberband
 * drag from empty canvas space.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Shapes;
using PRIRADEX.aws.SkinDesigner.Adorners;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Helper;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;

namespace PRIRADEX.aws.SkinDesigner.DesignerClasses
{
    public class DesignerCanvas : Canvas
    {
        #region Fields

        /// <summary>
        /// Default snap distance for CalculateSnapDeltasAndDisplayHelpLines. The comparison there
        /// is strictly less than, so edges snap only when they are under 2 units apart.
        /// </summary>
        private const int DEFAULT_HELP_LINE_TOLERANCE = 2;
        /// <summary>
        /// Bubbles up from the canvas whenever the left mouse button is released over any designer
        /// item, whether or not the item moved.
        /// </summary>
        public static readonly RoutedEvent ItemDroppedEvent =
            EventManager.RegisterRoutedEvent("ItemDropped", RoutingStrategy.Bubble, typeof(RoutedEventHandler), typeof(DesignerCanvas));
        /// <summary>
        /// Raised only through RaiseResizeCompletedEvent, so other code decides when a resize
        /// counts as finished.
        /// </summary>
        public static readonly RoutedEvent ResizeCompletedEvent =
            EventManager.RegisterRoutedEvent("ResizeCompleted", RoutingStrategy.Bubble, typeof(RoutedEventHandler), typeof(DesignerCanvas));
        /// <summary>
        /// Raised from OnMouseDown when a press lands on the canvas itself rather than on one of
        /// its children.
        /// </summary>
        public static readonly RoutedEvent ItemsDeselectedEvent =
         EventManager.RegisterRoutedEvent("ItemsDeselected", RoutingStrategy.Bubble, typeof(RoutedEventHandler), typeof(DesignerCanvas));
        /// <summary>
        /// Builds a new collection on every read from the view models whose IsSelected is true. The
        /// result is a snapshot: adding to it or removing from it does not change Items or the
        /// selection.
        /// </summary>
        public ObservableCollection<SkinElementViewModel> SelectedItems =>
         new ObservableCollection<SkinElementViewModel>(Items.Where(e => e.IsSelected));

        /// <summary>
        /// Start of a rubberband drag. OnMouseDown sets it on empty canvas space, and OnMouseMove
        /// clears it once the left button is up. Null means no drag is in progress.
        /// </summary>
        private System.Windows.Point? _dragStartPoint;
        #endregion

        #region Public Events

        public event RoutedEventHandler ItemDropped
        {
            add { AddHandler(ItemDroppedEvent, value); }
            remove { RemoveHandler(ItemDroppedEvent, value); }
        }
        public event RoutedEventHandler ResizeCompleted
        {
            add { AddHandler(ResizeCompletedEvent, value); }
            remove { RemoveHandler(ResizeCompletedEvent, value); }
        }
        public event RoutedEventHandler ItemsDeselected
        {
            add { AddHandler(ItemsDeselectedEvent, value); }
            remove { RemoveHandler(ItemsDeselectedEvent, value); }
        }

        #endregion

        #region Public Properties Dependency

        /// <summary>
        /// The metadata callback moves the PropertyChanged subscription from the old style to the
        /// new one and redraws the background.
        /// </summary>
        public static readonly DependencyProperty SkinStyleProperty =
            DependencyProperty.Register("SkinStyle", typeof(SkinWindowStyleBase), typeof(DesignerCanvas),
                new PropertyMetadata(null, SkinStylePropertyChanged));

        public SkinWindowStyleBase SkinStyle
        {
            get { return (SkinWindowStyleBase)GetValue(SkinStyleProperty); }
            set { SetValue(SkinStyleProperty, value); }
        }

        /// <summary>
        /// The callback rebuilds the designer items and subscribes to the new collection's
        /// CollectionChanged event.
        /// </summary>
        public static readonly DependencyProperty ItemsProperty =
            DependencyProperty.Register("Items", typeof(ObservableCollection<SkinElementViewModel>), typeof(DesignerCanvas),
                new PropertyMetadata(new ObservableCollection<SkinElementViewModel>(), ItemsSourcePropertyChanged));

        public ObservableCollection<SkinElementViewModel> Items
        {
            get { return (ObservableCollection<SkinElementViewModel>)GetValue(ItemsProperty); }
            set { SetValue(ItemsProperty, value); }
        }

        /// <summary>
        /// Label and textbox designer items created by CreateDesignerItem bind their own
        /// ShowDesignBackground to this value.
        /// </summary>
        public static readonly DependencyProperty ShowDesignBackgroundProperty =
            DependencyProperty.Register("ShowDesignBackground", typeof(bool), typeof(DesignerCanvas),
                new PropertyMetadata(false));

        public bool ShowDesignBackground
        {
            get { return (bool)GetValue(ShowDesignBackgroundProperty); }
            set { SetValue(ShowDesignBackgroundProperty, value); }
        }

        /// <summary>
        /// Public trigger for the bubbling ResizeCompleted event, so handlers above the canvas in
        /// the tree receive it.
        /// </summary>
        public void RaiseResizeCompletedEvent()
        {
            if (ResizeCompletedEvent != null)
                RaiseEvent(new RoutedEventArgs(ResizeCompletedEvent));
        }

        #endregion

        #region Private Methods
        /// <summary>
        /// Redraws the background from SkinStyle, which must not be null because it is dereferenced
        /// unconditionally. The color is always applied. An image Rectangle is added only when the
        /// image path is non-empty; it is first sized by the stretch mode, then placed by the
        /// alignment.
        /// </summary>
        private void AddBackground()
        {
            //First remove background image
            foreach (var r in new List<Rectangle>(Children.OfType<Rectangle>()))
            {
                // Every Rectangle child is removed, because the background is added as a
                // Rectangle. The loop runs over a copied list because removing from Children while
                // enumerating it would break the enumeration.
                this.Children.Remove(r);
            }

            string backgroundImage = SkinStyle.BackgroundImage.ImagePath;

            this.Background = new SolidColorBrush(SkinStyle.BackgroundColor);

            if (string.IsNullOrEmpty(backgroundImage))
                return;

            // Add background image
            var remarkType = SkinStyle is SkinWindowStyle ? RemarkTemplateType.Fullscreen : RemarkTemplateType.Insertion;
            // The height excludes the header or footer remark area, which is why width and height
            // come from different sources. Window skins use Fullscreen, all other styles use Insertion.
            var height = GlobalHelper.GetEditableHeight(SkinStyle.WindowSize.Height, remarkType);
            // Width is the full window width, while height comes from the editable-height helper
            // above.
            var width = SkinStyle.WindowSize.Width;

            // The bitmap's pixel size is the starting size of the rectangle and the tile size for
            // the repeat modes.
            var image = SkinStyle.BackgroundImage.BitmapImage;

            ImageBrush backgroundBrush = new ImageBrush
            {
                ImageSource = image
            };

            // Hit testing is off, so clicks on the background fall through to the canvas.
            // OnMouseDown then sees the canvas as the source and starts deselection and rubberband
            // selection.
            Rectangle backgroundRectangle = new Rectangle
            {
                Height = image.PixelHeight,
                Width = image.PixelWidth,
                IsHitTestVisible = false,
                Stretch = System.Windows.Media.Stretch.Fill
            };

            // Ratios of target size to image size, used only by Uniform and UniformToFill.
            // Example: an 800 wide, 600 high area with a 400×200 image gives width factor 2 and
            // height factor 3.
            double scaleFactorWidth = SkinStyle.WindowSize.Width / backgroundRectangle.Width;
            double scaleFactorHeight = height / backgroundRectangle.Height;

            // These three modes tile the image inside the rectangle, instead of showing it once.
            var backgroundStretchToRepeat = SkinStyle.BackgroundStretch == BackgroundStretch.FillRepeat ||
                   SkinStyle.BackgroundStretch == BackgroundStretch.HorizontalFillRepeat ||
                   SkinStyle.BackgroundStretch == BackgroundStretch.VerticalFillRepeat;

            // If repeat, set tiling
            if (backgroundStretchToRepeat)
            {
                backgroundBrush.TileMode = TileMode.Tile;
                // Absolute units make the Viewport rectangles set below mean canvas units, so each
                // tile has exactly the image's pixel size.
                backgroundBrush.ViewportUnits = BrushMappingMode.Absolute;
                backgroundBrush.Stretch = System.Windows.Media.Stretch.Uniform;
            }

            // Each stretch case sets the rectangle's size and then jumps to the None case, which
            // positions the rectangle, applies the brush and adds it. Case order does not matter
            // in C#, so the default throw before None only catches unknown stretch values.
            switch (SkinStyle.BackgroundStretch)
            {
                // Fill covers the whole area and is pinned at 0,0 here, so the None case skips
                // alignment for it.
                case BackgroundStretch.Fill:
                    backgroundRectangle.Height = height;
                    backgroundRectangle.Width = width;
                    Canvas.SetTop(backgroundRectangle, 0);
                    Canvas.SetLeft(backgroundRectangle, 0);
                    goto case BackgroundStretch.None;
                // FillRepeat also covers the whole area, but its position and tile offset still
                // come from the alignment below.
                case BackgroundStretch.FillRepeat:
                    backgroundRectangle.Height = height;
                    backgroundRectangle.Width = width;
                    goto case BackgroundStretch.None;
                // HorizontalFill pins Left at 0 here. The alignment code below then skips every
                // horizontal placement for it and sets only the vertical one.
                case BackgroundStretch.HorizontalFill:
                    backgroundRectangle.Width = width;
                    Canvas.SetLeft(backgroundRectangle, 0);
                    goto case BackgroundStretch.None;
                case BackgroundStretch.HorizontalFillRepeat:
                    backgroundRectangle.Width = width;
                    goto case BackgroundStretch.None;
                // VerticalFill pins Top at 0 here. The alignment code below skips every vertical
                // placement for it.
                case BackgroundStretch.VerticalFill:
                    backgroundRectangle.Height = height;
                    Canvas.SetTop(backgroundRectangle, 0);
                    goto case BackgroundStretch.None;
                case BackgroundStretch.VerticalFillRepeat:
                    backgroundRectangle.Height = height;
                    goto case BackgroundStretch.None;
                // Scales by the larger factor so the image covers the area and may overflow it.
                // With factors 2 and 3, a 400×200 image becomes 1200×600. Equal factors take the
                // first branch with the same result.
                case BackgroundStretch.UniformToFill:
                    {
                        if (scaleFactorHeight >= scaleFactorWidth)
                        {
                            backgroundRectangle.Width *= scaleFactorHeight;
                            backgroundRectangle.Height *= scaleFactorHeight;
                        }
                        else if (scaleFactorWidth > scaleFactorHeight)
                        {
                            backgroundRectangle.Height *= scaleFactorWidth;
                            backgroundRectangle.Width *= scaleFactorWidth;
                        }
                        goto case BackgroundStretch.None;
                    }
                // Scales by the smaller factor so the whole image fits inside. With factors 2 and
                // 3, a 400×200 image becomes 800×400.
                case BackgroundStretch.Uniform:
                    {
                        if (scaleFactorHeight <= scaleFactorWidth)
                        {
                            backgroundRectangle.Width *= scaleFactorHeight;
                            backgroundRectangle.Height *= scaleFactorHeight;
                        }
                        else if (scaleFactorWidth < scaleFactorHeight)
                        {
                            backgroundRectangle.Height *= scaleFactorWidth;
                            backgroundRectangle.Width *= scaleFactorWidth;
                        }
                        goto case BackgroundStretch.None;
                    }
                default:
                    throw new ArgumentOutOfRangeException();
                case BackgroundStretch.None:
                    // Fill is already placed, so only the other stretch modes get an alignment.
                    // The size is final at this point, so the centering math below uses the
                    // stretched rectangle size.
                    if (SkinStyle.BackgroundStretch != BackgroundStretch.Fill)
                    {
                        switch (SkinStyle.BackgroundPosition)
                        {
                            case Alignment.TopLeft:
                                {
                                    if (backgroundStretchToRepeat)
                                    {
                                        // With tiling, the viewport sets where one whole tile sits
                                        // inside the rectangle, and the tiles repeat outward from
                                        // it. Here the first tile starts at the rectangle's
                                        // top-left corner.
                                        backgroundBrush.Viewport = new System.Windows.Rect(0, 0, image.PixelWidth, image.PixelHeight);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.HorizontalFill)
                                    {
                                        Canvas.SetLeft(backgroundRectangle, 0);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.VerticalFill)
                                    {
                                        Canvas.SetTop(backgroundRectangle, 0);
                                    }

                                }
                                break;
                            case Alignment.TopCenter:
                                {
                                    if (backgroundStretchToRepeat)
                                    {
                                        // Centers one tile horizontally inside the rectangle.
                                        // Example: rectangle width 800 and image width 300 give a
                                        // tile at x 250, spanning 250 to 550. PixelWidth / 2 is
                                        // integer division, so an odd pixel width rounds down.
                                        backgroundBrush.Viewport = new System.Windows.Rect(backgroundRectangle.Width / 2 - image.PixelWidth / 2, 0, image.PixelWidth, image.PixelHeight);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.HorizontalFill)
                                    {
                                        // Centers the rectangle in the window width. When the
                                        // rectangle is as wide as the window, this is 0.
                                        Canvas.SetLeft(backgroundRectangle, width / 2 - backgroundRectangle.Width / 2);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.VerticalFill)
                                    {
                                        Canvas.SetTop(backgroundRectangle, 0);
                                    }
                                }
                                break;
                            case Alignment.TopRight:
                                {
                                    if (backgroundStretchToRepeat)
                                    {
                                        // Places the first tile flush with the rectangle's right
                                        // edge.
                                        backgroundBrush.Viewport = new System.Windows.Rect(backgroundRectangle.Width - image.PixelWidth, 0, image.PixelWidth, image.PixelHeight);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.HorizontalFill)
                                    {
                                        // Canvas.SetRight is measured from the canvas's own right
                                        // edge. No Left is set on this new rectangle for this
                                        // mode, so Right takes effect.
                                        Canvas.SetRight(backgroundRectangle, 0);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.VerticalFill)
                                    {
                                        Canvas.SetTop(backgroundRectangle, 0);
                                    }
                                }
                                break;
                            case Alignment.MiddleLeft:
                                {
                                    if (backgroundStretchToRepeat)
                                    {
                                        // Centers one tile vertically inside the rectangle's
                                        // height and places it at the left.
                                        backgroundBrush.Viewport = new System.Windows.Rect(0, backgroundRectangle.Height / 2 - image.PixelHeight / 2, image.PixelWidth, image.PixelHeight);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.HorizontalFill)
                                    {
                                        Canvas.SetLeft(backgroundRectangle, 0);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.VerticalFill)
                                    {
                                        // Centers the rectangle vertically within the editable
                                        // height, not the canvas height.
                                        Canvas.SetTop(backgroundRectangle, height / 2 - backgroundRectangle.Height / 2);
                                    }
                                }
                                break;
                            case Alignment.MiddleCenter:
                                {
                                    if (backgroundStretchToRepeat)
                                    {
                                        // Centers one tile both ways. Each offset is half the
                                        // rectangle size minus half the integer-divided image
                                        // size.
                                        backgroundBrush.Viewport = new System.Windows.Rect(backgroundRectangle.Width / 2 - image.PixelWidth / 2, backgroundRectangle.Height / 2 - image.PixelHeight / 2, image.PixelWidth, image.PixelHeight);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.HorizontalFill)
                                    {
                                        Canvas.SetLeft(backgroundRectangle, width / 2 - backgroundRectangle.Width / 2);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.VerticalFill)
                                    {
                                        Canvas.SetTop(backgroundRectangle, height / 2 - backgroundRectangle.Height / 2);
                                    }
                                }
                                break;
                            case Alignment.MiddleRight:
                                {
                                    if (backgroundStretchToRepeat)
                                    {
                                        // Places a tile at the right edge and centers it
                                        // vertically.
                                        backgroundBrush.Viewport = new System.Windows.Rect(backgroundRectangle.Width - image.PixelWidth, backgroundRectangle.Height / 2 - image.PixelHeight / 2, image.PixelWidth, image.PixelHeight);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.HorizontalFill)
                                    {
                                        Canvas.SetRight(backgroundRectangle, 0);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.VerticalFill)
                                    {
                                        Canvas.SetTop(backgroundRectangle, height / 2 - backgroundRectangle.Height / 2);
                                    }
                                }
                                break;
                            case Alignment.BottomLeft:
                                {
                                    if (backgroundStretchToRepeat)
                                    {
                                        // Places a tile at the bottom edge of the rectangle, at
                                        // the left.
                                        backgroundBrush.Viewport = new System.Windows.Rect(0, backgroundRectangle.Height - image.PixelHeight, image.PixelWidth, image.PixelHeight);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.HorizontalFill)
                                    {
                                        Canvas.SetLeft(backgroundRectangle, 0);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.VerticalFill)
                                    {
                                        // Canvas.SetBottom is measured from the canvas's own
                                        // bottom edge, whereas the middle alignments center within
                                        // the editable height.
                                        Canvas.SetBottom(backgroundRectangle, 0);
                                    }
                                }
                                break;
                            case Alignment.BottomCenter:
                                {
                                    if (backgroundStretchToRepeat)
                                    {
                                        // Centers a tile horizontally at the rectangle's bottom
                                        // edge.
                                        backgroundBrush.Viewport = new System.Windows.Rect(backgroundRectangle.Width / 2 - image.PixelWidth / 2, backgroundRectangle.Height - image.PixelHeight, image.PixelWidth, image.PixelHeight);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.HorizontalFill)
                                    {
                                        Canvas.SetLeft(backgroundRectangle, width / 2 - backgroundRectangle.Width / 2);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.VerticalFill)
                                    {
                                        Canvas.SetBottom(backgroundRectangle, 0);
                                    }
                                }
                                break;
                            case Alignment.BottomRight:
                                {
                                    if (backgroundStretchToRepeat)
                                    {
                                        // Places a tile in the rectangle's bottom-right corner.
                                        backgroundBrush.Viewport = new System.Windows.Rect(backgroundRectangle.Width - image.PixelWidth, backgroundRectangle.Height - image.PixelHeight, image.PixelWidth, image.PixelHeight);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.HorizontalFill)
                                    {
                                        Canvas.SetRight(backgroundRectangle, 0);
                                    }
                                    if (SkinStyle.BackgroundStretch != BackgroundStretch.VerticalFill)
                                    {
                                        Canvas.SetBottom(backgroundRectangle, 0);
                                    }

                                }
                                break;

                            // Unknown alignment values throw before the rectangle is added.
                            default:
                                throw new ArgumentOutOfRangeException();
                        }
                    }
                    backgroundRectangle.Fill = backgroundBrush;
                    this.Children.Add(backgroundRectangle);
                    // A Z-index of -1 draws the background beneath designer items and help lines,
                    // which keep the default 0.
                    SetZIndex(backgroundRectangle, -1);
                    break;
            }

        }

        /// <summary>
        /// Removes all existing designer items, then creates one per view model in collection
        /// order. Later items are drawn over earlier ones because they share the same Z-index. If
        /// Items is null, the canvas ends up with no designer items.
        /// </summary>
        private void AddDesignerItems()
        {
            ClearDesignerItems();

            if (Items == null)
                return;

            //Draw canvas objects
            foreach (SkinElementViewModel skinElementViewModel in Items)
            {
                var designerItem = CreateDesignerItem(skinElementViewModel);

                // Handle events raised from DesignerItem
                designerItem.PreviewMouseLeftButtonDown += DesignerItem_PreviewMouseLeftButtonDown;
                // These handlers provide click selection, help lines and the ItemDropped event.
                // ClearDesignerItems detaches them again.
                designerItem.PreviewMouseLeftButtonUp += DesignerItem_PreviewMouseLeftButtonUp;

                this.Children.Add(designerItem);
            }
        }

        /// <summary>
        /// Wires a new DesignerItem to its view model. The geometry and selection bindings are
        /// two-way, so dragging, resizing or selecting the item writes back to the view model,
        /// which is what SelectedItems and the snap code read. Labels and textboxes also get a
        /// style, text and the canvas's ShowDesignBackground. Images get a path. Any other view
        /// model type gets only geometry and selection.
        /// </summary>
        private DesignerItem CreateDesignerItem(SkinElementViewModel skinElementViewModel)
        {
            var designerItem = new DesignerItem();
            // With no path, this binding passes the whole view model object to the item.
            var viewModelBinding = new Binding
            {
                Source = skinElementViewModel
            };
            var xBinding = new Binding("X")
            {
                Source = skinElementViewModel,
                Mode = BindingMode.TwoWay
            };
            var yBinding = new Binding("Y")
            {
                Source = skinElementViewModel,
                Mode = BindingMode.TwoWay
            };
            var widthBinding = new Binding("Width")
            {
                Source = skinElementViewModel,
                Mode = BindingMode.TwoWay
            };
            var heightBinding = new Binding("Height")
            {
                Source = skinElementViewModel,
                Mode = BindingMode.TwoWay
            };
            var isSelectedBinding = new Binding("IsSelected")
            {
                Source = skinElementViewModel,
                Mode = BindingMode.TwoWay
            };

            designerItem.SetBinding(DesignerItem.ViewModelProperty, viewModelBinding);
            designerItem.SetBinding(DesignerItem.XProperty, xBinding);
            designerItem.SetBinding(DesignerItem.YProperty, yBinding);
            designerItem.SetBinding(DesignerItem.WidthProperty, widthBinding);
            designerItem.SetBinding(DesignerItem.HeightProperty, heightBinding);
            designerItem.SetBinding(DesignerItem.IsSelectedProperty, isSelectedBinding);

            if (skinElementViewModel is SkinElementLabelViewModel labelViewModel)
            {
                // The Path initializer replaces the path given to the constructor, so the
                // effective source is the label view model's Style.
                var styleBinding = new Binding("LabelStyle")
                {
                    Source = labelViewModel,
                    Path = new PropertyPath("Style")
                };
                designerItem.SetBinding(DesignerItem.LabelStyleProperty, styleBinding);

                // The source is the canvas itself, so toggling ShowDesignBackground updates every
                // label and textbox item at once.
                var showDesignBackgroundBinding = new Binding("ShowDesignBackground")
                {
                    Source = this,
                    Path = new PropertyPath("ShowDesignBackground")
                };
                designerItem.SetBinding(DesignerItem.ShowDesignBackgroundProperty, showDesignBackgroundBinding);

                // The displayed text is the view model's LocalizedString, because the
                // initializer's path overrides the constructor's.
                var labelBinding = new Binding("Text")
                {
                    Source = labelViewModel,
                    Path = new PropertyPath("LocalizedString")
                };
                designerItem.SetBinding(DesignerItem.TextProperty, labelBinding);
            }
            else if (skinElementViewModel is SkinElementTextboxViewModel textboxViewModel)
            {
                // As with labels, the effective path is the textbox view model's Style.
                var styleBinding = new Binding("TextBoxStyle")
                {
                    Source = textboxViewModel,
                    Path = new PropertyPath("Style")
                };
                designerItem.SetBinding(DesignerItem.TextBoxStyleProperty, styleBinding);

                var showDesignBackgroundBinding = new Binding("ShowDesignBackground")
                {
                    Source = this,
                    Path = new PropertyPath("ShowDesignBackground")
                };
                designerItem.SetBinding(DesignerItem.ShowDesignBackgroundProperty, showDesignBackgroundBinding);

                var labelBinding = new Binding("Text")
                {
                    Source = textboxViewModel,
                    Path = new PropertyPath("LocalizedString")
                };
                designerItem.SetBinding(DesignerItem.TextProperty, labelBinding);
            }
            else if (skinElementViewModel is SkinElementImageViewModel imageViewModel)
            {
                // The effective path walks two levels, to the ImagePath of the view model's Image.
                var imageBinding = new Binding("Path")
                {
                    Source = imageViewModel,
                    Path = new PropertyPath("Image.ImagePath")
                };
                designerItem.SetBinding(DesignerItem.PathProperty, imageBinding);
            }

            return designerItem;
        }

        /// <summary>
        /// Removes only DesignerItem children; the background rectangle and any help lines stay.
        /// The item handlers are detached so removed items no longer call back into this canvas.
        /// Removal happens in a second loop because Children cannot change while it is being
        /// enumerated.
        /// </summary>
        public void ClearDesignerItems()
        {
            var designerItems = new List<DesignerItem>();

            foreach (var designerItem in Children.OfType<DesignerItem>())
            {
                designerItem.PreviewMouseLeftButtonDown -= DesignerItem_PreviewMouseLeftButtonDown;
                designerItem.PreviewMouseLeftButtonUp -= DesignerItem_PreviewMouseLeftButtonUp;
                designerItems.Add(designerItem);
            }
            foreach (var designerItem in designerItems)
                Children.Remove(designerItem);
        }

        /// <summary>
        /// Clearing IsSelected on each item flows back through the two-way binding, so the view
        /// models' selection is cleared too.
        /// </summary>
        public void DeselectAll()
        {
            foreach (var item in Children.OfType<DesignerItem>().Where(item => item.IsSelected))
            {
                item.IsSelected = false;
            }
        }

        /// <summary>
        /// Every Line child is treated as a help line. Removal runs on a copied list so Children
        /// can change during the loop.
        /// </summary>
        public void RemoveHelpLines()
        {
            foreach (var child in Children.OfType<Line>().Cast<UIElement>().ToList())
            {
                Children.Remove(child);
            }
        }

        /// <summary>
        /// Adjusts a proposed move of the whole selection so that its bounding box edges snap to
        /// the edges of unselected elements, and draws a help line for each snap. It returns the
        /// adjusted deltas. The flag tests for one element use the deltas as they stood before that
        /// element's snaps, but each later element sees the snapped values.
        /// </summary>
        public (double deltaHorizontal, double deltaVertical) CalculateSnapDeltasAndDisplayHelpLines(
            double deltaHorizontal,
            double deltaVertical,
            int helpLineTolerance = DEFAULT_HELP_LINE_TOLERANCE)
        {
            // Lines from the previous call are cleared first, so only the current snaps are
            // visible.
            RemoveHelpLines();

            // With nothing selected, these extremes stay at the type limits. Every distance below
            // is then enormous, so the deltas come back unchanged and no line is drawn.
            var selectedItemMinX = double.MaxValue;
            var selectedItemMaxX = double.MinValue;
            var selectedItemMinY = double.MaxValue;
            var selectedItemMaxY = double.MinValue;

            foreach (var selectedItem in SelectedItems)
            {
                selectedItemMinX = Math.Min(selectedItemMinX, selectedItem.X);
                selectedItemMaxX = Math.Max(selectedItemMaxX, selectedItem.X + selectedItem.Width);
                selectedItemMinY = Math.Min(selectedItemMinY, selectedItem.Y);
                selectedItemMaxY = Math.Max(selectedItemMaxY, selectedItem.Y + selectedItem.Height);
            }

            foreach (var skinElement in Items.Where(skinElement => !skinElement.IsSelected))
            {
                double elementMinX = skinElement.X;
                double elementMaxX = skinElement.X + skinElement.Width;
                double elementMinY = skinElement.Y;
                double elementMaxY = skinElement.Y + skinElement.Height;

                // Each flag asks whether the moved left or right edge, original edge plus delta,
                // lands within tolerance of the element's left or right edge. Example: selection
                // left 100, delta 48.5, element left 150 gives |150 - 100 - 48.5| = 1.5, which is
                // under 2, so the selection snaps.
                bool snapLeftToElementLeft = Math.Abs(elementMinX - selectedItemMinX - deltaHorizontal) < helpLineTolerance;
                bool snapLeftToElementRight = Math.Abs(elementMaxX - selectedItemMinX - deltaHorizontal) < helpLineTolerance;
                bool snapRightToElementRight = Math.Abs(selectedItemMaxX - elementMaxX + deltaHorizontal) < helpLineTolerance;
                bool snapRightToElementLeft = Math.Abs(selectedItemMaxX - elementMinX + deltaHorizontal) < helpLineTolerance;

                if (snapLeftToElementLeft || snapLeftToElementRight)
                {
                    if (snapLeftToElementLeft)
                    {
                        // Replaces the delta with the exact distance so the edges coincide. In the
                        // example, the delta becomes 50 and a vertical line is drawn at x 150.
                        deltaHorizontal = elementMinX - selectedItemMinX;
                    }
                    if (snapLeftToElementRight)
                    {
                        // If both left-edge tests hold, which needs an element narrower than twice
                        // the tolerance, this assignment runs last and wins.
                        deltaHorizontal = elementMaxX - selectedItemMinX;
                    }
                    DisplayVerticalHelpLine(selectedItemMinX + deltaHorizontal);
                }

                if (snapRightToElementRight || snapRightToElementLeft)
                {
                    if (snapRightToElementRight)
                    {
                        // A right-edge snap is applied after any left-edge snap for this element
                        // and overrides it.
                        deltaHorizontal = elementMaxX - selectedItemMaxX;
                    }
                    if (snapRightToElementLeft)
                    {
                        deltaHorizontal = elementMinX - selectedItemMaxX;
                    }
                    DisplayVerticalHelpLine(selectedItemMaxX + deltaHorizontal);
                }

                // Same tests on the vertical axis: the moved top or bottom edge against the
                // element's top or bottom edge.
                bool snapTopToElementTop = Math.Abs(elementMinY - selectedItemMinY - deltaVertical) < helpLineTolerance;
                bool snapTopToElementBottom = Math.Abs(elementMaxY - selectedItemMinY - deltaVertical) < helpLineTolerance;

                bool snapBottomToElementBottom = Math.Abs(selectedItemMaxY - elementMaxY + deltaVertical) < helpLineTolerance;
                bool snapBottomToElementTop = Math.Abs(selectedItemMaxY - elementMinY + deltaVertical) < helpLineTolerance;

                if (snapTopToElementTop || snapTopToElementBottom)
                {
                    if (snapTopToElementTop)
                    {
                        deltaVertical = elementMinY - selectedItemMinY;
                    }
                    if (snapTopToElementBottom)
                    {
                        deltaVertical = elementMaxY - selectedItemMinY;
                    }
                    DisplayHorizontalHelpLine(selectedItemMinY + deltaVertical);
                }

                if (snapBottomToElementBottom || snapBottomToElementTop)
                {
                    if (snapBottomToElementBottom)
                    {
                        // A bottom-edge snap overrides a top-edge snap for the same element, just
                        // as right overrides left.
                        deltaVertical = elementMaxY - selectedItemMaxY;
                    }
                    if (snapBottomToElementTop)
                    {
                        deltaVertical = elementMinY - selectedItemMaxY;
                    }
                    DisplayHorizontalHelpLine(selectedItemMaxY + deltaVertical);
                }
            }

            return (deltaHorizontal, deltaVertical);
        }

        /// <summary>
        /// Draws a line from y 0 to the canvas's Height property. It is added without a Z-index, so
        /// it shares level 0 with the designer items.
        /// </summary>
        public void DisplayVerticalHelpLine(double x)
        {
            Line line = new Line
            {
                X1 = x,
                X2 = x,
                Y1 = 0,
                Y2 = this.Height,
                Stroke = GetHelpLineColorBrush(),
                StrokeThickness = 1
            };
            this.Children.Add(line);
        }

        /// <summary>
        /// Draws a line from x 0 to the canvas's Width property.
        /// </summary>
        public void DisplayHorizontalHelpLine(double y)
        {
            Line line = new Line
            {
                X1 = 0,
                X2 = this.Width,
                Y1 = y,
                Y2 = y,
                Stroke = GetHelpLineColorBrush(),
                StrokeThickness = 1
            };
            this.Children.Add(line);
        }

        /// <summary>
        /// Each help line gets a new semi-transparent OrangeRed brush.
        /// </summary>
        private SolidColorBrush GetHelpLineColorBrush()
        {
            return new SolidColorBrush(Colors.OrangeRed)
            {
                Opacity = .8
            };
        }
        #endregion

        #region Event Raising Methods

        /// <summary>
        /// Moves the PropertyChanged subscription from the old style to the new one, so only the
        /// current style triggers redraws. A null new value stops after the unsubscribe and leaves
        /// the canvas as it was.
        /// </summary>
        private static void SkinStylePropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var designerCanvas = (DesignerCanvas)d;

            if (e.OldValue is SkinWindowStyleBase skinStyleBaseOld)
            {
                skinStyleBaseOld.PropertyChanged -= designerCanvas.SkinStylePropertyChanged;
            }

            if (e.NewValue == null)
                return;

            //Hook up Skin change event
            designerCanvas.SkinStyle.PropertyChanged += designerCanvas.SkinStylePropertyChanged;
            designerCanvas.AddBackground();
        }

        /// <summary>
        /// Any property change on the style redraws the whole background, whichever property it
        /// was.
        /// </summary>
        private void SkinStylePropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            this.AddBackground();
        }

        /// <summary>
        /// Builds items once Items exists. The background is drawn only when SkinStyle also exists,
        /// because AddBackground dereferences SkinStyle. The new collection is then watched so adds
        /// and removes rebuild the items.
        /// </summary>
        private static void ItemsSourcePropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var designerCanvas = (DesignerCanvas)d;

            // With no collection, nothing is built or subscribed.
            if (designerCanvas.Items == null)
                return;

            designerCanvas.AddDesignerItems();
            if (designerCanvas.SkinStyle != null)
                designerCanvas.AddBackground();

            //Hook up collection change event
            designerCanvas.Items.CollectionChanged += designerCanvas.ItemsOnCollectionChanged;
        }

        /// <summary>
        /// Every kind of change, whether add, remove, move or reset, rebuilds all designer items
        /// and their bindings from scratch.
        /// </summary>
        private void ItemsOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            this.AddDesignerItems();
        }

        /// <summary>
        /// Ctrl toggles the clicked item. A click with neither Ctrl nor Shift on an unselected item
        /// makes it the only selection. A plain click on an already selected item leaves the
        /// selection as it is, so a multi-selection can be dragged. Shift alone changes nothing.
        /// Ctrl-clicking a selected item deselects it, and the second test cannot reselect it
        /// because Ctrl is held.
        /// </summary>
        private void DesignerItem_PreviewMouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            DesignerItem designerItem = (DesignerItem)sender;

            if (Keyboard.IsKeyDown(Key.LeftCtrl) || Keyboard.IsKeyDown(Key.RightCtrl))
            {
                designerItem.IsSelected = !designerItem.IsSelected;
            }
            if ((Keyboard.Modifiers & (ModifierKeys.Control | ModifierKeys.Shift)) == 0 && designerItem.IsSelected == false)
            {
                DeselectAll();
                designerItem.IsSelected = true;
            }

            // With zero deltas and tolerance 1, this only shows lines for edges that are already
            // aligned to within less than 1 unit. It does not move anything.
            CalculateSnapDeltasAndDisplayHelpLines(0, 0, 1);

            // The canvas is made focusable and focused so that it receives keyboard input after an
            // item click. The event is not marked handled, so the item still receives it.
            Focusable = true;
            Focus();
        }

        private void DesignerItem_PreviewMouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            // Help lines are shown only while the button is down, and ItemDropped is raised on
            // every release over an item.
            RemoveHelpLines();

            RaiseEvent(new RoutedEventArgs(ItemDroppedEvent));
        }

        /// <summary>
        /// Reacts to any mouse button, but only when the press lands on the canvas itself. Presses
        /// on children return early, apart from the background rectangle, which does not take hits.
        /// The press clears the selection and records where a rubberband drag would start.
        /// </summary>
        protected override void OnMouseDown(MouseButtonEventArgs e)
        {
            if (!Equals(e.Source, this))
            {
                return;
            }
            if (ItemsDeselectedEvent != null)
                RaiseEvent(new RoutedEventArgs(ItemsDeselectedEvent));

            _dragStartPoint = e.GetPosition(this);
            DeselectAll();
            e.Handled = true;
        }

        /// <summary>
        /// A drag continues only while the left button is held. A press with another button, or a
        /// release, clears the start point. When a start point exists, a RubberbandAdorner is added
        /// to the canvas's adorner layer using that point. If there is no adorner layer, nothing is
        /// drawn but the event is still marked handled.
        /// </summary>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (e.LeftButton != MouseButtonState.Pressed)
            {
                _dragStartPoint = null;
            }

            if (_dragStartPoint == null)
            {
                return;
            }

            var adornerLayer = AdornerLayer.GetAdornerLayer(this);
            if (adornerLayer != null)
            {
                var adorner = new RubberbandAdorner(this, _dragStartPoint);
                adornerLayer.Add(adorner);
            }
            e.Handled = true;
        }

        #endregion
    }
}
