using System;
using PRIRADEX.helpMe.Admin.Exceptions;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Data.Exceptions
{
    /// <summary>
    /// Exception thrown when a XML failure occures.
    /// </summary>
    internal class XmlException : AdminException<XmlException.ExMsg>
    {
        /// <summary>
        /// Helper enum to determine, which message was requested while the exception occured. Used as a type safe message reference.
        /// </summary>
        [Flags]
        public enum ExMsg
        {
            /// <summary>
            /// Use if the schema format of the data does not fit to the one supported by the version.
            /// </summary>
            SchemaMismatch = 1,
            /// <summary>
            /// Use if a transformation operation failed due to inconsistency, insufficient configuration, or other.
            /// </summary>
            TransformationFailed = 2,
            /// <summary>
            /// Use when a stylesheet is missing that is necessary for data upgrade.
            /// </summary>
            StylesheetMissing = 4,
            /// <summary>
            /// Use when the schema of the data cannot be loaded or is not present.
            /// </summary>
            SchemaMissing = 8,
            /// <summary>
            /// Use, when the XML file specified by the location given by the external data source is not found.
            /// </summary>
            FileNotFound = 16,
            /// <summary>
            /// Use when the file lock can't be aquired due to another admin process.
            /// </summary>
            FileLockedByAdminProcess = 32,
            /// <summary>
            /// Use when the file lock can't be aquired due to another (unknown) process.
            /// </summary>
            FileLockedByUnknownProcess = 64,
            /// <summary>
            /// Use when an error occures while attempting to read the XML file.
            /// </summary>
            FileLoadException = 128,
            /// <summary>
            /// Use when an error occures while attempting to save the XML file.
            /// </summary>
            FileSaveException = 256,
            /// <summary>
            /// Use when an error occures while attempting to create/ load the XML document.
            /// </summary>
            XmlLoadException = 512,
            /// <summary>
            /// Used when a source for a backup / restore operation is unavailable.
            /// </summary>
            BackupSourceFileNotFound = 1024
        }

        #region Constructors
        /// <summary>
        /// Default constructor.
        /// </summary>
        /// <param name="message">The exception message.</param>
        /// <param name="sourceID">The UID of the method that threw the exception.</param>
        /// <param name="innerException">The inner exception to be propagated.</param>
        public XmlException(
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
        public XmlException(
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
        public XmlException(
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
        public XmlException(
            ExMsg message,
            string sourceID,
            ErrorSeverity severity,
            string[] messageParameters,
            object[] infoObjects,
            Exception innerException = null)
            : base(message, sourceID, severity, messageParameters, infoObjects, innerException)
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
        #endregion
    }
}
