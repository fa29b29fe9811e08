/*
 * Tests the UndoRedo class over a SkinEditorViewModel created without its constructor. UndoRedo
 * reports whether undo and redo are possible through the editor's HasUndoCommands and
 * HasRedoCommands. Each Add call applies its change at once and pushes it, Undo restores the old
 * values, and Redo applies the new ones again. The tests check the position round trip, that a new
 * command empties the redo side, and that undo runs in last-in-first-out order.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;
using PRIRADEX.aws.SkinDesigner.Skin.Content;
using PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;
using Xunit;

namespace PRIRADEX.aws.SkinDesigner.Tests
{
    /// <summary>
    /// Undo/redo of a template. The editor view model needs WPF to be built, so an uninitialized one stands in
    /// for it; the undo stacks and the commands are the program's own.
    /// </summary>
    public class UndoRedoTests
    {
        /// <summary>
        /// An element at (10, 20) with a size of 100 by 30.
        /// </summary>
        private sealed class Element : SkinElementViewModel
        {
            public Element() : base(new SkinElement("element", 10, 20, 100, 30))
            {
            }
        }

        /// <summary>
        /// The editor is returned along with UndoRedo so tests can read the flags that UndoRedo
        /// sets on it.
        /// </summary>
        private static (SkinEditorViewModel editor, UndoRedo.UndoRedo undoRedo) CreateUndoRedo()
        {
            var editor = (SkinEditorViewModel)FormatterServices.GetUninitializedObject(typeof(SkinEditorViewModel));
            return (editor, new UndoRedo.UndoRedo(editor));
        }

        [Fact]
        public void Move_UndoAndRedo_RestoresPositions()
        {
            var (editor, undoRedo) = CreateUndoRedo();
            var element = new Element();

            // MoveItem takes the old X and Y, then the new ones, so the element goes from (10, 20)
            // to (50, 60) as soon as the command is added.
            undoRedo.AddMoveCommand(new List<MoveItem> { new MoveItem(element, 10, 20, 50, 60) });
            Assert.Equal(50, element.X);
            Assert.Equal(60, element.Y);
            Assert.True(editor.HasUndoCommands);
            Assert.False(editor.HasRedoCommands);

            // Undo moves the command to the redo side: the undo flag clears and the redo flag
            // sets.
            undoRedo.Undo();
            Assert.Equal(10, element.X);
            Assert.Equal(20, element.Y);
            Assert.False(editor.HasUndoCommands);
            Assert.True(editor.HasRedoCommands);

            undoRedo.Redo();
            Assert.Equal(50, element.X);
            Assert.Equal(60, element.Y);
        }

        [Fact]
        public void NewCommand_ClearsRedo_AndUndoRunsInReverseOrder()
        {
            var (editor, undoRedo) = CreateUndoRedo();
            var element = new Element();

            undoRedo.AddMoveCommand(new List<MoveItem> { new MoveItem(element, 10, 20, 50, 60) });
            undoRedo.Undo();
            // After the Undo, one redo entry exists, and adding this command discards it.
            // StretchItem takes four old values of 0 and then four new ones. The asserts below
            // show VerticalMove taking 1 and HorizontalResize taking 4.
            undoRedo.AddStretchChangeCommand(new List<StretchItem> { new StretchItem(element, 0, 0, 0, 0, 1, 2, 3, 4) });
            Assert.False(editor.HasRedoCommands);

            // One command holds both the move to (70, 80) and the resize. ResizeItem takes an old
            // height of 30 and width of 100, then a new height of 40 and width of 120.
            undoRedo.AddMoveResizeCommand(new List<MoveItem> { new MoveItem(element, 10, 20, 70, 80) },
                new List<ResizeItem> { new ResizeItem(element, 30, 100, 40, 120) });
            Assert.Equal(40, element.Height);
            Assert.Equal(120, element.Width);

            // A single Undo reverts the move and the resize together. The stretch values 1 and 4
            // from the earlier command stay.
            undoRedo.Undo();
            Assert.Equal(10, element.X);
            Assert.Equal(30, element.Height);
            Assert.Equal(1, element.VerticalMove);
            Assert.Equal(4, element.HorizontalResize);

            // The second Undo reverts the stretch to zeros, which empties the undo side.
            undoRedo.Undo();
            Assert.Equal(0, element.VerticalMove);
            Assert.Equal(0, element.HorizontalResize);
            Assert.False(editor.HasUndoCommands);

            // Nothing left to undo: the call changes nothing.
            undoRedo.Undo();
            Assert.Equal(10, element.X);
        }
    }
}
