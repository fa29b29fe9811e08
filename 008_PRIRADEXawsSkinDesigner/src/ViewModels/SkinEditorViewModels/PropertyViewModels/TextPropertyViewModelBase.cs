/*
 * View model for the text property panel of a textbox or label skin element. The constructor looks
 * up the element's localized string by Id, first in the static list and then in the dynamic list.
 * From that result it sets the text type and the selected string. The string editor command
 * selects that string in the page's string editor and opens the editor's tab, but only for static
 * text.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Input;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using static PRIRADEX.aws.SkinDesigner.CustomTypes.TextValue;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.PropertyViewModels;

public class TextPropertyViewModelBase : PropertiesViewModelBase
{
    private ICommand _openStringEditorCommand;
    private TextValueType _textType;
    private LocalizedString _selectedLocalizedString;

    /// <summary>
    /// Created on first access and reused afterwards.
    /// </summary>
    public ICommand OpenStringEditorCommand
        => _openStringEditorCommand ??= new CommandHandler(OpenStringEditor);

    public string Header { get; }

    public ObservableCollection<LocalizedString> DynamicStrings { get; }

    public ObservableCollection<LocalizedString> StaticStrings { get; }

    public TextValueType TextType
    {
        get => _textType;

        set => FirePropertyChangedIfChanged(
            value != _textType, () => { _textType = value; });
    }

    public LocalizedString SelectedLocalizedString
    {
        get => _selectedLocalizedString;

        // The condition given to FirePropertyChangedIfChanged is false for null as well as for the
        // current value.
        set => FirePropertyChangedIfChanged(
            value != _selectedLocalizedString
            && value != null, () => { _selectedLocalizedString = value; });
    }

    public TextPropertyViewModelBase(SkinEditorPageViewModel skinEditorPageViewModel,
        ObservableCollection<LocalizedString> staticStrings,
        ObservableCollection<LocalizedString> dynamicStrings,
        TextValueType textType,
        SkinElementViewModel skinElementViewModel,
        ObservableCollection<SkinElementViewModel> skinElementViewModels,
        RemarkTemplateType remarkTemplateType,
        WindowSize windowSize) : base(skinEditorPageViewModel,
        skinElementViewModel,
        skinElementViewModels,
        remarkTemplateType,
        windowSize)
    {
        // Written to the field directly, without the property's notification. For element types
        // the switch does not handle, this value stays, Header stays null and no string is
        // selected.
        _textType = textType;
        StaticStrings = staticStrings;
        DynamicStrings = dynamicStrings;
        switch (skinElementViewModel)
        {
            case SkinElementTextboxViewModel:
                Header = string.Format(Resources.TextPropertiesHeader, "TextBox");

                {
                    var staticValue = StaticStrings.FirstOrDefault(
                        i => i.Id.Equals(
                            (skinElementViewModel as SkinElementTextboxViewModel)!.LocalizedString.Id));
                    var dynamicValue = DynamicStrings.FirstOrDefault(
                        i => i.Id.Equals((
                            skinElementViewModel as SkinElementTextboxViewModel)!.LocalizedString.Id));
                    // A match in the static list wins even if the Id is also in the dynamic list,
                    // and an Id found in neither list still yields Dynamic. Example: an Id present
                    // only in DynamicStrings gives Dynamic with that entry selected.
                    TextType = staticValue != null ? TextValueType.Static : TextValueType.Dynamic;
                    // When neither list has the Id this passes null, so the selection is left
                    // null.
                    SelectedLocalizedString = staticValue ?? dynamicValue;
                    break;
                }

            // Same lookup as the textbox case, reading the Id from the label element.
            case SkinElementLabelViewModel:
            {
                Header = string.Format(Resources.TextPropertiesHeader, "Label");
                    var staticValue = StaticStrings.FirstOrDefault(
                        i => i.Id.Equals(
                            (skinElementViewModel as SkinElementLabelViewModel)!.LocalizedString.Id));
                    var dynamicValue = DynamicStrings.FirstOrDefault(
                        i => i.Id.Equals((
                            skinElementViewModel as SkinElementLabelViewModel)!.LocalizedString.Id));
                    TextType = staticValue != null ? TextValueType.Static : TextValueType.Dynamic;
                    SelectedLocalizedString = staticValue ?? dynamicValue;
                    break;
            }
        }
    }

    private void OpenStringEditor()
    {
        // Only static text is opened in the string editor; for dynamic text the command does
        // nothing.
        if (TextType != TextValueType.Static)
        {
            return;
        }

        var stringEditorViewModel = SkinEditorPageViewModel.StringEditorViewModel;

        // Each data view model is cast to StringEditorDataViewModel and matched on
        // LocalizedStringId; with no match, FirstOrDefault gives null as the selection.
        stringEditorViewModel.SelectedDataViewModel = stringEditorViewModel.DataViewModels.FirstOrDefault(
            dataViewModel => ((StringEditorDataViewModel)dataViewModel).LocalizedStringId == SelectedLocalizedString.Id);

        // The selection is made first, so the tab opens with the matching entry already selected.
        SkinEditorPageViewModel.OpenUserControlViewModelTab(stringEditorViewModel);
    }
}
