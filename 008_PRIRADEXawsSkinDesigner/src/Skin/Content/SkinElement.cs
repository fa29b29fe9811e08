using System;
using PRIRADEX.Utils.Persistency;
using System.Xml.Linq;
using PRIRADEX.aws.SkinDesigner.CustomTypes;

namespace PRIRADEX.aws.SkinDesigner.Skin.Content
{
    /// <summary>
    /// The class representing an UI element in skin.
    /// </summary>
    public class SkinElement : ObjectBase
    {
        #region Member Variables

        private string _name;

        // Position specific members
        private int _x;
        private int _y;
        private int _width;
        private int _height;

        // Animation specific members
        private int _horizontalMove;
        private int _verticalMove;
        private int _horizontalResize;
        private int _verticalResize;

        #endregion Member Variables

        #region Properties

        /// <summary>
        /// Subclasses override this to report their kind; the base element reports Base.
        /// </summary>
        public virtual ElementType Type => ElementType.Base;

        /// <summary>
        /// Gets or sets the name the element.
        /// </summary>
        public string Name {
            get => _name;
            set
            {
                _name = value;
                MarkAsModified();
            } 
        }
        /// <summary>
        /// Every position, size and animation setter marks the element as modified, even when the
        /// value is unchanged.
        /// </summary>
        public int X
        {
            get => _x;
            set
            {
                _x = value;
                MarkAsModified();
            }
        }
        public int Y
        {
            get => _y;
            set
            {
                _y = value;
                MarkAsModified();
            }
        }
        /// <summary>
        /// Gets or sets the element width. Should be positive.
        /// </summary>
        public int Width
        {
            get => _width;
            set
            {
                _width = value;
                MarkAsModified();
            }
        }
        /// <summary>
        /// Gets or sets the element height. Should be positive.
        /// </summary>
        public int Height
        {
            get => _height;
            set
            {
                _height = value;
                MarkAsModified();
            }
        }
        /// <summary>
        /// Gets or sets the element horizontal move position. Can be negative.
        /// </summary>
        public int HorizontalMove
        {
            get => _horizontalMove;
            set
            {
                _horizontalMove = value;
                MarkAsModified();
            }
        }
        /// <summary>
        /// Gets or sets the element vertical move position. Can be negative.
        /// </summary>
        public int VerticalMove
        {
            get => _verticalMove;
            set
            {
                _verticalMove = value;
                MarkAsModified();
            }
        }
        /// <summary>
        /// Gets or sets the element horizontal resize delta. Can be negative.
        /// </summary>
        public int HorizontalResize
        {
            get => _horizontalResize;
            set
            {
                _horizontalResize = value;
                MarkAsModified();
            }
        }
        /// <summary>
        /// Gets or sets the element vertical resize delta. Can be negative.
        /// </summary>
        public int VerticalResize
        {
            get => _verticalResize;
            set
            {
                _verticalResize = value;
                MarkAsModified();
            }
        }
        #endregion Propertites

        /// <summary>
        /// Constructs a new SkinElement instance.
        /// </summary>
        /// <param name="name">Element name.</param>
        /// <param name="x">Element horizontal position.</param>
        /// <param name="y">Element vertical position.</param>
        /// <param name="width">Element width.</param>
        /// <param name="height">Element height.</param>
        /// <param name="horizontalMove">Element horizontal move animation setting.</param>
        /// <param name="verticalMove">Element vertical move animation setting.</param>
        /// <param name="horizontalResize">Element horizontal resize animation setting.</param>
        /// <param name="verticalResize">Element vertical resize animation setting.</param>
        public SkinElement(string name, int x, int y, int width, int height,
            int horizontalMove, int verticalMove, int horizontalResize, int verticalResize)
        {
            // Goes through the setters, so a freshly built element is marked as modified;
            // subclasses call MarkAsLoaded afterwards to clear that.
            Name = name;
            X = x;
            Y = y;
            Width = width;
            Height = height;
            HorizontalMove = horizontalMove;
            VerticalMove = verticalMove;
            HorizontalResize = horizontalResize;
            VerticalResize = verticalResize;
        }

        /// <summary>
        /// Constructs a new SkinElement instance.
        /// </summary>
        /// <param name="name">Element name.</param>
        /// <param name="x">Element horizontal position.</param>
        /// <param name="y">Element vertical position.</param>
        /// <param name="width">Element width.</param>
        /// <param name="height">Element height.</param>
        public SkinElement(string name, int x, int y, int width, int height)
        {
            // The four animation values are left at 0 by this overload.
            Name = name;
            X = x;
            Y = y;
            Width = width;
            Height = height;    
        }

        public enum ElementType
        {
            Base,
            Label,
            Textbox,
            Image,
            TrayIcon
        }
    }

    public class SkinElementImage : SkinElement
    {
        private ImageViewModel _imageView;
        private SkinImageStyle _style;

        public override ElementType Type => ElementType.Image;

        public ImageViewModel ImageView
        {
            get => _imageView;
            set
            {
                _imageView = value;
                MarkAsModified();
            }
        }

