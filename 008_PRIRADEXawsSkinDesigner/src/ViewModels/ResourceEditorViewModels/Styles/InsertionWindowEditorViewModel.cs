/*
 * Holds one data view model per insertion style and selects the first. It marks unsaved changes
 * when the style collection changes or when any style's properties change. Validation reports a
 * tab-level error if any style, or its window size editor, has errors.
 */
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;

using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles
{
    public class InsertionWindowEditorViewModel : EditorViewModelBase
    {
        public InsertionWindowEditorViewModel(
            ObservableCollection<SkinInsertionStyle> skinInsertionStyles,
            ObservableCollection<ImageViewModel> images,
            SkinEditorPageViewModel skinEditorPageViewModel) : base("TreeViewInsertionStyle", skinEditorPageViewModel)
        {
            Images = images;
            SkinInsertionStyles = skinInsertionStyles;
            foreach (var insertion in skinInsertionStyles)
            {
                // Each style gets the page view model so it can build its window size editor from
                // the page's templates.
                AddInsertionDataViewModel(new InsertionWindowEditorDataViewModel(insertion, skinInsertionStyles, images, skinEditorPageViewModel));
            }

            // Registration selects each added entry in turn, so this resets the selection to the
            // first; First throws when the collection is empty.
            SelectedDataViewModel = DataViewModels.First();

            SkinInsertionStyles.CollectionChanged += (sender, args) => { HasChanges = true; };
        }

        public ObservableCollection<ImageViewModel> Images { get; }

        public ObservableCollection<SkinInsertionStyle> SkinInsertionStyles { get; }

        public AddDeleteTextBoxViewModel AddDeleteTextBoxViewModel { get; } = new();

        public void AddInsertionDataViewModel(InsertionWindowEditorDataViewModel dataViewModel)
        {
            // Property changes bubble up here, including relayed colour picker and size editor
            // changes, so all of them flag unsaved changes and trigger revalidation.
            dataViewModel.PropertyChanged += (sender, args) =>
            {
                HasChanges = true;
                Validate();
            };
            DataViewModels.Add(dataViewModel);
            SelectedDataViewModel = dataViewModel;
        }

        protected override ErrorInfo? GetErrorMessage(string propName)
        {
            ErrorInfo? errorInfo = null;
            if (propName == nameof(SelectedDataViewModel))
            {
                foreach (InsertionWindowEditorDataViewModel dataViewModel in DataViewModels)
                {
                    // The null-forgiving access relies on every data view model having built its
                    // size editor in its constructor.
                    if (dataViewModel.HasErrors || dataViewModel.InsertionWindowStyleEditorViewModel!.HasErrors)
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationTabHasErrors, "Insertion window editor") };
                    }
                }
            }

            return errorInfo;
        }
    }
}
