/*
 * Declares combinable bit flags for kinds of implicit use, with a precomputed Default combination.
 */
using System;

// ReSharper disable CheckNamespace
namespace PRIRADEX.helpMe.Admin.Properties
{
    [Flags]
    public enum ImplicitUseKindFlags
    {
        /// <summary>
        /// Evaluates to 1 | 2 | 4 = 7; the value 8 for InstantiatedNoFixedConstructorSignature is
        /// not part of it.
        /// </summary>
        Default = Access | Assign | InstantiatedWithFixedConstructorSignature,
        Access = 1,
        Assign = 2,
        InstantiatedWithFixedConstructorSignature = 4,
        InstantiatedNoFixedConstructorSignature = 8
    }
}
