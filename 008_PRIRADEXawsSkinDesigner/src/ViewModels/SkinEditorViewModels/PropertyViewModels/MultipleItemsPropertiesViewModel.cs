/*
 * Backs the property panel shown when several skin elements are selected at once. RefreshViewModel
 * compares every selected element with the first one and shows a shared value only for properties
 * on which all agree, writing the "-" placeholder otherwise. Validation treats the placeholder as
 * untouched. For position and size it runs the per-element checks against each selected element in
 * turn and reports the first failure.
 */
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.PropertyViewModels
{
    public class MultipleItemsPropertiesViewModel : PropertiesViewModelBase
    {
        /// <summary>
        /// Placeholder for properties whose values differ across the selection. GetErrorMessage
        /// skips validation of any field that still equals it.
        /// </summary>
        public static readonly string DEFAULT_VALUE = "-";

        public MultipleItemsPropertiesViewModel(SkinEditorPageViewModel skinEditorPageViewModel, 
                                                ObservableCollection<SkinElementViewModel> selectedSkinElementViewModels,
                                                RemarkTemplateType remarkTemplateType,
                                                WindowSize windowSize)
            : base(skinEditorPageViewModel, null, selectedSkinElementViewModels, remarkTemplateType, windowSize)
        {
            RefreshViewModel();
        }

        /// <summary>
        /// Sealed, so the call from the constructor cannot reach an override in a further derived
        /// class. First() throws on an empty collection, so at least one element must be selected.
        /// </summary>
        public sealed override void RefreshViewModel()
        {
            var firstSelectedElement = SkinElementViewModels.First();

            bool allSameHeight = true;
            bool allSameWidth = true;
            bool allSameXPosition = true;
            bool allSameYPosition = true;
            bool allSameVerticalMove = true;
            bool allSameVerticalResize = true;
            bool allSameHorizontalMove = true;
            bool allSameHorizontalResize = true;
            

            // Each element is compared with the first element's exact values. X values of 10.2 and
            // 10.4 therefore show "-" even though both would display as 10.
            foreach (var skinElement in SkinElementViewModels)
            {       
                if (skinElement.Height != firstSelectedElement.Height)
                    allSameHeight = false;

                if (skinElement.Width != firstSelectedElement.Width)
                    allSameWidth = false;

                if (skinElement.X != firstSelectedElement.X)
                    allSameXPosition = false;

                if (skinElement.Y != firstSelectedElement.Y)
                    allSameYPosition = false;

                if (skinElement.VerticalMove != firstSelectedElement.VerticalMove)
                    allSameVerticalMove = false;

                if (skinElement.VerticalResize != firstSelectedElement.VerticalResize)
                    allSameVerticalResize = false;

                if (skinElement.HorizontalMove != firstSelectedElement.HorizontalMove)
                    allSameHorizontalMove = false;

                if (skinElement.HorizontalResize != firstSelectedElement.HorizontalResize)
                    allSameHorizontalResize = false;
            }


            Height = allSameHeight ? firstSelectedElement.Height.ToString() : DEFAULT_VALUE;
            Width = allSameWidth ? firstSelectedElement.Width.ToString() : DEFAULT_VALUE;
            // X and Y are rounded for display with banker's rounding, so 10.5 shows as 10 and 11.5
            // as 12, while Height and Width are shown unrounded.
            X = allSameXPosition ? System.Math.Round(firstSelectedElement.X).ToString() : DEFAULT_VALUE;
            Y = allSameYPosition ? System.Math.Round(firstSelectedElement.Y).ToString() : DEFAULT_VALUE;
            VerticalMove = allSameVerticalMove ? firstSelectedElement.VerticalMove.ToString() : DEFAULT_VALUE;
            VerticalResize = allSameVerticalResize ? firstSelectedElement.VerticalResize.ToString() : DEFAULT_VALUE;
            HorizontalMove = allSameHorizontalMove ? firstSelectedElement.HorizontalMove.ToString() : DEFAULT_VALUE;
            HorizontalResize = allSameHorizontalResize ? firstSelectedElement.HorizontalResize.ToString() : DEFAULT_VALUE;
        }

        /// <summary>
        /// Collects errors across the selection and returns only the first one. It returns null
        /// when there are none or when propName is not one of the eight properties handled here.
        /// </summary>
        protected override ErrorInfo GetErrorMessage(string propName)
        {
            var errorMessages = new List<ErrorInfo>();

            switch (propName)
            {
                case nameof(Height):
                    // One typed value applies to every selected element and each is validated with
                    // its own position, so a value that passes for one element can fail for
                    // another.
                    foreach (var skinElementViewModel in SkinElementViewModels)
                    {
                        var error = Height.Equals(DEFAULT_VALUE) ? null : IsHeightValid(WindowSize, skinElementViewModel);
                        if (error != null)
                        {
                            errorMessages.Add(error);
                        }
                    }
                    break;
                case nameof(Width):
                    foreach (var skinElementViewModel in SkinElementViewModels)
                    {
                        var error = Width.Equals(DEFAULT_VALUE) ? null : IsWidthValid(WindowSize, skinElementViewModel);
                        if (error != null)
                        {
                            errorMessages.Add(error);
                        }
                    }
                    break;
                case nameof(X):
                    foreach (var skinElementViewModel in SkinElementViewModels)
                    {
                        var error = X.Equals(DEFAULT_VALUE) ? null : IsXValid(WindowSize, skinElementViewModel);
                        if (error != null)
                        {
                            errorMessages.Add(error);
                        }
                    }
                    break;
                case nameof(Y):
                    foreach (var skinElementViewModel in SkinElementViewModels)
                    {
                        var error = Y.Equals(DEFAULT_VALUE) ? null : IsYValid(WindowSize, skinElementViewModel);
                        if (error != null)
                        {
                            errorMessages.Add(error);
                        }
                    }
                    break;
                case nameof(VerticalMove):
                    // The four percent fields do not depend on element geometry, so each is
                    // checked once rather than per element.
                    var verticalMoveError = VerticalMove.Equals(DEFAULT_VALUE) ? null : IsPercentValueValid(VerticalMove);
                    if (verticalMoveError != null)
                    {
                        errorMessages.Add(verticalMoveError);
                    }
                    break;
                case nameof(VerticalResize):
                    var verticalResizeError = VerticalResize.Equals(DEFAULT_VALUE) ? null : IsPercentValueValid(VerticalResize);                 
                    if (verticalResizeError != null)
                    {
                        errorMessages.Add(verticalResizeError);
                    }
                    break;
                case nameof(HorizontalMove):
                    var horizontalMoveError = HorizontalMove.Equals(DEFAULT_VALUE) ? null : IsPercentValueValid(HorizontalMove);
                    if (horizontalMoveError != null)
                    {
                        errorMessages.Add(horizontalMoveError);
                    }
                    break;
                case nameof(HorizontalResize):
                    var horizontalResizeError = HorizontalResize.Equals(DEFAULT_VALUE) ? null : IsPercentValueValid(HorizontalResize);
                    if (horizontalResizeError != null)
                    {
                        errorMessages.Add(horizontalResizeError);
                    }
                    break;
            }

            return errorMessages.FirstOrDefault();
        }
    }
}
