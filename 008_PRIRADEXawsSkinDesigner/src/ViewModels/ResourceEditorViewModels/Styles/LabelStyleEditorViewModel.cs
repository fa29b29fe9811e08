/*
 * Builds the label-style editor tab over a shared list of label styles. The constructor creates
 * one data view model per style, then selects the first one. Each data view model revalidates and
 * marks the tab changed whenever one of its properties changes. Adding or removing styles in the
 * shared list also marks changes.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles {
  public class LabelStyleEditorViewModel : EditorViewModelBase {
    public ObservableCollection<SkinLabelStyle> LabelStyles { get; }
    public ObservableCollection<SkinFontStyle> FontStyles { get; }
    /// <summary>
    /// Filled once in the constructor with every Alignment value, in enum declaration order.
    /// </summary>
    public ObservableCollection<Alignment> TextAlignments { get; } = new ObservableCollection<Alignment>();

    public AddDeleteTextBoxViewModel AddDeleteTextBoxViewModel { get; } = new AddDeleteTextBoxViewModel();

    public LabelStyleEditorViewModel(ObservableCollection<SkinLabelStyle> labelStyles, ObservableCollection<SkinFontStyle> fontStyles, SkinEditorPageViewModel skinEditorPageViewModel) : base("TabHeaderLabelStyles", skinEditorPageViewModel) {
      LabelStyles = labelStyles;
      FontStyles = fontStyles;
      foreach (var enumValue in Enum.GetValues(typeof(Alignment))) {
        TextAlignments.Add((Alignment)enumValue);
      }
      foreach (var labelStyle in labelStyles) {
        AddLabelStyleEditorDataViewModel(new LabelStyleEditorDataViewModel(labelStyle, labelStyles));
      }
      // Replaces the selection left by the loop, which was the last added item. First() throws if
      // DataViewModels is empty.
      SelectedDataViewModel = DataViewModels.First();
      LabelStyles.CollectionChanged += (sender, args) => HasChanges = true;
    }

    public void AddLabelStyleEditorDataViewModel(LabelStyleEditorDataViewModel dataViewModel) {
      dataViewModel.PropertyChanged += (sender, args) => {
        Validate();
        HasChanges = true;
      };
      DataViewModels.Add(dataViewModel);
      // Every added view model becomes the selection.
      SelectedDataViewModel = dataViewModel;
    }

    protected override ErrorInfo GetErrorMessage(string propName) {
      ErrorInfo result = null;
      if (propName == nameof(SelectedDataViewModel)) {
        // A single data view model with errors is enough to produce the tab error. Property names
        // other than SelectedDataViewModel return null.
        foreach (var dataViewModel in DataViewModels) {
          if (dataViewModel.HasErrors) {
            result = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationTabHasErrors, "Label style editor") };
          }
        }
      }
      return result;
    }

  }
}
