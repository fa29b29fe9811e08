/*
 * Edits one window's settings, copied from a WindowSetting: sizing mode, width, height, the
 * maximize and resize flags, and the Id that ties it back. Width and height are held as strings,
 * so any typed text is kept and reported as an error instead of being rejected by the binding.
 * Every setter calls Validate for its own property, but only width and height have rules. The
 * constructor fills the fields directly and runs no validation.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class WindowSettingViewModel : BaseSelectableAndValidatableViewModel
    {
        #region Fields

        private SizingMode _sizingMode;
        private string _width;
        private string _height;
        private bool _canMaximize;
        private bool _canResize;
        private bool _isMaximized;

        #endregion

        #region Properties

        /// <summary>
        /// Set only in the constructor. It carries the source setting's Id, which this view model
        /// never edits.
        /// </summary>
        public string Id { get; private set; }

        public SizingMode SizingMode
        {
            get { return _sizingMode; }
            set
            {
                NotifyIf(_sizingMode != value, () =>
                {
                    _sizingMode = value;
                    Validate(nameof(SizingMode));
                }, nameof(SizingMode));
            }
        }

        public string Width
        {
            get { return _width; }
            set
            {
                NotifyIf(_width != value, () =>
                {
                    _width = value;
                    Validate(nameof(Width));
                }, nameof(Width));
            }
        }

        public string Height
        {
            get { return _height; }
            set
            {
                NotifyIf(_height != value, () =>
                {
                    _height = value;
                    Validate(nameof(Height));
                }, nameof(Height));
            }
        }

        public bool CanMaximize
        {
            get { return _canMaximize; }
            set
            {
                NotifyIf(_canMaximize != value, () =>
                {
                    _canMaximize = value;
                    Validate(nameof(CanMaximize));
                }, nameof(CanMaximize));
            }
        }

        public bool CanResize
        {
            get { return _canResize; }
            set
            {
                NotifyIf(_canResize != value, () =>
                {
                    _canResize = value;
                    Validate(nameof(CanResize));
                }, nameof(CanResize));
            }
        }

        public bool IsMaximized
        {
            get { return _isMaximized; }
            set
            {
                NotifyIf(_isMaximized != value, () =>
                {
                    _isMaximized = value;
                    Validate(nameof(IsMaximized));
                }, nameof(IsMaximized));
            }
        }

        #endregion

        #region Constructors

        public WindowSettingViewModel(WindowSetting integratedBrowserWindowSetting)
        {
            _canMaximize = integratedBrowserWindowSetting.CanMaximize;
            _canResize = integratedBrowserWindowSetting.CanResize;
            // The source's height and width are stored as their ToString text, so the string
            // properties and their parse rules can work on them.
            _height = integratedBrowserWindowSetting.Height.ToString();
            _isMaximized = integratedBrowserWindowSetting.IsMaximized;
            _sizingMode = integratedBrowserWindowSetting.SizingMode;
            _width = integratedBrowserWindowSetting.Width.ToString();
            Id = integratedBrowserWindowSetting.Id;
        }

        #endregion

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo error = null;

            // Width and height must parse as an int and be zero or more. "0" and "800" pass; "-1",
            // "12.5" and "abc" fail. Other property names fall through with no error.
            switch (propName)
            {
                case nameof(Width):
                    if (int.TryParse(Width, out int w) && w >= 0)
                    {
                        // Width is valid
                        break;
                    }
                    error = new ErrorInfo { ErrorMessage = "ErrorMessageInvalidValue" };
                    break;

                case nameof(Height):
                    if (int.TryParse(Height, out int h) && h >= 0)
                    {
                        // height is valid
                        break;
                    }

                    error = new ErrorInfo { ErrorMessage = "ErrorMessageInvalidValue" };
                    break;
            }

            return error;
        }
    }
}
