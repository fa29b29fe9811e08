/*
 * Holds the single description text for a message about a locked data source; the constructor sets
 * it, and the setter notifies only when the text differs.
 */
using PRIRADEX.helpMe.Admin.Models;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndDataSourceLockedViewModel : BaseNotifyProperty
    {
        #region private fields
        private string _descriptionText;

        #endregion

        #region Public Properties
        public string DescriptionText
        {
            get => _descriptionText;
            set => NotifyIf(
                _descriptionText != value,
                () =>
                {
                    _descriptionText = value;
                },
                nameof(DescriptionText));
        }
        #endregion

        public wndDataSourceLockedViewModel(string descriptionText)
        {
            _descriptionText = descriptionText;
        }
    }
}
