/*
 * Holds two version strings, the admin version in use and the data source version, as bindable
 * properties for a version notice window, with each setter raising change notification only when
 * the value differs.
 */
using PRIRADEX.helpMe.Admin.Models;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndObsoleteAdminVersionViewModel : BaseNotifyProperty
    {
        private string _adminVersion;
        private string _dataSourceVersion;

        /// <summary>
        /// the client version used
        /// </summary>
        public string AdminVersion
        {
            get { return _adminVersion; }
            set
            {
                NotifyIf(_adminVersion != value, () => _adminVersion = value);
            }
        }

        /// <summary>
        /// the minimum client version needed
        /// </summary>
        public string DataSourceVersion
        {
            get { return _dataSourceVersion; }
            set
            {
                NotifyIf(_dataSourceVersion != value, () => _dataSourceVersion = value);
            }
        }

        /// <summary>
        /// Fields are set directly, so no change notification is raised during construction.
        /// </summary>
        public wndObsoleteAdminVersionViewModel(string adminVersion, string dataSourceVersion)
        {
            _adminVersion = adminVersion;
            _dataSourceVersion = dataSourceVersion;
        }
    }
}
