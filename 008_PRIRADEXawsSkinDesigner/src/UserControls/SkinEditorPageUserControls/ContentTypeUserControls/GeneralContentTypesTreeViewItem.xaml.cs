/*
 * A tree view item that exposes a GeneralContentTypeViewModel as a bindable dependency property
 * for its XAML. Apart from loading that markup, it has no code.
 */
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.ContentTypeViewModels;

namespace PRIRADEX.aws.SkinDesigner.UserControls.SkinEditorPageUserControls.ContentTypeUserControls
{
    /// <summary>
    /// Interaction logic for GeneralContentTypesTreeViewItem.xaml
    /// </summary>
    public partial class GeneralContentTypesTreeViewItem : TreeViewItem
    {
        /// <summary>
        /// Defaults to null, so the item's bindings have no view model until one is assigned.
        /// </summary>
        public static readonly DependencyProperty GeneralContentTypeViewModelProperty =
            DependencyProperty.Register("GeneralContentTypeViewModel",
                typeof(GeneralContentTypeViewModel),
                typeof(GeneralContentTypesTreeViewItem),
                new PropertyMetadata(null));

        public GeneralContentTypeViewModel GeneralContentTypeViewModel
        {
            get => (GeneralContentTypeViewModel)GetValue(GeneralContentTypeViewModelProperty);
            set => SetValue(GeneralContentTypeViewModelProperty, value);
        }

        public GeneralContentTypesTreeViewItem()
        {
            InitializeComponent();
        }
    }
}
