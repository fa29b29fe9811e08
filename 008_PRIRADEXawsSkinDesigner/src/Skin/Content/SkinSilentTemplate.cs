using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.Utils.Persistency;
using System;

namespace PRIRADEX.aws.SkinDesigner.Skin.Content
{
    /// <summary>
    ///  Class containing the information about the tray icon of the skin described by Skin class.
    /// </summary>
    public class SkinSilentTemplate : ObjectBase, IDisposable
    {
        private bool _disposedValue = false;

        #region Propertes

        /// <summary>
        /// Gets the tray icon of the skin.
        /// </summary>
        public SkinElementTrayIcon TrayIconElement { get; }

        #endregion Properties

        public SkinSilentTemplate(ImageViewModel silentTrayIcon)
        {
            // The tray icon element gets an empty name.
            TrayIconElement = new SkinElementTrayIcon("", silentTrayIcon);
            TrayIconElement.Modified += ModificationsOccurred;
            // Called after creating the element so the template starts unmodified.
            MarkAsLoaded(); // donot save elements until modified
        }

        /// <summary>
        /// Forwards a change on the tray icon element to this template's own modified state.
        /// </summary>
        private void ModificationsOccurred(IPersistenceStatus sender)
        {
            MarkAsModified();
        }

        protected virtual void Dispose(bool disposing)
        {
            if (!_disposedValue)
            {
                if (disposing)
                {
                    // Detaches from the tray icon's Modified event attached in the constructor.
                    TrayIconElement.Modified -= ModificationsOccurred;
                }
            }
            // Set on every call, so repeated Dispose calls do nothing further.
            _disposedValue = true;
        }
        public void Dispose()
        {            
            Dispose(disposing: true);            
            GC.SuppressFinalize(this);
        }
    }
}
