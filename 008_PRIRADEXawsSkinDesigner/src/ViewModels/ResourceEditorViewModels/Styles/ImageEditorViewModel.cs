/*
 * Builds the image tab, giving every image except the "None" entry an editable data view model.
 * Changes to rows, or to the row list itself, mark the tab as changed. A property change on any
 * row re-validates the tab, except for Zoom and DisplayCheckerBoard. The tab reports a single
 * error when any row has errors.
 */
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles
{
    public class ImageEditorViewModel : EditorViewModelBase
    {
        #region Properties

        public ObservableCollection<ImageViewModel> Images;

        public string LocalWorkingFolderPath { get; }

        #endregion Properties

        #region Constructor

        /// <summary>
        /// Leaves no row selected when every image is "None" or the list is empty, because no row is
        /// created then.
        /// </summary>
        public ImageEditorViewModel(ObservableCollection<ImageViewModel> images, string localWorkingFolderPath, SkinEditorPageViewModel skinEditorPageViewModel) : base(EditorPages.TreeViewImageEditor.ToString(), skinEditorPageViewModel)
        {
            Images = images;
            LocalWorkingFolderPath = localWorkingFolderPath;
            foreach (var image in images)
            {
                if (!image.Key.Equals("None"))
                {
                    var dataViewModel = new ImageEditorDataViewModel(image, images);
                    AddImageDataViewModel(dataViewModel);
                }
            }

            SelectedDataViewModel = DataViewModels.FirstOrDefault();
            // This is subscribed after the loop, so the initial rows do not set HasChanges. It
            // listens to the row list, not to the image collection.
            DataViewModels.CollectionChanged += (sender, args) => HasChanges = true;
        }

        #endregion Constructor

        #region Methods

        public void AddImageDataViewModel(ImageEditorDataViewModel dataViewModel)
        {
            dataViewModel.PropertyChanged += (sender, args) =>
                {
                    // Changes to these two properties neither re-validate the tab nor mark it
                    // changed.
                    if (args.PropertyName.Equals("Zoom") || args.PropertyName.Equals("DisplayCheckerBoard"))
                    {
                        return;
                    }

                    Validate();
                    HasChanges = true;
                };
            DataViewModels.Add(dataViewModel);
            SelectedDataViewModel = dataViewModel;
            // Validates straight away, so a new row that already has errors shows up at tab level.
            Validate(nameof(SelectedDataViewModel));
        }

        public void ValidateSelectedDataViewModel()
        {
            // Lets outside code trigger a full re-validation of the tab.
            Validate();
        }


        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo error = null;
            switch (propName)
            {
                case nameof(SelectedDataViewModel):
                    foreach (var dataViewModel in DataViewModels)
                    {
                        // Only each row's own errors are checked here, since these rows have no
                        // color picker.
                        if (dataViewModel.HasErrors)
                        {
                            error = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationTabHasErrors, "Image editor") };
                        }
                    }

                    break;
            }

            return error;
        }

        #endregion Methods
    }
}