        public SkinImageStyle Style
        {
            get => _style;
            set
            {
                _style = value;
                MarkAsModified();
            }
        }

        /// <summary>
        /// Constructs a new SkinElementImage instance.
        /// </summary>
        /// <param name="name">Element name.</param>
        /// <param name="x">Element horizontal position.</param>
        /// <param name="y">Element vertical position.</param>
        /// <param name="width">Element width.</param>
        /// <param name="height">Element height.</param>
        /// <param name="image">Element image.</param>
        /// <param name="style">Image rendering mode.</param>
        /// <param name="horizontalMove">Element horizontal move animation setting.</param>
        /// <param name="verticalMove">Element vertical move animation setting.</param>
        /// <param name="horizontalResize">Element horizontal resize animation setting.</param>
        /// <param name="verticalResize">Element vertical resize animation setting.</param>
        public SkinElementImage(string name, int x, int y, int width, int height, ImageViewModel image, SkinImageStyle style,
            int horizontalMove, int verticalMove, int horizontalResize, int verticalResize) : base(name, x, y, width, height,
                horizontalMove, verticalMove, horizontalResize, verticalResize)
        {
            // Assigned through the setters, which mark the element modified again; MarkAsLoaded
            // below must come after them.
            ImageView = image;
            Style = style;
            // Must stay the last step, after every setter call, so the new element is not saved
            // until it is edited.
            MarkAsLoaded();
        }
    }

    public class SkinElementLabel : SkinElement
    {
        private SkinLabelStyle _style;

        public override ElementType Type => ElementType.Label;
        /// <summary>
        /// Read-only after construction, so changes to ValueType or Value never mark the label as
        /// modified.
        /// </summary>
        public TextValue.TextValueType ValueType { get; }
        public LocalizedString Value { get; }

        public SkinLabelStyle Style
        {
            get => _style;
            set
            {
                _style = value;
                MarkAsModified();
            }
        }

        /// <summary>
        /// Constructs a new SkinElementLabel instance.
        /// </summary>
        /// <param name="name">Element name.</param>
        /// <param name="x">Element horizontal position.</param>
        /// <param name="y">Element vertical position.</param>
        /// <param name="width">Element width.</param>
        /// <param name="height">Element height.</param>
        /// <param name="valueType">Element text value type.</param>
        /// <param name="localizedString">Element localization data.</param>
        /// <param name="style">Label style.</param>
        /// <param name="horizontalMove">Element horizontal move animation setting.</param>
        /// <param name="verticalMove">Element vertical move animation setting.</param>
        /// <param name="horizontalResize">Element horizontal resize animation setting.</param>
        /// <param name="verticalResize">Element vertical resize animation setting.</param>
        public SkinElementLabel(string name, int x, int y, int width, int height, TextValue.TextValueType valueType,
            LocalizedString localizedString, SkinLabelStyle style, int horizontalMove, int verticalMove, int horizontalResize,
                int verticalResize) : base(name, x, y, width, height,
                horizontalMove, verticalMove, horizontalResize, verticalResize)
        {
            ValueType = valueType;
            Value = localizedString;
            // Assigns the field directly so setting the style does not mark the element modified.
            _style = style;           
            MarkAsLoaded(); // donot save element until modified
        }
    }

    public class SkinElementTextbox : SkinElement
    {
        private SkinTextboxStyle _style;

        public override ElementType Type => ElementType.Textbox;
        /// <summary>
        /// Read-only after construction, so changes to ValueType or Value never mark the textbox as
        /// modified.
        /// </summary>
        public TextValue.TextValueType ValueType { get; }
        public LocalizedString Value { get; }

        public SkinTextboxStyle Style
        {
            get => _style;
            set
            {
                _style = value;
                MarkAsModified();
            }
        }

        /// <summary>
        /// Constructs a new SkinElementTextbox instance.
        /// </summary>
        /// <param name="name">Element name.</param>
        /// <param name="x">Element horizontal position.</param>
        /// <param name="y">Element vertical position.</param>
        /// <param name="width">Element width.</param>
        /// <param name="height">Element height.</param>
        /// <param name="valueType">Element text value type.</param>
        /// <param name="localizedString">Element localization data.</param> 
        /// <param name="style">Textbox style.</param>
        /// <param name="horizontalMove">Element horizontal move animation setting.</param>
        /// <param name="verticalMove">Element vertical move animation setting.</param>
        /// <param name="horizontalResize">Element horizontal resize animation setting.</param>
        /// <param name="verticalResize">Element vertical resize animation setting.</param>
        public SkinElementTextbox(string name, int x, int y, int width, int height, 
            TextValue.TextValueType valueType, LocalizedString localizedString, SkinTextboxStyle style,
            int horizontalMove, int verticalMove, int horizontalResize, int verticalResize) : base(name, x, y, width, height,
                horizontalMove, verticalMove, horizontalResize, verticalResize)
        {
            ValueType = valueType;
            Value = localizedString;
            // Assigns the field directly so setting the style does not mark the element modified.
            _style = style;
            MarkAsLoaded();  // donot save element until modified
        }
    }
}
