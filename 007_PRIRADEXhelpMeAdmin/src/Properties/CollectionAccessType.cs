/*
 * Declares bit flags describing how a collection is accessed, with None as zero.
 */
using System;

namespace PRIRADEX.helpMe.Admin.Properties
{
    [Flags]
    public enum CollectionAccessType
    {
        None = 0,
        Read = 1,
        ModifyExistingContent = 2,
        /// <summary>
        /// Evaluates to 2 | 4 = 6, so it always includes the ModifyExistingContent bit.
        /// </summary>
        UpdatedContent = ModifyExistingContent | 4
    }
}
