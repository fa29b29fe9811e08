using System;
using System.Collections.ObjectModel;
using System.Linq;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;

namespace PRIRADEX.aws.SkinDesigner.Skin.Content
{
    /// <summary>
    /// Class containing all the elements and the template style of the Skin.
    /// </summary>
    public class SkinInsertionTemplate : PropertyChangedBase, ICloneable
    {
        private SkinInsertionStyle _insertionStyle;

        /// <summary>
        /// Gets the basic template style of the skin.
        /// </summary>
        public SkinInsertionStyle InsertionStyle
        {
            get => _insertionStyle;
            // The setter runs and change notification fires only when the new style differs by the
            // != operator.
            set => FirePropertyChangedIfChanged(value != _insertionStyle, () => _insertionStyle = value);
        }
        /// <summary>
        /// Gets the list of the elements.
        /// </summary>
        public ObservableCollection<SkinElement> Elements { get; private set; } = new ObservableCollection<SkinElement>();

        /// <summary>
        /// Constructs a new SkinInsertionTemplate instance using the SkinInsertionStyle.
        /// </summary>
        /// <param name="insertionStyle">The SkinInsertionStyle instance.</param>
        public SkinInsertionTemplate(SkinInsertionStyle insertionStyle)
        { 
            _insertionStyle = insertionStyle;
        }

        public object Clone()
        {
            // Shallow copy: the clone shares the same insertion style and the same element
            // instances.
            SkinInsertionTemplate clone = (SkinInsertionTemplate)this.MemberwiseClone();
            // A new collection is built so adding or removing elements on the clone does not
            // change the original's list; the elements themselves stay shared.
            clone.Elements = new ObservableCollection<SkinElement>(Elements.ToList());
            return clone;
        }
    }
}
