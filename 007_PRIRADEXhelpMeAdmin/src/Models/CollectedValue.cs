using System;
using PRIRADEX.helpMe.Admin.Interfaces;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models;

/// <summary>
/// Base type for values collected with a support case, shown as rows in the SupportCases mask.
/// </summary>
public abstract class CollectedValue : BaseNotifyProperty, ICloneable, IAdornerControl
{
    /// <summary>
    /// Base class fields are held here so every collected value type shares display name and drag
    /// adorner state.
    /// </summary>
    private string _displayName;
    private bool _isTopAdornerVisible;
    private bool _isBottomAdornerVisible;

    /// <summary>
    /// Identifies the kind of collected value.
    /// </summary>
    public abstract CollectedValueType Type { get; }

    /// <summary>
    /// Clone method
    /// </summary>
    public abstract object Clone();

    /// <summary>
    /// Section label visible in the SupportCases mask.
    /// </summary>
    public string DisplayName
    {
        get => _displayName;
        // Raises change notification only when the value actually changes.
        set => NotifyIf(_displayName != value, () => _displayName = value, nameof(DisplayName));
    }

    /// <summary>
    /// Adorner visibility flags are part of IAdornerControl and are not copied by any Clone
    /// override.
    /// </summary>
    public bool IsTopAdornerVisible
    {
        get => _isTopAdornerVisible;
        set => NotifyIf(_isTopAdornerVisible != value, () => _isTopAdornerVisible = value, nameof(IsTopAdornerVisible));
    }

    public bool IsBottomAdornerVisible
    {
        get => _isBottomAdornerVisible;
        set => NotifyIf(_isBottomAdornerVisible != value, () => _isBottomAdornerVisible = value, nameof(IsBottomAdornerVisible));
    }

    public CollectedValue(string displayName)
    {
        // Set through the property rather than the field, so a change notification is raised
        // during construction.
        DisplayName = displayName;
    }
}

/// <summary>
/// Value collected from an Azure Active Directory attribute.
/// </summary>
public class AzureActiveDirectoryCollectedValue : CollectedValue
{
    private AzureActiveDirectorySource _source;
    private string _attributeName;

    /// <summary>
    /// Identifiable type that displays in the SupportCases mask to uniquely identify the collection value
    /// type in each grid row.
    /// </summary>
    public override CollectedValueType Type => CollectedValueType.AzureActiveDirectory;

    /// <summary>
    /// Defines the Azure Active Directory source from which the value is collected.
    /// </summary>
    public AzureActiveDirectorySource Source
    {
        get => _source;
        set => NotifyIf(_source != value, () => _source = value, nameof(Source));
    }

    /// <summary>
    /// Defines the attribute name from which the value is collected.
    /// </summary>
    public string AttributeName
    {
        get => _attributeName;

        set => NotifyIf(_attributeName != value, () => _attributeName = value, nameof(AttributeName));
    }

    /// <summary>
    /// Constructor takes displayname, which is a section label visible in the SupportCases mask, and the source type enum.
    /// Additional constructor argument of attribute name specifies which attribute is looked up.
    /// </summary>
    public AzureActiveDirectoryCollectedValue(AzureActiveDirectorySource source, string displayName, string attributeName) : base(displayName)
    {
        // Fields are set directly so that no change notification fires from the constructor.
        _source = source;
        _attributeName = attributeName;
    }

    /// <summary>
    /// Clone method
    /// </summary>
    public override object Clone()
    {
        // Adorner visibility is not copied, so a clone always starts with both adorners hidden.
        return new AzureActiveDirectoryCollectedValue(
            Source,
            DisplayName,
            AttributeName
        );
    }
}

/// <summary>
/// Value collected from an on-premises Active Directory attribute.
/// </summary>
public class ActiveDirectoryCollectedValue : CollectedValue
{
    private ActiveDirectorySource _source;
    private string _attributeName;

    /// <summary>
    /// Identifiable type that displays in the SupportCases mask to uniquely identify the collection value
    /// type in each grid row.
    /// </summary>
    public override CollectedValueType Type => CollectedValueType.ActiveDirectory;

    /// <summary>
    /// Defines the Active Directory source from which the value is collected.
    /// </summary>
    public ActiveDirectorySource Source
    {
        get => _source;
        set => NotifyIf(_source != value, () => _source = value, nameof(Source));
    }

    /// <summary>
    /// Defines the attribute name from which the value is collected.
    /// </summary>
    public string AttributeName
    {
        get => _attributeName;

        set => NotifyIf(_attributeName != value, () => _attributeName = value, nameof(AttributeName));
    }

    /// <summary>
    /// Constructor takes displayname, which is a section label visible in the SupportCases mask, and the source type enum.
    /// Additional constructor argument of attribute name specifies which attribute is looked up.
    /// </summary>
    public ActiveDirectoryCollectedValue(ActiveDirectorySource source, string displayName, string attributeName) : base(displayName)
    {
        // Fields are set directly so that no change notification fires from the constructor.
        _source = source;
        _attributeName = attributeName;
    }

    /// <summary>
    /// Clone method
    /// </summary>
    public override object Clone()
    {
        // Adorner visibility is not copied, so a clone always starts with both adorners hidden.
        return new ActiveDirectoryCollectedValue(
            Source,
            DisplayName,
            AttributeName
        );
    }
}

/// <summary>
/// Local data source
/// </summary>
public class LocalCollectedValue : CollectedValue
{
    private CollectedValueLocalType _value;

    /// <summary>
    /// Identifiable type that displays in the SupportCases mask to uniquely identify the collection value
    /// type in each grid row.
    /// </summary>
    public override CollectedValueType Type => CollectedValueType.Local;

    /// <summary>
    /// Type of data collected, such as local username or hostname is defined in <see cref="CollectedValueLocalType"/>.
    /// </summary>
    public CollectedValueLocalType Value
    {
        get => _value;
        set => NotifyIf(_value != value, () => _value = value, nameof(Value));
    }

    /// <summary>
    /// Constructor takes displayname, as before, with local enum type as second parameter.
    /// </summary>
    public LocalCollectedValue(string displayName, CollectedValueLocalType value) : base(displayName)
    {
        // Set through the field, so no change notification is raised during construction.
        _value = value;
    }

    /// <summary>
    /// Clone method
    /// </summary>
    public override object Clone()
    {
        return new LocalCollectedValue(
            DisplayName,
            Value
        );
    }
}

/// <summary>
/// Static fixed value, a constant string defined in the admin application.
/// </summary>
public class StaticCollectedValue : CollectedValue
{
    private string _value;

    /// <summary>
    /// Identifiable type that displays in the SupportCases mask to uniquely identify the collection value
    /// type in each grid row.
    /// </summary>
    public override CollectedValueType Type => CollectedValueType.Static;

    /// <summary>
    /// Arbitrary static string value.
    /// </summary>
    public string Value
    {
        get => _value;
        set => NotifyIf(_value != value, () => _value = value, nameof(Value));
    }

    /// <summary>
    /// Constructor takes displayname, as before, with static string value as second parameter.
    /// </summary>
    public StaticCollectedValue(string displayName, string value) : base(displayName)
    {
        // Set through the field, so no change notification is raised during construction.
        _value = value;
    }

    /// <summary>
    /// Clone method
    /// </summary>
    public override object Clone()
    {
        return new StaticCollectedValue(
            DisplayName,
            Value
        );
    }
}
