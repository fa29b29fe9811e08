/*
 * Names two sources, User and Computer, each tagged with a same-named LocalizeAs key.
 */
using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Types
{
    public enum ActiveDirectorySource
    {
        [LocalizeAs("User")]
        User,
        [LocalizeAs("Computer")]
        Computer,
    }
}
