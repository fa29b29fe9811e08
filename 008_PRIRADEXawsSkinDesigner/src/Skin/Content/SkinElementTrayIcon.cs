using System;

using PRIRADEX.aws.SkinDesigner.CustomTypes;

namespace PRIRADEX.aws.SkinDesigner.Skin.Content
{
    /// <summary>
    ///  Class containing the information about the tray icon of the skin described by Skin class.
    /// </summary>
    public class SkinElementTrayIcon : SkinElement
    {
        #region Member Variables

        private ImageViewModel _trayIcon;

        #endregion Member Variables

        #region Propertes

        /// <summary>
        /// Lets callers tell element kinds apart without type checks.
        /// </summary>
        public override ElementType Type => ElementType.TrayIcon;

        /// <summary>
        /// Gets or sets the tray icon of the skin.
        /// </summary>
        public ImageViewModel TrayIcon
        {
            get => _trayIcon;
            set
            {
                _trayIcon = value;
                // Any assignment, even the same instance, marks the element as modified.
                MarkAsModified();
            }
        }

        #endregion Properties

        /// <summary>
        /// Constructs a new SkinElementTrayIcon instance using the supplied arguments.
        /// </summary>
        /// <param name="name">Element name.</param>
        /// <param name="trayIcon">The tray icon of the skin.</param>
        public SkinElementTrayIcon(string name, ImageViewModel trayIcon) : base(name, 0, 0, 128, 128)
        {
            // Sets the field directly so building the element does not go through the setter's
            // MarkAsModified; the base constructor's setters still run.
            _trayIcon = trayIcon;
        }
    }
}
