/*
 * Combines a path text box with a "..." button that opens a file dialog, laid out in a DockPanel.
 * The text box edits Text and the dialog writes Text, so both feed the same property. Text binds
 * two-way by default, so either change reaches the caller's bound source.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using OpenFileDialog = System.Windows.Forms.OpenFileDialog;

namespace PRIRADEX.helpMe.Admin.Controls
{
    /// <summary>
    /// A text box for a file path with a "..." button that picks the file in an open-file dialog.
    /// </summary>
    public class TextboxWithExplorerOption : UserControl
    {
        public static readonly DependencyProperty TextProperty = DependencyProperty.Register(
            nameof(Text), typeof(string), typeof(TextboxWithExplorerOption),
            new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault));

        public string Text
        {
            get => (string)GetValue(TextProperty);
            set => SetValue(TextProperty, value);
        }

        public TextboxWithExplorerOption()
        {
            var textBox = new TextBox();
            // PropertyChanged pushes each keystroke into Text at once rather than on loss of
            // focus.
            textBox.SetBinding(TextBox.TextProperty, new Binding(nameof(Text)) { Source = this, Mode = BindingMode.TwoWay, UpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged });

            var button = new Button { Content = "...", MinWidth = 24, Margin = new Thickness(2, 0, 0, 0) };
            button.Click += (sender, e) =>
            {
                // The dialog opens on the current path, with null passed as empty. CheckFileExists
                // false lets the user pick a path that does not exist yet.
                using (var dialog = new OpenFileDialog { FileName = Text ?? string.Empty, CheckFileExists = false })
                {
                    if (dialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                    {
                        // Cancel or close leaves Text unchanged.
                        Text = dialog.FileName;
                    }
                }
            };

            var panel = new DockPanel();
            // The button is docked right and added first, so the text box, as the last child,
            // fills the remaining width.
            DockPanel.SetDock(button, Dock.Right);
            panel.Children.Add(button);
            panel.Children.Add(textBox);
            Content = panel;
        }
    }
}
