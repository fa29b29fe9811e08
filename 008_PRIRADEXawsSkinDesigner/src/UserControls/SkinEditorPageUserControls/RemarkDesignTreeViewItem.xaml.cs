/*
 * A tree view item that exposes a RemarkDesignViewModel as a bindable dependency property for its
 * XAML. Apart from loading that markup, it has no code.
 */
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;

namespace PRIRADEX.aws.SkinDesigner.UserControls.SkinEditorPageUserControls
{
    /// <summary>
    /// Interaction logic for RemarkDesignTreeViewItem.xaml
    /// </summary>
    public partial class RemarkDesignTreeViewItem : TreeViewItem
    {
        /// <summary>
        /// Defaults to null. Bindings inside the item see no view model until one is set.
        /// </summary>
        public static readonly DependencyProperty RemarkDesignViewModelProperty =
            DependencyProperty.Register("RemarkDesignViewModel",
                typeof(RemarkDesignViewModel),
                typeof(RemarkDesignTreeViewItem),
                new PropertyMetadata(null));

        public RemarkDesignViewModel RemarkDesignViewModel
        {
            get => (RemarkDesignViewModel)GetValue(RemarkDesignViewModelProperty);
            set => SetValue(RemarkDesignViewModelProperty, value);
        }

        public RemarkDesignTreeViewItem()
        {
            InitializeComponent();
        }
    }
}
