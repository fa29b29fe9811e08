/*
 * Editor tab for text box styles. TextBoxStyleEditorDataViewModel wraps one SkinTextboxStyle:
 * choosing an alignment or font style writes straight through to the style, and its Id is checked
 * against the Ids of all styles. TextBoxStyleEditorViewModel lists every Alignment value, creates
 * one data view model per style and selects the first. On any data view model change it validates
 * and sets HasChanges. Adding or removing styles also sets HasChanges, and the tab reports an
 * error while any entry has one.
 */
using System.Collections.ObjectModel;
using System.Linq;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Helper;
using System;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles
{
    public class TextBoxStyleEditorDataViewModel : EditorDataViewModelBase
    {
        #region Fields

        private SkinTextboxStyle _textBoxStyle;
        private SkinTextboxStyle.Alignment _selectedTextAlignment;
        private SkinFontStyle _selectedFontStyle;

        #endregion

        #region Properties

        /// <summary>
        /// The full style list, shared with the editor and used for the Id check.
        /// </summary>
        public ObservableCollection<SkinTextboxStyle> TextBoxStyles { get; }

        public SkinTextboxStyle TextBoxStyle
        {
            get => _textBoxStyle;
            set => FirePropertyChangedIfChanged(value != _textBoxStyle, () => _textBoxStyle = value);
        }

        public SkinTextboxStyle.Alignment SelectedTextAlignment
        {
            get => _selectedTextAlignment;
            // Writes through to the model, so TextBoxStyle must be set before this setter runs
            // with a new value.
            set => FirePropertyChangedIfChanged(value != _selectedTextAlignment, () =>
            {
                _selectedTextAlignment = value;
                TextBoxStyle.TextAlignment = value;
            });
        }

        public SkinFontStyle SelectedFontStyle
        {
            get => _selectedFontStyle;
            set => FirePropertyChangedIfChanged(value != _selectedFontStyle, () =>
            {
                _selectedFontStyle = value;
                TextBoxStyle.FontStyle = value;
            });
        }

        #endregion

        #region Constructor

        public TextBoxStyleEditorDataViewModel(SkinTextboxStyle textBoxStyle,
            ObservableCollection<SkinTextboxStyle> textBoxStyles) : base(textBoxStyle)
        {
            // TextBoxStyle is assigned first because the two selections below write into it. They
            // copy the style's own values, so at most the same values are written back. When a
            // value equals the field's default, the condition is false and the field already holds
            // that value.
            TextBoxStyle = textBoxStyle;
            TextBoxStyles = textBoxStyles;
            Id = textBoxStyle.Id;
            SelectedFontStyle = textBoxStyle.FontStyle;
            SelectedTextAlignment = textBoxStyle.TextAlignment;
        }

        #endregion

        #region Methods

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;

            switch (propName)
            {
                case nameof(Id):
                    // The candidate list holds every style's Id, this style's included.
                    errorInfo = GetIdErrorInfo(Id, TextBoxStyles.Select(b => b.Id));
                    break;
                default:
                    break;
            }

            return errorInfo;
        }

        #endregion
    }

    public class TextBoxStyleEditorViewModel : EditorViewModelBase
    {
        #region Properties

        public ObservableCollection<SkinTextboxStyle> TextBoxStyles { get; }
        public ObservableCollection<SkinFontStyle> FontStyles { get; }

        /// <summary>
        /// Filled in the constructor with every Alignment value, in order of their underlying
        /// values.
        /// </summary>
        public ObservableCollection<SkinTextboxStyle.Alignment> TextAlignments { get; set; } =
            new ObservableCollection<SkinTextboxStyle.Alignment>();

        public AddDeleteTextBoxViewModel AddDeleteTextBoxViewModel { get; } = new AddDeleteTextBoxViewModel();

        #endregion

        #region Constructor

        public TextBoxStyleEditorViewModel(ObservableCollection<SkinTextboxStyle> textBoxStyles,
            ObservableCollection<SkinFontStyle> fontStyles, SkinEditorPageViewModel skinEditorPageViewModel) : base("TabHeaderTextBoxStyles", skinEditorPageViewModel)
        {
            TextBoxStyles = textBoxStyles;
            FontStyles = fontStyles;

            foreach (var textAlignment in Enum.GetValues(typeof(SkinTextboxStyle.Alignment)))
            {
                TextAlignments.Add((SkinTextboxStyle.Alignment)textAlignment);
            }

            foreach (var textBoxStyle in textBoxStyles)
            {
                AddTextBoxStyleEditorDataViewModel(new TextBoxStyleEditorDataViewModel(textBoxStyle, textBoxStyles));
            }

            // Replaces the selection of the last added entry with the first entry. An empty style
            // list makes First throw.
            SelectedDataViewModel = DataViewModels.First();

            TextBoxStyles.CollectionChanged += (sender, args) =>
            {
                HasChanges = true;
            };
        }

        #endregion

        #region Methods

        public void AddTextBoxStyleEditorDataViewModel(TextBoxStyleEditorDataViewModel dataViewModel)
        {
            // Attached after the data view model is built, so its constructor's property changes
            // do not mark the tab changed.
            dataViewModel.PropertyChanged += (sender, args) =>
            {
                Validate(); HasChanges = true; 
            };

            DataViewModels.Add(dataViewModel);
            SelectedDataViewModel = dataViewModel;
        }
        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;
            switch (propName)
            {
                // As in the string editor, any entry with errors yields one tab message and none
                // yields null; other property names are not checked.
                case nameof(SelectedDataViewModel):
                {
                    foreach (EditorDataViewModelBase dataViewModel in DataViewModels)
                    {
                        if (dataViewModel.HasErrors)
                        {
                            errorInfo = new ErrorInfo
                            {
                                ErrorMessage = string.Format(Properties.Resources.ValidationTabHasErrors,
                                    "TextBox style editor")
                            };
                        }
                    }

                    break;
                }
                default:
                    break;
            }

            return errorInfo;
        }
        #endregion
    }
}
