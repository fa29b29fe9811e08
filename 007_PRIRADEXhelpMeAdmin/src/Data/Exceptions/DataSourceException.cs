using System;
using PRIRADEX.helpMe.Admin;
using PRIRADEX.helpMe.Admin.Exceptions;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Data.Exceptions
{
    /// <summary>
    /// Exception thrown when a DataSource failure occures.
    /// </summary>
    public class DataSourceException : AdminException<DataSourceException.ExMsg>
    {
        /// <summary>
        /// Helper enum to determine, which message was requested while the exception occured. Used as a type safe message reference.
        /// </summary>
        [Flags]
        public enum ExMsg
        {
            /// <summary>
            /// Use if there was an attempt to execute an Exe that has expired due to Data Source migration.
            /// </summary>
            ExpiredExecutable = 1,
            /// <summary>
            /// Use, when you try to load a Data Source, but the configuration management system does not know the provider
            /// type.
            /// </summary>
            InvalidProviderType = 2,
            /// <summary>
            /// Use, when you try to pass null instead of a valid provider.
            /// </summary>
            NoProviderAvailable = 4,
            /// <summary>
            /// Use when there was a problem opening the Data Source.
            /// </summary>
            OpenDataSourceFailed = 8,
            /// <summary>
            /// Use, when a blank data source cannot be created.
            /// </summary>
            CreationFailed = 16,
            /// <summary>
            /// Use, when the data source is locked.
            /// </summary>
            Locked = 32,
            /// <summary>
            /// Use during a Data Source storing operation if a problem arises.
            /// </summary>
            ProviderStoreFailed = 64,
            /// <summary>
            /// Use during a Data Source laod operation if a provider cannot be created.
            /// </summary>
            ProviderLoadFailed = 128,
            /// <summary>
            /// Use if a Data Source is unavailable.
            /// </summary>
            Unavailable = 256,
            /// <summary>
            /// Use if the Data Source is corrupt.
            /// </summary>
            Corrupt = 512,
            /// <summary>
            /// Use if the Data Source format or one of its attributes is Obsolete.
            /// </summary>
            Obsolete = 1024,
            /// <summary>
            /// Use if the Data Source is inaccessible.
            /// </summary>
            Inaccessible = 2048
        }

        #region Constructors
        /// <summary>
        /// Default constructor.
        /// </summary>
        /// <param name="message">The exception message.</param>
        /// <param name="sourceID">The UID of the method that threw the exception.</param>
        /// <param name="innerException">The inner exception to be propagated.</param>
        public DataSourceException(
            ExMsg message,
            string sourceID,
            ErrorSeverity severity,
            Exception innerException = null)
            : base(message, sourceID, severity, messageParameters: null, infoObjects: null, innerException: innerException)
        {
        }

        /// <summary>
        /// Constructor accepting info objects.
        /// </summary>
        /// <param name="message">The exception message.</param>
        /// <param name="sourceID">The UID of the method that threw the exception.</param>
        /// <param name="infoObjects">Info objects to provide additional information.</param>
        /// <param name="innerException">The inner exception to be propagated.</param>
        public DataSourceException(
            ExMsg message,
            string sourceID,
            ErrorSeverity severity,
            object[] infoObjects,
            Exception innerException = null)
            : base(message, sourceID, severity, messageParameters: null, infoObjects: infoObjects, innerException: innerException)
        {
           
        }

        /// <summary>
        /// Constructor accepting message parameters.
        /// </summary>
        /// <param name="message">The exception message.</param>
        /// <param name="sourceID">The UID of the method that threw the exception.</param>
        /// <param name="messageParameters">Parameters to fill into the exception message.</param>
        /// <param name="innerException">The inner exception to be propagated.</param>
        public DataSourceException(
            ExMsg message,
            string sourceID,
            ErrorSeverity severity,
            string[] messageParameters,
            Exception innerException = null)
            : base(message, sourceID, severity, messageParameters: messageParameters, infoObjects: null, innerException: innerException)
        {
            
        }

        /// <summary>
        /// Constructor accepting all arguments.
        /// </summary>
        /// <param name="message">The exception message.</param>
        /// <param name="sourceID">The UID of the method that threw the exception.</param>
        /// <param name="messageParameters">Parameters to fill into the exception message.</param>
        /// <param name="infoObjects">Info objects to provide additional information.</param>
        /// <param name="innerException">The inner exception to be propagated.</param>
        public DataSourceException(
            ExMsg message,
            string sourceID,
            ErrorSeverity severity,
            string[] messageParameters,
            object[] infoObjects,
            Exception innerException = null)
            : base(message, sourceID, severity, messageParameters, infoObjects, innerException)
        {
            
        }

        /// <summary>
        /// Constructor to create a Data Source Exception with ErrorSeverity.Normal.
        /// </summary>
        /// <param name="message">The exception message.</param>
        /// <param name="sourceID">The UID of the method that threw the exception.</param>
        /// <param name="innerException">The inner exception to be propagated.</param>
        public DataSourceException(
            ExMsg message,
            string sourceID,
            Exception innerException = null)
            : base(message, sourceID, ErrorSeverity.Normal, messageParameters: null, infoObjects: null, innerException: innerException)
        {

        }
        #endregion

        #region Overrides

        /// <summary>
        /// Gets the message ID.
        /// </summary>
        /// <returns>The message ID of this message.</returns>
        protected override int GetMessageID()
        {
            // The enum value becomes the message ID, so changing a member's number changes which
            // message is shown.
            return (int)_messageID;
        }

        /// <summary>
        /// Gets a message that describes the current exception.
        /// </summary>
        /// <returns>A string describing the current exception.</returns>
        public override string Message
        {
            get
            {
                // When there is an inner exception, the message shows its message plus the source
                // ID in brackets, instead of the message looked up from ExMsg.
                if (InnerException != null)
                {
                    return GetType().Name + ": " + InnerException.Message + " [" + SourceID + "]";
                }
                else
                {
                    return base.Message;
                }
            }
        }
        #endregion
    }
}
