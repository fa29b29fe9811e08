using System;

namespace PRIRADEX.helpMe.Admin.Data.EventArgs
{
    /// <summary>
    /// Covers the most general event arguments.
    /// </summary>
    /// <seealso cref="System.EventArgs" />
    public class DataSourceEventArgs : System.EventArgs
    {
        private DataSource _dataSource;
        /// <summary>
        /// Starts as false, so the operation goes ahead unless a handler sets Cancel.
        /// </summary>
        private bool _cancel;

        /// <summary>
        /// Gets the data source that is affected by the respective event.
        /// </summary>
        public DataSource DataSource => _dataSource;

        /// <summary>
        /// Gets or sets a value indicating whether the operation in progress is supposed to be carried out.
        /// </summary>
        public bool Cancel
        {
            get
            {
                return _cancel;
            }

            set
            {
                _cancel = value;
            }
        }

        public DataSourceEventArgs(DataSource dataSource)
        {
            _dataSource = dataSource;
        }
    }
    }
