using System;
using System.Collections.Generic;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Exceptions
{
    /// <summary>
    /// Base of the program's exceptions: a typed message id (flags enum), the id of the place that threw,
    /// a severity and optional message parameters and info objects.
    /// </summary>
    public abstract class AdminException<TEnum> : Exception where TEnum : struct, Enum
    {
        protected TEnum _messageID;

        protected AdminException(TEnum message, string sourceID, ErrorSeverity severity, string[] messageParameters, object[] infoObjects, Exception innerException)
            : base(null, innerException)
        {
            _messageID = message;
            SourceID = sourceID;
            Severity = severity;
            MessageParameters = messageParameters;
            InfoObjects = infoObjects;
        }

        public TEnum MessageID => _messageID;

        public string SourceID { get; }

        public ErrorSeverity Severity { get; }

        public string[] MessageParameters { get; }

        public object[] InfoObjects { get; }

        protected abstract int GetMessageID();

        /// <summary>
        /// The names of the set message flags, with the parameters in brackets, and the source id.
        /// </summary>
        public override string Message
        {
            get
            {
                var id = GetMessageID();
                var names = new List<string>();
                for (var bit = 1; bit > 0 && bit <= id; bit <<= 1)
                {
                    if ((id & bit) == bit)
                    {
                        names.Add(Enum.GetName(typeof(TEnum), bit) ?? bit.ToString());
                    }
                }

                var text = names.Count > 0 ? string.Join(" & ", names) : id.ToString();
                if (MessageParameters != null && MessageParameters.Length > 0)
                {
                    text += " (" + string.Join("|", MessageParameters) + ")";
                }

                return text + " [" + SourceID + "]";
            }
        }
    }
}
