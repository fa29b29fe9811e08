/*
 * Holds two separate settable flags for a node's expanded and selected state in a tree view.
 */
namespace PRIRADEX.helpMe.Admin.Interfaces
{
    public interface ITreeViewSelectable
    {
        bool IsExpandedInTreeView { get; set; }
        bool IsSelectedInTreeView { get; set; }
    }
}
