/*
 * Bundles a whole property transfer into one undo step: new element view models to add, plus lists
 * of move, resize, stretch, image, text, text-box style and label style changes. Execute and
 * UnExecute each create short-lived sub-commands over the stored lists and run them in one fixed
 * order, adding first and label styles last. Undo uses that same order, not the reverse. Only the
 * added elements are copied, once, at construction; the other lists are held by reference.
 */
using System.Collections.Generic;
using PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.Commands
{
    public class TransferPropertiesCommand: ICommandUndoRedo
    {
        private readonly SkinEditorViewModel _skinEditorViewModel;
        /// <summary>
        /// Filled in the constructor with clones, so the instances added on Execute are the same
        /// ones removed on UnExecute, and they are distinct from the objects the caller passed.
        /// </summary>
        private readonly List<SkinElementViewModel> _skinElementViewModelsToAdd = new List<SkinElementViewModel>();
        private readonly List<ResizeItem> _itemsToResize;
        private readonly List<MoveItem> _itemsToMove;
        private readonly List<StretchItem> _itemsToStretch;
        private readonly List<ImageItem> _imagesToChange;
        private readonly List<TextItem> _stringsToChange;
        private readonly List<TextBoxStyleItem> _textBoxStyleItemsToChange;
        private readonly List<LabelStyleItem> _labelStyleItemsToChange;
        
        public TransferPropertiesCommand(SkinEditorViewModel skinEditorViewModel, List<SkinElementViewModel> skinElementViewModelsToAdd, List<MoveItem> itemsToMove, List<ResizeItem> itemsToResize, List<StretchItem> itemsToStretch, List<ImageItem> imagesToChange, List<TextItem> stringsToChange, List<TextBoxStyleItem> textBoxStyleItemsToChange, List<LabelStyleItem> labelStyleItemsToChange)
        {
            _skinEditorViewModel = skinEditorViewModel;
            _itemsToMove = itemsToMove;
            _itemsToResize = itemsToResize;
            _itemsToStretch = itemsToStretch;
            _imagesToChange = imagesToChange;
            _stringsToChange = stringsToChange;
            _textBoxStyleItemsToChange = textBoxStyleItemsToChange;
            _labelStyleItemsToChange = labelStyleItemsToChange;

            foreach (var skinElementViewModel in skinElementViewModelsToAdd)
            {
                // Clone returns object, hence the cast; cloning here rather than in Execute keeps
                // one set of instances across repeated redo and undo.
                _skinElementViewModelsToAdd.Add((SkinElementViewModel) skinElementViewModel.Clone());
            }
        }

        public void Execute()
        {
            new AddCommand(_skinEditorViewModel, _skinElementViewModelsToAdd).Execute();
            new MoveResizeCommand(_itemsToMove, _itemsToResize).Execute();
            new StretchChangeCommand(_itemsToStretch).Execute();
            new ImageChangeCommand(_imagesToChange).Execute();
            new TextChangeCommand(_stringsToChange).Execute();
            new TextBoxStyleChangeCommand(_textBoxStyleItemsToChange).Execute();
            new LabelStyleChangeCommand(_labelStyleItemsToChange).Execute();
        }

        public void UnExecute()
        {
            new AddCommand(_skinEditorViewModel, _skinElementViewModelsToAdd).UnExecute();
            new MoveResizeCommand(_itemsToMove, _itemsToResize).UnExecute();
            new StretchChangeCommand(_itemsToStretch).UnExecute();
            new ImageChangeCommand(_imagesToChange).UnExecute();
            new TextChangeCommand(_stringsToChange).UnExecute();
            new TextBoxStyleChangeCommand(_textBoxStyleItemsToChange).UnExecute();
            new LabelStyleChangeCommand(_labelStyleItemsToChange).UnExecute();
        }
    }
}
