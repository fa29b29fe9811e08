/*
 * A tree view item that exposes a ResolveContentTypeViewModel as a bindable dependency property
 * for its XAML. Apart from loading that markup, it has no code.
 */
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.ContentTypeViewModels;

namespace PRIRADEX.aws.SkinDesigner.UserControls.SkinEditorPageUserControls.ContentTypeUserControls
{
    /// <summary>
    /// Interaction logic for ResolveContentTypesTreeViewItem.xaml
    /// </summary>
    public partial class ResolveContentTypesTreeViewItem : TreeViewItem
    {
        /// <summary>
        /// Defaults to null, so the item's bindings have no view model until one is assigned.
        /// </summary>
        public static readonly DependencyProperty ResolveContentTypeViewModelProperty =
            DependencyProperty.Register("ResolveContentTypeViewModel",
                typeof(ResolveContentTypeViewModel),
                typeof(ResolveContentTypesTreeViewItem),
                new PropertyMetadata(null));

        public ResolveContentTypeViewModel ResolveContentTypeViewModel
        {
            get => (ResolveContentTypeViewModel)GetValue(ResolveContentTypeViewModelProperty);
            set => SetValue(ResolveContentTypeViewModelProperty, value);
        }

        public ResolveContentTypesTreeViewItem()
        {
            InitializeComponent();
        }
    }
}
