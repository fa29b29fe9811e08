using System.Windows;
using System.Windows.Controls;

namespace PRIRADEX.helpMe.Admin.Controls
{
    /// <summary>
    /// The text box with the "+" placeholder menu, for text over several lines (request bodies).
    /// </summary>
    public class MultilineTextboxWithVariableAdd : TextboxWithVariableAdd
    {
        public MultilineTextboxWithVariableAdd()
        {
            txtInput.AcceptsReturn = true;
            txtInput.AcceptsTab = true;
            txtInput.TextWrapping = TextWrapping.Wrap;
            txtInput.VerticalContentAlignment = VerticalAlignment.Top;
            txtInput.VerticalScrollBarVisibility = ScrollBarVisibility.Auto;
            menuAdd.VerticalAlignment = VerticalAlignment.Top;
        }
    }
}
