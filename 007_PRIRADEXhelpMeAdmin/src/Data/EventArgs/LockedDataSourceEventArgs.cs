/*
 * Carries the details of a locked data source to event handlers: whether another admin process
 * holds the lock, the exception raised when locking failed, and the user and machine names of the
 * lock holder. All values are fixed at construction.
 */
using System;

namespace PRIRADEX.helpMe.Admin.Data.EventArgs
{
    /// <summary>
    /// Provides arguments for the event handling of locked data sources.
    /// </summary>
    /// <seealso cref="DataSourceEventArgs" />
    public class LockedDataSourceEventArgs : DataSourceEventArgs
    {
        private bool _isLockedByAdminProcess;
        private Exception _exception;
        private string _userName;
        private string _machineName;

        public bool IsLockedByAdminProcess => _isLockedByAdminProcess;
        public Exception Exception => _exception;
        public string UserName => _userName;
        public string MachineName => _machineName;

        /// <summary>
        /// User and machine names default to empty strings when the caller does not pass them.
        /// </summary>
        internal LockedDataSourceEventArgs(
            DataSource dataSource,
            bool isLockedByAdminProcess,
            Exception exception,
            string userName = "",
            string machineName = "")
            : base(dataSource)
        {
            _isLockedByAdminProcess = isLockedByAdminProcess;
            _exception = exception;
            _userName = userName;
            _machineName = machineName;
        }
    }
}
