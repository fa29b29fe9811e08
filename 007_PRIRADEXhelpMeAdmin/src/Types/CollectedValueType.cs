/*
 * Four kinds of value source, each tagged with a LocalizeAs key; Local is the default 0.
 */
using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Types
{
    public enum CollectedValueType
    {
        [LocalizeAs("CollectedValueTypeLocal")]
        Local,
        [LocalizeAs("CollectedValueTypeActiveDirectory")]
        ActiveDirectory,
        /// <summary>
        /// Reuses the AzureActiveDirectoryCaption key instead of a CollectedValueType-prefixed one
        /// like its siblings.
        /// </summary>
        [LocalizeAs("AzureActiveDirectoryCaption")]
        AzureActiveDirectory,
        [LocalizeAs("CollectedValueTypeStatic")]
        Static,
    }
}
