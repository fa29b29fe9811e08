/*
 * Edits the hotkey that triggers support message generation. The constructor parses stored text
 * such as "Ctrl+Shift+F12" into a Hotkey made of modifier flags and a key; blank text leaves the
 * hotkey null. The current Hotkey's PropertyChanged is forwarded as a change of
 * GenerateSupportMessageHotKey, so bindings refresh when the object is edited in place, not only
 * when it is replaced. There are no validation rules.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Input;
using PRIRADEX.helpMe.Admin.Classes;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class HotkeysViewModel : BaseSelectableAndValidatableViewModel
    {
        #region Fields

        private Hotkey _generateSupportMessageHotKey;

        #endregion

        #region Properties

        public Hotkey GenerateSupportMessageHotKey
        {
            get { return _generateSupportMessageHotKey; }
            set
            {
                NotifyIf(_generateSupportMessageHotKey != value, () =>
                {
                    // Detaches from the outgoing object before the swap so it no longer raises
                    // notifications here, then attaches to the new one. A null on either side is
                    // skipped.
                    if (_generateSupportMessageHotKey != null)
                    {
                        _generateSupportMessageHotKey.PropertyChanged -= GenerateSupportMessageHotKeyOnPropertyChanged;
                    }
                    _generateSupportMessageHotKey = value;
                    if (_generateSupportMessageHotKey != null)
                    {
                        _generateSupportMessageHotKey.PropertyChanged += GenerateSupportMessageHotKeyOnPropertyChanged;
                    }
                }, nameof(GenerateSupportMessageHotKey));
            }
        }

        #endregion

        #region Constructors

        public HotkeysViewModel(string generateSupportMessageHotKey)
        {
            if (string.IsNullOrWhiteSpace(generateSupportMessageHotKey))
            {
                return;
            }

            // ConvertToHotkey always returns a new object, so the handler is attached without a
            // null check.
            _generateSupportMessageHotKey = ConvertToHotkey(generateSupportMessageHotKey);
            _generateSupportMessageHotKey.PropertyChanged += GenerateSupportMessageHotKeyOnPropertyChanged;
        }

        #endregion

        /// <summary>
        /// Splits on '+', trims each part, and matches win, alt, ctrl and shift case-insensitively,
        /// OR-ing them into the modifiers. Any other part is a key. A part starting with "0x" is
        /// read as a hex Windows virtual-key code through KeyInterop. Otherwise the text is parsed
        /// as a Key enum name, which is case-sensitive. For example, "ctrl+ALT+F5" gives
        /// Control|Alt with Key.F5, and an unknown key name leaves Key.None.
        /// </summary>
        private Hotkey ConvertToHotkey(string input)
        {
            string[] inputParts = input.Split('+');
            ModifierKeys modifierKey = ModifierKeys.None;
            Key usedKey = Key.None;

            foreach (string inputPart in inputParts)
            {
                string inputPartTrimmed = inputPart.Trim();
                string inputPartLower = inputPartTrimmed.ToLower();

                if (inputPartLower == "win")
                {
                    modifierKey |= ModifierKeys.Windows;
                }
                else if (inputPartLower == "alt")
                {
                    modifierKey |= ModifierKeys.Alt;
                }
                else if (inputPartLower == "ctrl")
                {
                    modifierKey |= ModifierKeys.Control;
                }
                else if (inputPartLower == "shift")
                {
                    modifierKey |= ModifierKeys.Shift;
                }
                else
                {

                    // try to convert virtual key
                    if (inputPartLower.StartsWith("0x"))
                    {
                        if (int.TryParse(inputPartLower.Substring(2), NumberStyles.HexNumber, null, out int virtualKey))
                        {
                            usedKey = KeyInterop.KeyFromVirtualKey(virtualKey);
                        }
                    }

                    // no virtual key given -> try to convert input to key type
                    if (usedKey == Key.None)
                    {
                        Enum.TryParse(inputPartTrimmed, out usedKey);
                    }
                }
            }

            return new Hotkey(usedKey, modifierKey);
        }


        private void GenerateSupportMessageHotKeyOnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            OnPropertyChanged(nameof(GenerateSupportMessageHotKey));
        }

        protected override ErrorInfo GetErrorMessage(string propName) {
            return null;
        }
    }
}
