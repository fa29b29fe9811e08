/*
 * Holds a key and modifier combination. Each setter passes an inequality check and its property
 * name to the base class's NotifyIf. The combination can be written out with either the key's name
 * or its virtual-key code in hex.
 */
using PRIRADEX.helpMe.Admin.Models;
using System.Text;
using System.Windows.Input;

namespace PRIRADEX.helpMe.Admin.Classes {
    public class Hotkey : BaseNotifyProperty {
        private Key _key;
        private ModifierKeys _modifiers;
        public Key Key {
            get { return _key; }
            set { NotifyIf(_key != value, () => { _key = value; }, "Key"); } 
        }
        public ModifierKeys Modifiers {
            get { return _modifiers; }
            set { NotifyIf(_modifiers != value, () => { _modifiers = value; }, "Modifiers"); }
        }

        public Hotkey(Key key, ModifierKeys modifiers) {
            Key = key;
            Modifiers = modifiers;
        }

        public override string ToString() {
            StringBuilder str = new StringBuilder();
            AppendModifiers(str);

            str.Append(Key);
            return str.ToString();
        }
        public string ToHexString() {
            StringBuilder str = new StringBuilder();
            AppendModifiers(str);
            // Converts the WPF Key to its Win32 virtual-key code, so Key.A gives 65, written as
            // 0x41.
            str.Append($"0x{KeyInterop.VirtualKeyFromKey(Key):X}");

            return str.ToString();
        }
        /// <summary>
        /// Labels always come in the order Ctrl, Shift, Alt, Win, each followed by " + ", so
        /// Control|Alt with key A prints "Ctrl + Alt + A".
        /// </summary>
        private void AppendModifiers(StringBuilder str) {
            if (Modifiers.HasFlag(ModifierKeys.Control)) {
                str.Append("Ctrl + ");
            }
            if (Modifiers.HasFlag(ModifierKeys.Shift)) {
                str.Append("Shift + ");
            }
            if (Modifiers.HasFlag(ModifierKeys.Alt)) {
                str.Append("Alt + ");
            }
            if (Modifiers.HasFlag(ModifierKeys.Windows)) {
                str.Append("Win + ");
            }
        }
    }
}
