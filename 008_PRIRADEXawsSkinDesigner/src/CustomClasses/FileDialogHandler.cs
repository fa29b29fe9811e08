/*
 * Wraps the Windows Forms open and save dialogs so each kind of file the designer handles (skins,
 * PNG images, icons, tray icons) gets its own filter and default extension. Callers pass a
 * FileDialogFilter value; the private lookups turn it into the dialog settings, and both public
 * methods return the chosen path, or an empty string when the user does not confirm.
 */
using System.Windows.Forms;

namespace PRIRADEX.aws.SkinDesigner.CustomClasses
{
    public static class FileDialogHandler
    {
        /// <summary>
        /// Selects the file type a dialog offers; each member maps to one filter string and one
        /// default extension below.
        /// </summary>
        public enum FileDialogFilter
        {
            Skin,
            Image,
            Icon,
            TrayIcon
        }

        //*******************************************************************************************************
        #region Constants

        private const string SKIN_FILTER = "Skin Files(*.iacskin) | *.iacskin";
        /// <summary>
        /// Default extensions include the leading dot; the dialog appends one when the user types a
        /// name without an extension.
        /// </summary>
        private const string SKIN_DEFAULT_EXTENSION = ".iacskin";
        private const string IMAGE_FILTER = "Images(*.png) | *.png";
        private const string IMAGE_DEFAULT_EXTENSION = ".png";
        private const string ICON_FILTER = "Icons(*.ico) | *.ico";
        private const string ICON_DEFAULT_EXTENSION = ".ico";
        /// <summary>
        /// Tray icons get their own filter label but reuse the .ico extension, which is why no
        /// separate tray-icon extension constant exists.
        /// </summary>
        private const string TRAY_ICON_FILTER = "Tray icons(*.ico) | *.ico";

        #endregion
        //*******************************************************************************************************




        //*******************************************************************************************************
        #region Private Methods

        private static string GetFilter(FileDialogFilter filter)
        {
            // The discard arm covers integer values cast to the enum that match no member; it
            // yields an empty filter.
            return filter switch
            {
                FileDialogFilter.Skin => SKIN_FILTER,
                FileDialogFilter.Image => IMAGE_FILTER,
                FileDialogFilter.Icon => ICON_FILTER,
                FileDialogFilter.TrayIcon => TRAY_ICON_FILTER,
                _ => string.Empty
            };
        }
        /// <summary>
        /// TrayIcon maps to ICON_DEFAULT_EXTENSION, so both icon kinds save as .ico.
        /// </summary>
        private static string GetDefaultExtension(FileDialogFilter filter)
        {
            return filter switch
            {
                FileDialogFilter.Skin => SKIN_DEFAULT_EXTENSION,
                FileDialogFilter.Image => IMAGE_DEFAULT_EXTENSION,
                FileDialogFilter.Icon => ICON_DEFAULT_EXTENSION,
                FileDialogFilter.TrayIcon => ICON_DEFAULT_EXTENSION,
                _ => string.Empty
            };
        }

        #endregion
        //*******************************************************************************************************




        //*******************************************************************************************************
        #region Public Methods

        public static string OpenFileDialog(FileDialogFilter filter)
        {
            // Only the extension and filter are set, so the dialog opens in its default folder and
            // allows a single selection.
            var dialog = new OpenFileDialog()
            {
                DefaultExt = GetDefaultExtension(filter),
                Filter = GetFilter(filter),
            };

            // ShowDialog blocks until the user closes the dialog.
            var result = dialog.ShowDialog();

            if (result == DialogResult.OK)
            {
                return dialog.FileName;
            }

            // Cancelling returns an empty string instead of null, so callers should test with
            // string.IsNullOrEmpty.
            return string.Empty;
        }
        /// <summary>
        /// The fileName argument pre-fills the name box; for example, "MySkin" with the Skin filter
        /// normally comes back as "...\MySkin.iacskin" once the user confirms.
        /// </summary>
        public static string OpenSaveDialog(FileDialogFilter filter, string fileName)
        {
            var dialog = new SaveFileDialog()
            {
                FileName = fileName,
                DefaultExt = GetDefaultExtension(filter),
                Filter = GetFilter(filter),
            };

            if (dialog.ShowDialog() == DialogResult.OK)
            {
                return dialog.FileName;
            }

            return string.Empty;
        }

        #endregion
        //*******************************************************************************************************
    }
}
