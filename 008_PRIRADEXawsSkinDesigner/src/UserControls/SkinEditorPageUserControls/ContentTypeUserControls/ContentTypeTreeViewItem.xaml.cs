/*
 * A tree view item that exposes three bindable dependency properties: a content type string and
 * two SkinEditorViewModel references, FullScreenEditorViewModel and InsertionEditorViewModel.
 * Apart from loading its XAML, it has no logic in code.
 */
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;

namespace PRIRADEX.aws.SkinDesigner.UserControls.SkinEditorPageUserControls.ContentTypeUserControls
{
    /// <summary>
    /// Interaction logic for ContentTypeTreeViewItem.xaml
    /// </summary>
    public partial class ContentTypeTreeViewItem : TreeViewItem
    {
        /// <summary>
        /// Defaults to an empty string rather than null, so markup bound to it before a value is
        /// set sees "".
        /// </summary>
        public static readonly DependencyProperty ContentTypeProperty =
            DependencyProperty.Register("ContentType",
                typeof(string),
                typeof(ContentTypeTreeViewItem),
                new PropertyMetadata(string.Empty));

        public string ContentType
        {
            get => (string)GetValue(ContentTypeProperty);
            set => SetValue(ContentTypeProperty, value);
        }

        /// <summary>
        /// Defaults to null. Anything bound to it sees no view model until one is assigned.
        /// </summary>
        public static readonly DependencyProperty FullScreenEditorViewModelProperty =
            DependencyProperty.Register("FullScreenEditorViewModel",
                typeof(SkinEditorViewModel),
                typeof(ContentTypeTreeViewItem),
                new PropertyMetadata(null));

        public SkinEditorViewModel FullScreenEditorViewModel
        {
            get => (SkinEditorViewModel)GetValue(FullScreenEditorViewModelProperty);
            set => SetValue(FullScreenEditorViewModelProperty, value);
        }

        /// <summary>
        /// Also defaults to null and is independent of FullScreenEditorViewModel. The two may hold
        /// different view models or the same one.
        /// </summary>
        public static readonly DependencyProperty InsertionEditorViewModelProperty =
            DependencyProperty.Register("InsertionEditorViewModel",
                typeof(SkinEditorViewModel),
                typeof(ContentTypeTreeViewItem),
                new PropertyMetadata(null));

        public SkinEditorViewModel InsertionEditorViewModel
        {
            get => (SkinEditorViewModel)GetValue(InsertionEditorViewModelProperty);
            set => SetValue(InsertionEditorViewModelProperty, value);
        }

        public ContentTypeTreeViewItem()
        {
            InitializeComponent();
        }
    }
}
