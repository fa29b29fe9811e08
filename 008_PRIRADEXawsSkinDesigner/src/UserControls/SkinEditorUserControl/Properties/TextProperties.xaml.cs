/*
 * Text property panel that switches an element's text between static and dynamic localized
 * strings. A ViewModel change callback rewires the two radio buttons and checks the one for the
 * new type. Checking a radio button sets the type and picks the first string of that kind, and the
 * two combo boxes pass a chosen entry to SelectedLocalizedString. Combo handlers are detached
 * while the code sets SelectedIndex so its own change is not taken as a user choice.
 */
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.PropertyViewModels;

namespace PRIRADEX.aws.SkinDesigner.UserControls.SkinEditorUserControl.Properties;

public partial class TextProperties : Properties
{
    public TextProperties()
    {
        InitializeComponent();
    }

    /// <summary>
    /// Adds the change callback to the inherited ViewModel property for this control type only.
    /// </summary>
    static TextProperties()
    {
        ViewModelProperty.OverrideMetadata(typeof(TextProperties),
            new PropertyMetadata(PropertyChangedCallback));
    }

    private static void PropertyChangedCallback(DependencyObject d, DependencyPropertyChangedEventArgs e)
    {
        var textPropertiesControl = (TextProperties)d;
        // Handlers are removed only when the previous value was a text view model, then added
        // again, so swapping one text view model for another keeps a single subscription each.
        if (e.OldValue is TextPropertyViewModelBase)
        {
            textPropertiesControl.rdbDynamic.Checked -= textPropertiesControl.RdbDynamicOnChecked;
            textPropertiesControl.rdbStatic.Checked -= textPropertiesControl.RdbStaticOnChecked;
        }

        textPropertiesControl.rdbDynamic.Checked += textPropertiesControl.RdbDynamicOnChecked;
        textPropertiesControl.rdbStatic.Checked += textPropertiesControl.RdbStaticOnChecked;
        // The radio button of the element's text type starts checked; its handler then returns
        // without a change.
        (e.NewValue is TextPropertyViewModelBase { TextType: TextValue.TextValueType.Dynamic }
            ? textPropertiesControl.rdbDynamic
            : textPropertiesControl.rdbStatic).IsChecked = true;
    }

    private void cmbStatic_SelectionChanged(object sender, SelectionChangedEventArgs e)
    {
        var comboBox = (ComboBox)sender;
        var selectedIndex = comboBox.SelectedIndex;
        // An index of -1 means no selection, and panels holding a non-text view model ignore the
        // change.
        if (selectedIndex == -1 || ViewModel is not TextPropertyViewModelBase textPropertyViewModel)
        {
            return;
        }

        var selectedLocalizedString = (LocalizedString)comboBox.Items[selectedIndex];
        textPropertyViewModel.SelectedLocalizedString = selectedLocalizedString;
    }

    private void cmbDynamic_SelectionChanged(object sender, SelectionChangedEventArgs e)
    {
        var comboBox = (ComboBox)sender;
        var selectedIndex = comboBox.SelectedIndex;
        if (selectedIndex == -1 || ViewModel is not TextPropertyViewModelBase textPropertyViewModel)
        {
            return;
        }
        var selectedLocalizedString = (LocalizedString)comboBox.Items[selectedIndex];
        textPropertyViewModel.SelectedLocalizedString = selectedLocalizedString;
    }

    private void RdbStaticOnChecked(object sender, RoutedEventArgs e)
    {
        // Returns when the view model is not a text view model or is already Static, which is the
        // case when the change callback checks this button itself.
        if (ViewModel is not TextPropertyViewModelBase { TextType: not TextValue.TextValueType.Static } textPropertyViewModel)
        {
            return;
        }

        cmbStatic.SelectionChanged -= cmbStatic_SelectionChanged;

        textPropertyViewModel.TextType = TextValue.TextValueType.Static;
        // First throws if StaticStrings is empty, so a switch to Static needs at least one static
        // string.
        textPropertyViewModel.SelectedLocalizedString = textPropertyViewModel.StaticStrings.First();
        
        cmbStatic.SelectedIndex = 0;
        cmbStatic.SelectionChanged += cmbStatic_SelectionChanged;
    }

    private void RdbDynamicOnChecked(object sender, RoutedEventArgs e)
    {
        if (ViewModel is not TextPropertyViewModelBase { TextType: not TextValue.TextValueType.Dynamic } textPropertyViewModel)
        {
            return;
        }

        cmbDynamic.SelectionChanged -= cmbDynamic_SelectionChanged;

        textPropertyViewModel.TextType = TextValue.TextValueType.Dynamic;
        textPropertyViewModel.SelectedLocalizedString = textPropertyViewModel.DynamicStrings.First();
        
        cmbDynamic.SelectedIndex = 0;
        cmbDynamic.SelectionChanged += cmbDynamic_SelectionChanged;
    }
}
