''' <summary>
''' Serves as the base for registry value comparisons, holding a value name, a value type and a
''' comparison type. The setters store only changed values, and subclasses supply equality, cloning,
''' ToString and the IsMatch test against an object.
''' </summary>
Public MustInherit Class RegistryComparisonValue
    Implements ICloneable
    Private _comparisonType As RegistryValueComparisonType

    Private _type As RegistryValueType

    Private _name As String

    Public Property ComparisonType() As RegistryValueComparisonType
        Get
            Return Me._comparisonType
        End Get
        Set(ByVal value As RegistryValueComparisonType)
            If value <> Me._comparisonType Then
                Me._comparisonType = value
            End If
        End Set
    End Property

    Public Property Type() As RegistryValueType
        Get
            Return Me._type
        End Get
        Set(ByVal value As RegistryValueType)
            If value <> Me._type Then
                Me._type = value
            End If
        End Set
    End Property

    Public Property Name() As String
        Get
            Return Me._name
        End Get
        Set(ByVal value As String)
            If value <> Me._name Then
                Me._name = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets all three values at creation; afterwards only the setters change them, and no
    ''' modification tracking takes place.
    ''' </summary>
    Protected Sub New(ByVal name As String, ByVal type As RegistryValueType, ByVal comparisonType As RegistryValueComparisonType)
        Me._name = name
        Me._type = type
        Me._comparisonType = comparisonType
    End Sub

    Public MustOverride Overrides Function Equals(obj As Object) As Boolean

    Public MustOverride Overloads Function Clone() As Object Implements System.ICloneable.Clone

    ''' <summary>
    ''' Each subclass decides what counts as a match for the given object.
    ''' </summary>
    Public MustOverride Function IsMatch(obj As Object) As Boolean

    Public MustOverride Overrides Function ToString() As String
End Class
