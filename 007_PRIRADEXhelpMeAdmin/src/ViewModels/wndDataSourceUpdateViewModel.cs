/*
 * Exposes one IsUpdating flag for a data source update message; the constructor sets the starting
 * state, and later changes notify only when the flag actually flips.
 */
using PRIRADEX.helpMe.Admin.Models;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndDataSourceUpdateViewModel : BaseNotifyProperty
    {
        #region private fields
        private bool _isUpdating;

        #endregion

        #region Public Properties

        public bool IsUpdating
        {
            get => _isUpdating;
            set => NotifyIf(
                _isUpdating != value,
                () =>
                {
                    _isUpdating = value;
                },
                nameof(IsUpdating));
        }
        #endregion

        #region constructor
        public wndDataSourceUpdateViewModel(bool isUpdating)
        {
            _isUpdating = isUpdating;
        }
        #endregion
    }
}
