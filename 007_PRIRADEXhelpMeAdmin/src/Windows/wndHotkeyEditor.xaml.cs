/*
 * Runs a dialog that records a key combination the user presses and exposes it through the
 * bindable Hotkey property. The preview key handler builds the modifier set, ignores keys pressed
 * alone or with only Shift, and stores a new Hotkey for any non-modifier key. Enter without
 * modifiers closes the dialog once a Hotkey exists, and so does the save button.
 */
using PRIRADEX.helpMe.Admin.Classes;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace PRIRADEX.helpMe.Admin.Windows
{
  /// <summary>
  /// Interaction logic for wndHotkeyEditor.xaml
  /// </summary>
  public partial class wndHotkeyEditor : Window
  {
    public static readonly DependencyProperty HotkeyProperty = DependencyProperty.Register(nameof(Hotkey), typeof(Hotkey), typeof(wndHotkeyEditor), new PropertyMetadata(default(Hotkey)));

    public Hotkey Hotkey
    {
      get { return (Hotkey)GetValue(HotkeyProperty); }
      set { SetValue(HotkeyProperty, value); }
    }

    public wndHotkeyEditor()
    {
      InitializeComponent();
    }

    private void btnSave_Click(object sender, RoutedEventArgs e)
    {
      DialogResult = true;
    }

    private void root_PreviewKeyDown(object sender, KeyEventArgs e)
    {
      // Every key is swallowed here, so keystrokes never reach the window's controls.
      e.Handled = true;

      var modifierKeys = Keyboard.Modifiers;

      //map the full key from system key if required
      Key key = e.Key;
      // Alt combinations arrive as Key.System, with the real key in SystemKey; for example, Alt+F
      // yields F.
      if (key == Key.System)
        key = e.SystemKey;

      if (Keyboard.IsKeyDown(Key.LWin) || Keyboard.IsKeyDown(Key.RWin))
      {
        modifierKeys |= ModifierKeys.Windows;
      }

      if(modifierKeys==ModifierKeys.None)
      {
        //enter to accept value
          if (key == Key.Enter && Hotkey!=null)
          DialogResult = true;

        return;
      }

      //only shift modifier do not allow
      if(modifierKeys.HasFlag(ModifierKeys.Shift) && !modifierKeys.HasFlag(ModifierKeys.Alt) && !modifierKeys.HasFlag(ModifierKeys.Control) && !modifierKeys.HasFlag(ModifierKeys.Windows) )
      {
        return;
      }

      switch (key)
      {
        // Modifier keys themselves never become the main key, so holding Ctrl keeps the previous
        // Hotkey until a real key arrives.
        case Key.Clear:
        case Key.LWin:
        case Key.RWin:
        case Key.Apps:
        case Key.LeftShift:
        case Key.RightShift:
        case Key.LeftCtrl:
        case Key.RightCtrl:
        case Key.LeftAlt:
        case Key.RightAlt:
        case Key.OemClear:
          break;

        default:
          Hotkey = new Hotkey(key, modifierKeys);
          break;
      }

    }
  }
}
