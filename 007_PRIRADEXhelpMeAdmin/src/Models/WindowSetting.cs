/*
 * Holds a window's stored layout: an id, a sizing mode, an optional width and height, and maximize
 * and resize flags. All of these are plain properties that raise no notifications.
 */
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models
{
    public class WindowSetting
    {
        public string Id { get; set; }
        public SizingMode SizingMode { get; set; }
        public int? Width { get; set; }
        public int? Height { get; set; }
        public bool CanMaximize { get; set; }
        public bool CanResize { get; set; }
        public bool IsMaximized { get; set; }
    }
}
