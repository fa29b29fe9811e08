using System;

namespace PRIRADEX.helpMe.Admin.Data.EventArgs
{
    /// <summary>
    /// Provides arguments for the event handling of unavailable data sources.
    /// </summary>
    /// <seealso cref="DataSourceEventArgs" />
    public class InaccessibleDataSourceEventArgs : DataSourceEventArgs
    {
        private Exception _exception;

        public Exception Exception => _exception;

        internal InaccessibleDataSourceEventArgs(DataSource dataSource, Exception exception)
            : base(dataSource)
        {
            _exception = exception;
        }
    }
}
