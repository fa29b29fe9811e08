using PRIRADEX.helpMe.Admin.ViewModels;
using System.Collections.Generic;
using System.Linq;

namespace PRIRADEX.helpMe.Admin.Interfaces
{
    /// <summary>
    /// Tree node that propagates child error state upward and can expand its ancestors.
    /// </summary>
    public interface IParentService
    {
        IParentService Parent { get; set; }

        /// <summary>
        /// Gets whether the parent has children with errors
        /// </summary>
        bool HasChildError { get; }

        void RemoveChild(IParentService child);
        /// <summary>
        /// Children report their own error state here, and the parent aggregates it into
        /// HasChildError.
        /// </summary>
        void SetErrorState(ViewModels.HtmlCreateSupportCaseModel.HtmlDropdownViewModel sender, bool hasError);
        void ResetErrorStateOfAllChilds();
        /// <summary>
        /// Clears the ids used by all descendants, for example before they are reassigned.
        /// </summary>
        void RemoveAllChildsUsedIds();
        /// <summary>
        /// Expands this node's ancestors so a nested item becomes visible.
        /// </summary>
        void ExpandParent();

        /// <summary>
        /// Gets a list of parent objects, going from the root to this instance.
        /// This allows to determine whether an object is child of an object.
        /// </summary>
        /// <param name="path">The list to save the parents to. Should be empty on first call externally.</param>
        /// <returns></returns>
        List<IParentService> GetPath(List<IParentService> path);
	}
}
