/*
 * Declares combinable bit flags for the targets of implicit use.
 */
using System;

// ReSharper disable CheckNamespace
namespace PRIRADEX.helpMe.Admin.Properties
{
    [Flags]
    public enum ImplicitUseTargetFlags
    {
        /// <summary>
        /// Default equals Itself (1), and WithMembers evaluates to 1 | 2 = 3.
        /// </summary>
        Default = Itself,
        Itself = 1,
        Members = 2,
        WithMembers = Itself | Members
    }
}
