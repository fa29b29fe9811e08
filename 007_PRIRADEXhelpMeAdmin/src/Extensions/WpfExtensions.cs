using System.Collections;
using System.Diagnostics;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace PRIRADEX.helpMe.Admin.Extensions
{
    public static class MessageBoxHelper
    {
        /// <summary>
        /// A message box owned by (and so centred on) the given window; without one, a plain message box.
        /// </summary>
        public static MessageBoxResult ShowCentered(string messageBoxText, string caption, MessageBoxButton button, MessageBoxImage icon, Window owner)
        {
            return owner != null
                ? MessageBox.Show(owner, messageBoxText, caption, button, icon)
                : MessageBox.Show(messageBoxText, caption, button, icon);
        }
    }

    public static class LinkExtension
    {
        private const string PRODUCT_WEBSITE_ADDRESS = "https://go.vendor-docs.example/helpme-website";

        /// <summary>
        /// Opens the product website in the browser, in the current user interface language.
        /// </summary>
        public static void OpenProductWebsiteWithCurrentLanguage()
        {
            try
            {
                Process.Start($"{PRODUCT_WEBSITE_ADDRESS}/{CultureInfo.CurrentUICulture.TwoLetterISOLanguageName}");
            }
            catch
            {
                // no browser available
            }
        }
    }

    public static class ControlExtensions
    {
        /// <summary>
        /// Brings the selected item into view and gives it the keyboard focus.
        /// </summary>
        public static void FocusSelectedItem(this ListView listView)
        {
            if (listView.SelectedItem == null)
            {
                listView.Focus();
                return;
            }

            listView.ScrollIntoView(listView.SelectedItem);
            listView.UpdateLayout();
            if (listView.ItemContainerGenerator.ContainerFromItem(listView.SelectedItem) is ListViewItem item)
            {
                item.Focus();
                Keyboard.Focus(item);
            }
            else
            {
                listView.Focus();
            }
        }

        /// <summary>
        /// Removes the selected item from the collection and selects its successor (else its predecessor).
        /// </summary>
        public static void RemoveAndUpdateSelectedItem(this ListView listView, IList collectionToRemoveFrom)
        {
            var index = listView.SelectedIndex;
            if (index < 0 || listView.SelectedItem == null)
            {
                return;
            }

            collectionToRemoveFrom.Remove(listView.SelectedItem);
            if (collectionToRemoveFrom.Count > 0)
            {
                listView.SelectedIndex = index < collectionToRemoveFrom.Count ? index : collectionToRemoveFrom.Count - 1;
                listView.FocusSelectedItem();
            }
        }

        /// <summary>
        /// Focuses the text box and puts the caret after its text.
        /// </summary>
        public static void FocusAndSetCaret(this TextBox textBox)
        {
            textBox.Focus();
            Keyboard.Focus(textBox);
            textBox.CaretIndex = textBox.Text?.Length ?? 0;
        }
    }
}
