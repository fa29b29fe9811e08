/*
 * Undoable command that adds a fixed list of skin element view models to the editor's Items
 * collection on Execute, and removes those same instances on UnExecute.
 */
using System.Collections.Generic;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.Commands;

public class AddCommand : ICommandUndoRedo
{
    private readonly SkinEditorViewModel _skinEditorViewModel;
    /// <summary>
    /// The caller's list is stored by reference, not copied, so any later change the caller makes
    /// to it changes what Execute and UnExecute add and remove.
    /// </summary>
    private readonly List<SkinElementViewModel> _skinElementViewModels;

    public AddCommand(SkinEditorViewModel skinEditorViewModel, List<SkinElementViewModel> skinElementViewModels)
    {
        _skinEditorViewModel = skinEditorViewModel;
        _skinElementViewModels = skinElementViewModels;
    }

    public void Execute()
    {
        foreach (var skinElementViewModel in _skinElementViewModels)
        {
            _skinEditorViewModel.Items.Add(skinElementViewModel);
        }
    }

    public void UnExecute()
    {
        foreach (var skinElementViewModel in _skinElementViewModels)
        {
            _skinEditorViewModel.Items.Remove(skinElementViewModel);
        }
    }
}
