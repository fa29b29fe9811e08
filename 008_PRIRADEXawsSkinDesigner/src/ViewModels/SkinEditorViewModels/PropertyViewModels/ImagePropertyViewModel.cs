/*
 * Backs the property panel for an image skin element, holding width and height as editable strings
 * alongside the chosen image and style. When proportional resizing is on, editing either dimension
 * rewrites the other from the element's ratio, revalidates it and raises its change notification.
 * The width and height validators add checks on that derived value. Every size edit also
 * recomputes whether the image is drawn larger than half its bitmap's pixel size. Two commands
 * either open the selected image in the image editor tab or snap the element back to the image's
 * own aspect ratio.
 */
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Input;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.PropertyViewModels
{
    public class ImagePropertyViewModel : PropertiesViewModelBase
    {
        /// <summary>
        /// Both command fields start null and are filled on the first read of their property, so
        /// each property hands out the same command instance from then on.
        /// </summary>
        private ICommand _openImageCommand;
        private ICommand _restoreAspectRatio;

        /// <summary>
        /// Recomputed by every Height or Width edit as well as at construction.
        /// </summary>
        private bool _exceedsRecommendedMaxSize;
        private bool _isProportionalResizeEnabled;

        /// <summary>
        /// Sizes are kept as the raw text typed in the panel and may hold non-numeric input. Each
        /// consumer here parses with int.TryParse, and a failed parse means no linked update and no
        /// size warning.
        /// </summary>
        private string _height;
        private string _width;

        private SkinImageStyle _selectedStyle;
        private ImageViewModel _selectedImage;

        public ICommand OpenImageCommand => _openImageCommand ?? (_openImageCommand = new CommandHandler(OpenImage));

        public ICommand RestoreAspectRatio => _restoreAspectRatio ?? (_restoreAspectRatio = new CommandHandler(RestoreImageAspectRatio));

        public SkinElementImageViewModel SkinElementImageViewModel { get; }

        public ObservableCollection<ImageViewModel> Images { get; }

        public ObservableCollection<SkinImageStyle> Styles { get; }

        public bool ExceedsRecommendedMaxSize
        {
            get
            {
                return _exceedsRecommendedMaxSize;
            }
            set
            {
                FirePropertyChangedIfChanged(value != _exceedsRecommendedMaxSize,
                                             () => { _exceedsRecommendedMaxSize = value; },
                                             nameof(ExceedsRecommendedMaxSize));
            }
        }

        public bool IsProportionalResizeEnabled
        {
            get
            {
                return _isProportionalResizeEnabled;
            }
            set
            {
                FirePropertyChangedIfChanged(value != _isProportionalResizeEnabled,
                                             () => { _isProportionalResizeEnabled = value; },
                                             nameof(IsProportionalResizeEnabled));
            }
        }

        public override string Height
        {
            get { return _height; }
            set
            {
                FirePropertyChangedIfChanged(value != _height, 
                                             () => 
                                             {
                                                 _height = value;
                                                 Validate(nameof(Height));

                                                 // Example: height "100" with WidthRatio 1.5 gives
                                                 // 150.0, stored as "150". Math.Round uses banker's
                                                 // rounding by default, so a linked value of 2.5
                                                 // becomes 2.
                                                 if (IsProportionalResizeEnabled && int.TryParse(_height, out var height))
                                                 {
                                                     var width = height * SkinElementImageViewModel.WidthRatio;
                                                     // The linked width goes straight into _width instead
                                                     // of through the Width setter, so the two setters
                                                     // never call each other back and forth. That is why
                                                     // Width is validated and announced by hand on the
                                                     // next lines.
                                                     _width = ((int)Math.Round(width)).ToString();
                                                     Validate(nameof(Width));
                                                     FirePropertyChanged(nameof(Width));
                                                 }

                                                 // Runs after the linked dimension is updated, so the
                                                 // warning sees both new values.
                                                 ExceedsRecommendedMaxSize = ExceedsMaxRecommendedSize(SkinElementImageViewModel);
                                             }, 
                                             nameof(Height));
            }
        }

        public override string Width
        {
            get { return _width; }
            set
            {
                FirePropertyChangedIfChanged(value != _width, 
                                             () => 
                                             {
                                                 _width = value;
                                                 Validate(nameof(Width));

                                                 if (IsProportionalResizeEnabled && int.TryParse(_width, out var width))
                                                 {
                                                     // Mirror of the Height setter: width "300" with
                                                     // HeightRatio 0.5 gives height "150".
                                                     var height = width * SkinElementImageViewModel.HeightRatio;
                                                     _height = ((int)Math.Round(height)).ToString();
                                                     Validate(nameof(Height));
                                                     FirePropertyChanged(nameof(Height));
                                                 }

                                                 ExceedsRecommendedMaxSize = ExceedsMaxRecommendedSize(SkinElementImageViewModel);
                                             },
                                             nameof(Width));
            }
        }

        public SkinImageStyle SelectedStyle
        {
            get
            {
                return _selectedStyle;
            }
            set
            {
                FirePropertyChangedIfChanged(value != _selectedStyle,
                                             () => { _selectedStyle = value; },
                                             nameof(SelectedStyle));
            }
        }

        public ImageViewModel SelectedImage
        {
            get
            {
                return _selectedImage;
            }
            set
            {
                FirePropertyChangedIfChanged(value != _selectedImage,
                                             () => { _selectedImage = value; },
                                             nameof(SelectedImage));
            }
        }

        public ImagePropertyViewModel(SkinEditorPageViewModel skinEditorPageViewModel,
                                      ObservableCollection<SkinImageStyle> styles,
                                      ObservableCollection<ImageViewModel> images,
                                      SkinElementImageViewModel skinElementImageViewModel,
                                      ObservableCollection<SkinElementViewModel> skinElementViewModels,
                                      RemarkTemplateType remarkTemplateType,
                                      WindowSize windowSize)
            : base(skinEditorPageViewModel, skinElementImageViewModel, skinElementViewModels, remarkTemplateType, windowSize)
        {
            // Assigned before anything else in the body because ExceedsMaxRecommendedSize and the
            // linked-resize setters read this property.
            SkinElementImageViewModel = skinElementImageViewModel;

            // Computed from whatever Height and Width hold once the base constructor has run.
            ExceedsRecommendedMaxSize = ExceedsMaxRecommendedSize(skinElementImageViewModel);

            Images = images;
            IsProportionalResizeEnabled = skinElementImageViewModel.IsProportionalResizeEnabled;
            SelectedImage = skinElementImageViewModel.Image;

            Styles = styles;
            SelectedStyle = skinElementImageViewModel.Style;
        }

        /// <summary>
        /// Adds checks on the height that the width implies, but only when proportional resize is
        /// on and the base width check passed; otherwise the base result is returned unchanged. If
        /// both linked checks fail, the bounds error replaces the minimum error because it is
        /// assigned last. Example: width 200 with HeightRatio 0.5 implies height 100, and at Y 450
        /// with an editable height of 500 the total of 550 is too large.
        /// </summary>
        protected override ErrorInfo IsWidthValid(WindowSize windowSize, SkinElementViewModel skinElementViewModel)
        {
            var error = base.IsWidthValid(windowSize, skinElementViewModel);

            if(!IsProportionalResizeEnabled || error != null)
            {
                return error;
            }

            if (!int.TryParse(Width, out var width))
            {
                return new ErrorInfo
                {
                    ErrorMessage = Properties.Resources.ValidationValueMustBeNumeric,
                };
            }

            var height = width * SkinElementImageViewModel.HeightRatio;

            if(height < 1)
            {
                error = new ErrorInfo 
                { 
                    ErrorMessage = string.Format(Properties.Resources.ValidationLinkedValueBelowMinimum, 1),
                };
            }

            // The bound comes from the WindowSize property's EditableHeight, not from the
            // windowSize argument.
            if (skinElementViewModel.Y + height > WindowSize.EditableHeight)
            {
                error = new ErrorInfo 
                { 
                    ErrorMessage = Properties.Resources.ValidationLinkedValueExceedsMaximum,
                };
            }

            return error;
        }

        /// <summary>
        /// Same pattern for height: the implied width must be at least 1, and X plus that width
        /// must fit within windowSize.Width. Example: height 2 with WidthRatio 0.4 implies width
        /// 0.8, which is below the minimum.
        /// </summary>
        protected override ErrorInfo IsHeightValid(WindowSize windowSize, SkinElementViewModel skinElementViewModel)
        {
            var error = base.IsHeightValid(windowSize, skinElementViewModel);

            if(!IsProportionalResizeEnabled || error != null)
            {
                return error;
            }

            if (!int.TryParse(Height, out var height))
            {
                return new ErrorInfo 
                { 
                    ErrorMessage = Properties.Resources.ValidationValueMustBeNumeric,
                };
            }

            var width = height * SkinElementImageViewModel.WidthRatio;

            if(width < 1)
            {
                error = new ErrorInfo 
                { 
                    ErrorMessage = string.Format(Properties.Resources.ValidationLinkedValueBelowMinimum, 1),
                };
            }

            if (skinElementViewModel.X + width > windowSize.Width)
            {
                error = new ErrorInfo
                {
                    ErrorMessage = Properties.Resources.ValidationLinkedValueExceedsMaximum,
                };
            }

            return error;
        }

        /// <summary>
        /// Flags the element when either dimension is greater than half the bitmap's pixel size,
        /// using integer division. For example, an 801-pixel-wide bitmap allows widths up to 400,
        /// and 401 trips the warning. Sizes that do not parse count as not exceeding. The null test
        /// reads the SkinElementImageViewModel property, which is null until the constructor
        /// assigns it, while the pixel sizes come from the argument.
        /// </summary>
        private bool ExceedsMaxRecommendedSize(SkinElementImageViewModel skinElementImageViewModel)
        {
            bool exceedsHeight = false;
            bool exceedsWidth = false;

            if (SkinElementImageViewModel != null)
            {
                if (int.TryParse(Height, out var height))
                {
                    exceedsHeight = height > skinElementImageViewModel.Image.BitmapImage.PixelHeight / 2;
                }
                if (int.TryParse(Width, out var width))
                {
                    exceedsWidth = width > skinElementImageViewModel.Image.BitmapImage.PixelWidth / 2;
                }
            }

            return exceedsHeight || exceedsWidth;
        }

        /// <summary>
        /// Selects the image editor entry whose ImageId matches the selected image's Key, then
        /// opens the editor tab. With no match the selection becomes null and the tab still opens.
        /// </summary>
        private void OpenImage()
        {
            var imageEditorViewModel = SkinEditorPageViewModel.ImageEditorViewModel;
            imageEditorViewModel.SelectedDataViewModel = imageEditorViewModel.DataViewModels.FirstOrDefault(dataViewModel => ((ImageEditorDataViewModel)dataViewModel).ImageId == SelectedImage.Key);

            SkinEditorPageViewModel.OpenUserControlViewModelTab(imageEditorViewModel);
        }

        /// <summary>
        /// Keeps the larger side and derives the smaller one from the ratio on Image, not from the
        /// element's own ratio properties that the linked setters use. Example: width 400, height
        /// 200 and Image.HeightRatio 0.75 set height to 300. Width 100, height 300 and
        /// Image.WidthRatio 0.5 set width to 150.
        /// </summary>
        private void RestoreImageAspectRatio()
        {
            if (IsProportionalResizeEnabled)
            {
                IsProportionalResizeEnabled = false;
            }

            //Adjust the bigger one first to avoid running out of bounds
            if(SkinElementImageViewModel.Width > SkinElementImageViewModel.Height)
            {
                SkinElementImageViewModel.Height = SkinElementImageViewModel.Width * SkinElementImageViewModel.Image.HeightRatio;
            }
            else
            {
                SkinElementImageViewModel.Width = SkinElementImageViewModel.Height * SkinElementImageViewModel.Image.WidthRatio;
            }

            // Proportional resize ends enabled whatever its state was before the command ran.
            // RefreshViewModel is called only after the element's size has been changed.
            IsProportionalResizeEnabled = true;
            RefreshViewModel();
        }
    }
}
