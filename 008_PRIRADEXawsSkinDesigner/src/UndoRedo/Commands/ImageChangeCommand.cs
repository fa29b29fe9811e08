/*
 * Swaps the image of each recorded element to its new image view model on Execute and back to the
 * old one on UnExecute, so the whole list forms one undo step.
 */
using System.Collections.Generic;
using PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.Commands
{
    public class ImageChangeCommand : ICommandUndoRedo
    {
        /// <summary>
        /// The caller's list is kept by reference. Each item pairs an element with its old and new
        /// image.
        /// </summary>
        private readonly List<ImageItem> _imageItems;

        public ImageChangeCommand(List<ImageItem> imageItems)
        {
            _imageItems = imageItems;
        }

        public void Execute()
        {
            foreach (var imageItem in _imageItems)
            {
                imageItem.SkinElementImageViewModel.Image = imageItem.NewImageViewModel;
            }
        }

        public void UnExecute()
        {
            foreach (var imageItem in _imageItems)
            {
                imageItem.SkinElementImageViewModel.Image = imageItem.OldImageViewModel;
            }
        }
    }
}
