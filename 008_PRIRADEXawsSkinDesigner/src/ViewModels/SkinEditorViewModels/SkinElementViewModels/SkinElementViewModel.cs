/*
 * Abstract base for every skin element view model. It holds the name, the size and position as
 * doubles, and four integer move/resize values. Each setter raises PropertyChanged only when the
 * value actually changes. A static counter gives every new instance a default name of the form
 * NewElementN. The loading constructor then replaces that default name and the 100 by 100 default
 * size with the wrapped SkinElement's values. Clone returns a shallow copy.
 */
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.Skin.Content;
using System;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels
{
    public abstract class SkinElementViewModel : PropertyChangedBase, ICloneable
    {
        private string _name;
        private double _height;
        private double _width;
        private double _x;
        private double _y;
        private int _verticalMove;
        private int _verticalResize;
        private int _horizontalMove;
        private int _horizontalResize;
        private bool _isSelected;

        protected SkinElement SkinElement;
        /// <summary>
        /// Static, so numbering is shared by all element types: the first instance of any subclass
        /// gets NewElement1, the next NewElement2, and so on.
        /// </summary>
        private static int _counter = 1;

        public string Name
        {
            get => _name;
            set => FirePropertyChangedIfChanged(value != _name, () => _name = value);
        }

        public double Height
        {
            get => _height;
            set => FirePropertyChangedIfChanged(value != _height, () => _height = value);
        }

        public double Width
        {
            get => _width;
            set => FirePropertyChangedIfChanged(value != _width, () => _width = value);
        }

        public double X
        {
            get => _x;
            set => FirePropertyChangedIfChanged(value != _x, () => _x = value);
        }

        public double Y
        {
            get => _y;
            set => FirePropertyChangedIfChanged(value != _y, () => _y = value);
        }

        public int VerticalMove 
        {
            get => _verticalMove;
            set => FirePropertyChangedIfChanged(value != _verticalMove, () => _verticalMove = value);
        }
        
        public int VerticalResize
        {
            get => _verticalResize;
            set => FirePropertyChangedIfChanged(value != _verticalResize, () => _verticalResize = value);
        }
        
        public int HorizontalMove
        {
            get => _horizontalMove;
            set => FirePropertyChangedIfChanged(value != _horizontalMove, () => _horizontalMove = value);
        }
        
        public int HorizontalResize
        {
            get => _horizontalResize;
            set => FirePropertyChangedIfChanged(value != _horizontalResize, () => _horizontalResize = value);
        }

        public bool IsSelected
        {
            get => _isSelected;
            set => FirePropertyChangedIfChanged(value != _isSelected, () => _isSelected = value);
        }

        protected SkinElementViewModel(SkinElement skinElement)
        {
            // The defaults are written to the fields directly and raise no notification. The
            // setters below then overwrite them, notifying only where values differ. For example,
            // an element Height of 100 raises nothing for Height. The counter advances even though
            // the name is replaced.
            _name = "NewElement" + _counter++;
            _height = 100;
            _width = 100;

            SkinElement = skinElement;
            Name = SkinElement.Name;
            Height = SkinElement.Height;
            Width = SkinElement.Width;
            X = SkinElement.X;
            Y = SkinElement.Y;

            VerticalMove = SkinElement.VerticalMove;
            VerticalResize = SkinElement.VerticalResize;
            HorizontalMove = SkinElement.HorizontalMove;
            HorizontalResize = SkinElement.HorizontalResize;
        }

        protected SkinElementViewModel()
        {
            // A new element starts as 100 by 100 at position 0,0, with all move/resize values at
            // 0.
            _name = "NewElement" + _counter++;
            _height = 100;
            _width = 100;
        }

        public object Clone()
        {
            // MemberwiseClone copies the fields without running a constructor. The counter is
            // therefore not advanced, the clone keeps the same Name, and it shares the same
            // SkinElement reference.
            return MemberwiseClone();
        }
    }
}
