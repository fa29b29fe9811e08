/*
 * Manages the undo and redo history of the skin editor with two stacks of commands. Each Add
 * method builds a command, runs it straight away, pushes it onto the undo stack and clears the
 * redo stack. Undo pops a command, reverses it and moves it to the redo stack; Redo does the
 * opposite. After each step the editor view model's HasUndoCommands and HasRedoCommands flags are
 * set again, so the UI can enable or disable its undo and redo actions.
 */
using System.Collections.Generic;
using System.Linq;
using PRIRADEX.aws.SkinDesigner.UndoRedo.Commands;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo;

public class UndoRedo
{
    private readonly SkinEditorViewModel _skinEditorViewModel;
    /// <summary>
    /// The top of each stack is the next command to redo or undo. A command moves between the two
    /// stacks and is never copied.
    /// </summary>
    private readonly Stack<ICommandUndoRedo> _redoCommands = new();
    private readonly Stack<ICommandUndoRedo> _undoCommands = new();

    public UndoRedo(SkinEditorViewModel skinEditorViewModel)
    {
        _skinEditorViewModel = skinEditorViewModel;

        // The constructor sets both flags to false, because the history starts out empty.
        skinEditorViewModel.HasUndoCommands = false;
        skinEditorViewModel.HasRedoCommands = false;
    }

    public void Undo()
    {
        // With an empty stack, the call returns without changing either stack or the flags.
        if (_undoCommands.Any() == false)
        {
            return;
        }

        var command = _undoCommands.Pop();
        command.UnExecute();
        // Pushing the reversed command onto the redo stack lets Redo run the same instance again.
        // For example, undoing two moves in a row leaves both on the redo stack, with the earlier
        // move on top.
        _redoCommands.Push(command);

        SetViewModel();
    }

    public void Redo()
    {
        if (_redoCommands.Any() == false)
        {
            return;
        }

        var command = _redoCommands.Pop();
        command.Execute();
        _undoCommands.Push(command);

        SetViewModel();
    }

    /// <summary>
    /// This command takes its editor view model as a parameter instead of the one given to the
    /// constructor, and passes it on to the new command.
    /// </summary>
    public void AddTransferPropertiesCommand(SkinEditorViewModel skinEditorViewModel,
        List<CustomClasses.MoveItem> moveItems, List<CustomClasses.ResizeItem> resizeItems,
        List<SkinElementViewModel> skinElementViewModelsToAdd,
        List<CustomClasses.StretchItem> stretchItems, List<CustomClasses.ImageItem> imageItems,
        List<CustomClasses.TextItem> stringItems, List<CustomClasses.TextBoxStyleItem> textBoxStyleItems,
        List<CustomClasses.LabelStyleItem> labelStyleItems)
    {
        var command = new TransferPropertiesCommand(skinEditorViewModel, skinElementViewModelsToAdd, moveItems,
            resizeItems, stretchItems, imageItems, stringItems, textBoxStyleItems, labelStyleItems);
        // Execute runs before the push, so the change is already applied when it becomes undoable.
        command.Execute();
        PushUndoCommand(command);

        SetViewModel();
    }

    public void AddMoveResizeCommand(List<CustomClasses.MoveItem> moveItems,
        List<CustomClasses.ResizeItem> resizeItems)
    {
        var command = new MoveResizeCommand(moveItems, resizeItems);
        command.Execute();
        PushUndoCommand(command);

        SetViewModel();
    }

    public void AddDeleteCommand(List<SkinElementViewModel> skinElementViewModels)
    {
        // Unlike the add and transfer commands, the delete command uses the editor view model
        // passed to the constructor.
        var command = new DeleteCommand(skinElementViewModels, _skinEditorViewModel);
        command.Execute();
        PushUndoCommand(command);

        SetViewModel();
    }

    public void AddAddCommand(SkinEditorViewModel skinEditorViewModel,
        List<SkinElementViewModel> skinElementViewModels)
    {
        var command = new AddCommand(skinEditorViewModel, skinElementViewModels);
        command.Execute();
        PushUndoCommand(command);

        SetViewModel();
    }

    public void AddMoveCommand(List<CustomClasses.MoveItem> moveItems)
    {
        var command = new MoveCommand(moveItems);
        command.Execute();
        PushUndoCommand(command);

        SetViewModel();
    }

    public void AddImageChangeCommand(List<CustomClasses.ImageItem> imageItems)
    {
        var command = new ImageChangeCommand(imageItems);
        command.Execute();
        PushUndoCommand(command);

        SetViewModel();
    }

    public void AddTextChangeCommand(List<CustomClasses.TextItem> textItems)
    {
        var command = new TextChangeCommand(textItems);
        command.Execute();
        PushUndoCommand(command);

        SetViewModel();
    }

    public void AddTextBoxStyleChangeCommand(List<CustomClasses.TextBoxStyleItem> textBoxStyleItems)
    {
        var command = new TextBoxStyleChangeCommand(textBoxStyleItems);
        command.Execute();
        PushUndoCommand(command);

        SetViewModel();
    }

    public void AddLabelStyleChangeCommand(List<CustomClasses.LabelStyleItem> labelStyleItems)
    {
        var command = new LabelStyleChangeCommand(labelStyleItems);
        command.Execute();
        PushUndoCommand(command);

        SetViewModel();
    }

    public void AddStretchChangeCommand(List<CustomClasses.StretchItem> stretchItems)
    {
        var command = new StretchChangeCommand(stretchItems);
        command.Execute();
        PushUndoCommand(command);

        SetViewModel();
    }

    /// <summary>
    /// Clearing the redo stack when a new command is recorded drops every undone command: after
    /// undoing A and then adding B, A can no longer be redone.
    /// </summary>
    private void PushUndoCommand(ICommandUndoRedo command)
    {
        _undoCommands.Push(command);
        _redoCommands.Clear();
    }

    /// <summary>
    /// This must run after every stack change; otherwise the flags bound to the UI no longer match
    /// the history.
    /// </summary>
    private void SetViewModel()
    {
        _skinEditorViewModel.HasUndoCommands = _undoCommands.Any();
        _skinEditorViewModel.HasRedoCommands = _redoCommands.Any();
    }
}
