using System;
using System.Collections.ObjectModel;
using System.Linq;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;


namespace PRIRADEX.aws.SkinDesigner.Skin.Content
{
    /// <summary>
    /// Class containing all the fullscreen elements and the fullscreen template style of the Skin.
    /// </summary>
    public class SkinFullscreenTemplate : PropertyChangedBase, ICloneable
    {
        private SkinWindowStyle _windowStyle;

        /// <summary>
        /// Gets the fullscreen template style of the skin.
        /// </summary>
        public SkinWindowStyle WindowStyle
        {
            get => _windowStyle;
            // The setter runs and change notification fires only when the new style differs by the
            // != operator.
            set => FirePropertyChangedIfChanged(value != _windowStyle, () => _windowStyle = value);
        }
        /// <summary>
        /// Gets the list of the fullscreen elements.
        /// </summary>
        public ObservableCollection<SkinElement> Elements { get; private set; } = new ObservableCollection<SkinElement>();

        /// <summary>
        /// Constructs a new SkinFullscreenTemplate instance using the SkinWindowStyle.
        /// </summary>
        /// <param name="windowStyle">The SkinWindowStyle instance.</param>
        public SkinFullscreenTemplate(SkinWindowStyle windowStyle)
        {
            _windowStyle = windowStyle;
        }

        public object Clone()
        {
            // Shallow copy: the clone shares the same window style and the same element instances.
            SkinFullscreenTemplate clone = (SkinFullscreenTemplate)this.MemberwiseClone();
            // A new collection is built so adding or removing elements on the clone does not
            // change the original's list; the elements themselves stay shared.
            clone.Elements = new ObservableCollection<SkinElement>(Elements.ToList());
            return clone;
        }
    }
}
