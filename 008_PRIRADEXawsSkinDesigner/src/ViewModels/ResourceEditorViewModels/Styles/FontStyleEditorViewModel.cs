/*
 * Builds the font style tab. It lists the system font family names in sorted order for the family
 * choice and wraps each font style in a data view model. Each row is wired so that any change
 * re-validates the tab and marks it changed. Adding to or removing from the font style collection
 * also marks changes. The tab reports a single error when any row, or any row's color picker, has
 * errors.
 */
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using System.Collections.ObjectModel;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles
{
    public class FontStyleEditorViewModel : EditorViewModelBase
    {
        #region Properties
        public ObservableCollection<SkinFontStyle> FontStyles { get; }
        public ObservableCollection<string> FontFamilies { get; } = new ObservableCollection<string>();

        public ObservableCollection<SkinLabelStyle> LabelStyles { get; }
        public ObservableCollection<SkinTextboxStyle> TextBoxStyles { get; }
        public ObservableCollection<SkinButtonStyle> ButtonStyles { get; }
        public AddDeleteTextBoxViewModel AddDeleteTextBoxViewModel { get; } = new AddDeleteTextBoxViewModel();

        #endregion Properties

        #region Constructor

        public FontStyleEditorViewModel(ObservableCollection<SkinFontStyle> fontStyles,
            ObservableCollection<SkinTextboxStyle> textBoxStyles,
            ObservableCollection<SkinLabelStyle> labelStyles,
            ObservableCollection<SkinButtonStyle> buttonStyles,
            SkinEditorPageViewModel skinEditorPageViewModel) : base(EditorPages.TabHeaderFontStyles.ToString(), skinEditorPageViewModel)
        {
            FontStyles = fontStyles;
            TextBoxStyles = textBoxStyles;
            LabelStyles = labelStyles;
            ButtonStyles = buttonStyles;
            foreach (var fontFamily in Fonts.SystemFontFamilies) //-- Need all fonts for font styles
            {
                // Only the family name string is kept, matching the string type of
                // SelectedFontFamily on each row.
                FontFamilies.Add(fontFamily.Source);
            }

            // Replaces the initializer's collection with a copy sorted by the default string
            // comparer. A get-only property can be reassigned like this only inside the
            // constructor.
            FontFamilies = new ObservableCollection<string>(FontFamilies.OrderBy(i => i));

            foreach (var fontStyle in fontStyles)
            {
                // Each add selects the new row, so the loop ends with the last style selected.
                AddFontStyleEditorDataViewModel(new FontStyleEditorDataViewModel(fontStyle, fontStyles));
            }

            // Resets the selection to the first row; First throws when there are no font styles.
            SelectedDataViewModel = DataViewModels.First();
            FontStyles.CollectionChanged += (sender, args) => HasChanges = true;
        }

        #endregion Constructor

        #region Methods
        
        public void AddFontStyleEditorDataViewModel(FontStyleEditorDataViewModel dataViewModel)
        {
            // Any property change on a row, including the re-raised color picker change, re-runs
            // tab validation and sets HasChanges.
            dataViewModel.PropertyChanged += (sender, args) =>
                {
                    Validate();
                    HasChanges = true;
                };
            DataViewModels.Add(dataViewModel);
            SelectedDataViewModel = dataViewModel;
        }

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo error = null;
            switch (propName)
            {
                case nameof(SelectedDataViewModel):
                    foreach (FontStyleEditorDataViewModel dataViewModel in DataViewModels)
                    {
                        // The picker is checked directly as well, and several failing rows still
                        // give one error, because each match assigns the same message.
                        if (dataViewModel.HasErrors || dataViewModel.ColorPickerViewModel.HasErrors)
                        {
                            error = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationTabHasErrors, "Font style editor") };
                        }
                    }

                    break;
            }

            return error;
        }

        #endregion Methods
    }
}
