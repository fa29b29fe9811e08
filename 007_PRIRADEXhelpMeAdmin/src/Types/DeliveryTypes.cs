/*
 * Delivery channels; only None and TopDesk carry LocalizeAs keys.
 */
using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Types
{
    public enum DeliveryTypes
    {
        /// <summary>
        /// None is 0, the default, and is tagged with the choose-option key.
        /// </summary>
        [LocalizeAs("ViewDefaultChooseOption")]
        None,
        SMTP,
        MAPI,
        ServiceNow,
        Jira,
        Cherwell,
        [LocalizeAs("TopDesk")]
        TopDesk
    }
}
