/*
 * A WPF text entry with add, copy and remove buttons that keeps its text in step with an
 * AddDeleteTextBoxViewModel and reports user actions as bubbling routed events (AddId, CopyId,
 * RemoveId). The ViewModel property's change callback moves a PropertyChanged subscription from
 * the old view model to the new one. After that, any change on the view model copies its Text into
 * this control's Text. An add request can come from the add button or the Return key. It is
 * dropped while the view model reports errors, and the text is cleared after the event has been
 * raised.
 */
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels;

namespace PRIRADEX.aws.SkinDesigner.UserControls.ResourceUserControls
{
    /// <summary>
    /// Interaction logic for AddDeleteTextBox.xaml
    /// </summary>
    public partial class AddDeleteTextBox : UserControl
    {
        /// <summary>
        /// Detaches the handler from the replaced view model so it no longer pushes text into this
        /// control, then attaches it to the new one. Null old or new values fail the type patterns
        /// and are skipped.
        /// </summary>
        private static void PropertyChangedCallback(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var userControl = (AddDeleteTextBox) d;
            if (e.OldValue is AddDeleteTextBoxViewModel oldViewModel)
            {
                oldViewModel.PropertyChanged -= userControl.ViewModelOnPropertyChanged;
            }
            if (e.NewValue is AddDeleteTextBoxViewModel newViewModel)
            {
                newViewModel.PropertyChanged += userControl.ViewModelOnPropertyChanged;
            }
        }

        /// <summary>
        /// The constructor replaces this default with an instance of its own before any value is
        /// assigned.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty =
            DependencyProperty.Register("ViewModel",
                typeof(AddDeleteTextBoxViewModel),
                typeof(AddDeleteTextBox),
                new PropertyMetadata(new AddDeleteTextBoxViewModel(),PropertyChangedCallback));

        public AddDeleteTextBoxViewModel ViewModel
        {
            get => (AddDeleteTextBoxViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        public static readonly RoutedEvent AddIdEvent =
            EventManager.RegisterRoutedEvent("AddId", 
                RoutingStrategy.Bubble, 
                typeof(RoutedEventHandler), 
                typeof(AddDeleteTextBox));

        public event RoutedEventHandler AddId
        {
            add => AddHandler(AddIdEvent, value);
            remove => RemoveHandler(AddIdEvent, value);
        }

        /// <summary>
        /// While ViewModel.HasErrors is true nothing is raised and the text is kept so the user can
        /// correct it. Routed event handlers run synchronously inside RaiseEvent, so they still see
        /// the entered text. It is cleared only after they return.
        /// </summary>
        private void RaiseAddIdEvent()
        {
            if (ViewModel.HasErrors)
            {
                return;
            }
            if (AddIdEvent != null)
            {
                RaiseEvent(new RoutedEventArgs(AddIdEvent));
            }
            // Clearing the view model text resets the box for the next entry once the add has been
            // reported.
            ViewModel.Text = string.Empty;
        }

        public static readonly RoutedEvent CopyIdEvent =
            EventManager.RegisterRoutedEvent("CopyId", 
                RoutingStrategy.Bubble, 
                typeof(RoutedEventHandler), 
                typeof(AddDeleteTextBox));

        public event RoutedEventHandler CopyId
        {
            add => AddHandler(CopyIdEvent, value);
            remove => RemoveHandler(CopyIdEvent, value);
        }

        public static readonly RoutedEvent RemoveIdEvent =
            EventManager.RegisterRoutedEvent("RemoveId", 
                RoutingStrategy.Bubble, 
                typeof(RoutedEventHandler), 
                typeof(AddDeleteTextBox));

        public event RoutedEventHandler RemoveId
        {
            add => AddHandler(RemoveIdEvent, value);
            remove => RemoveHandler(RemoveIdEvent, value);
        }

        public static readonly DependencyProperty TextProperty =
            DependencyProperty.Register("Text",
                typeof(string),
                typeof(AddDeleteTextBox),
                new PropertyMetadata(string.Empty));

        /// <summary>
        /// The CLR setter also writes ViewModel.Text. WPF bindings and direct SetValue calls on
        /// TextProperty bypass this setter, so only code that assigns Text through the property
        /// reaches the view model this way.
        /// </summary>
        public string Text
        {
            get => (string)GetValue(TextProperty);
            set
            {
                SetValue(TextProperty, value);

                ViewModel.Text = value;
            }
        }

        public AddDeleteTextBox()
        {
            // Gives this box its own view model. The subscription and later replacements are
            // wired in PropertyChangedCallback.
            SetCurrentValue(ViewModelProperty, new AddDeleteTextBoxViewModel());

            InitializeComponent();
        }

        /// <summary>
        /// Ignores e.PropertyName, so a change to any view model property re-copies its Text.
        /// Through the Text setter, that value is also written back to the view model.
        /// </summary>
        private void ViewModelOnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            Text = ViewModel.Text;
        }

        private void btnAddId_OnClick(object sender, RoutedEventArgs e)
        {
            RaiseAddIdEvent();
        }

        /// <summary>
        /// Only the Return key submits. Other keys just edit the text.
        /// </summary>
        private void txt_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key != Key.Return) { return; }

            RaiseAddIdEvent();
        }

        /// <summary>
        /// The event carries no payload. Handlers identify the box from the event's source, which
        /// RaiseEvent sets to this control.
        /// </summary>
        private void btnRemove_OnClick(object sender, RoutedEventArgs e)
        {
            if (RemoveIdEvent != null)
            {
                RaiseEvent(new RoutedEventArgs(RemoveIdEvent));
            }
        }

        /// <summary>
        /// Raises CopyId with no payload, like RemoveId, leaving the copy itself to whoever handles
        /// the bubbled event.
        /// </summary>
        private void btnCopy_OnClick(object sender, RoutedEventArgs e)
        {
            if (RemoveIdEvent != null)
            {
                RaiseEvent(new RoutedEventArgs(CopyIdEvent));
            }
        }
    }
}
