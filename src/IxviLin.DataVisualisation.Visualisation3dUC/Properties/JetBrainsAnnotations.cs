using System;

#pragma warning disable 1591

namespace IxviLin.DataVisualisation.Visualisation3dUC.Properties
{
    /// <summary>
    /// Flags describing how an entity is used implicitly. Default combines access, assignment and
    /// instantiation with a fixed constructor signature, giving 1 | 2 | 4 = 7.
    /// </summary>
    [Flags]
    public enum ImplicitUseKindFlags
    {
        Default = Access | Assign | InstantiatedWithFixedConstructorSignature,
        /// <summary>Only entity marked with attribute considered used</summary>
        Access = 1,
        /// <summary>Indicates implicit assignment to a member</summary>
        Assign = 2,
        /// <summary>
        /// Indicates implicit instantiation of a type with fixed constructor signature.
        /// That means any unused constructor parameters won't be reported as such.
        /// </summary>
        InstantiatedWithFixedConstructorSignature = 4,
        /// <summary>Indicates implicit instantiation of a type</summary>
        InstantiatedNoFixedConstructorSignature = 8,
    }

    [Flags]
    public enum ImplicitUseTargetFlags
    {
        /// <summary>
        /// Default equals Itself, so only the marked entity is covered and not its members.
        /// </summary>
        Default = Itself,
        Itself = 1,
        /// <summary>Members of entity marked with attribute are considered used</summary>
        WithMembers = Members | Itself,
        /// <summary>Entity marked with attribute and all its members considered used</summary>
        Members = 2
    }
}
