/*
 * Removes a fixed set of element view models from the editor's Items on Execute and adds the same
 * instances back on UnExecute, so one command object can be undone and redone repeatedly.
 */
using System.Collections.Generic;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.Commands
{
    public class DeleteCommand : ICommandUndoRedo
    {
        /// <summary>
        /// This list is held by reference and is not copied, so the caller must not change it after
        /// creating the command or undo and redo act on the changed contents.
        /// </summary>
        private readonly List<SkinElementViewModel> _skinElementViewModels;
        private readonly SkinEditorViewModel _skinEditorViewModel;

        public DeleteCommand(List<SkinElementViewModel> skinElementViewModels, SkinEditorViewModel skinEditorViewModel)
        {
            _skinEditorViewModel = skinEditorViewModel;
            _skinElementViewModels = skinElementViewModels;
        }


        public void Execute()
        {
            foreach (var skinElementViewModel in _skinElementViewModels)
            {
                _skinEditorViewModel.Items.Remove(skinElementViewModel);
            }
        }

        public void UnExecute()
        {
            foreach (var skinElementViewModel in _skinElementViewModels)
            {
                _skinEditorViewModel.Items.Add(skinElementViewModel);
            }
        }
    }
}
