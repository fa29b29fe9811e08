''' <summary>
''' Represents an address entry as either a single IP address or a lower/upper address pair, created
''' through the shared factory methods. Equality works in two stages. The base operator rejects
''' Nothing and mismatched runtime types, then hands off to the subclass operator, which compares
''' the wrapped System.Net.IPAddress values. Because a Nothing operand always makes "=" return
''' False, two Nothing values compare as unequal, and "&lt;&gt;" returns True for them.
''' </summary>
Public MustInherit Class AddressValue

    Protected Sub New()
    End Sub

    Public Shared Function CreateIpAddress(value As System.Net.IPAddress) As IpAddress
        Return New IpAddress(value)
    End Function

    Public Shared Function CreateIpAddressRange(lowerAddress As System.Net.IPAddress, upperAddress As System.Net.IPAddress) As IpAddressRange
        Return New IpAddressRange(lowerAddress, upperAddress)
    End Function

    Public Shared Operator =(a As AddressValue, b As AddressValue) As Boolean
        If a Is Nothing OrElse b Is Nothing Then Return False
        ' An IpAddress never equals an IpAddressRange, even if the range covers only that one
        ' address.
        If Not a.[GetType]() Is b.[GetType]() Then Return False

        ' The type check above makes casting b safe. Any subclass that is not IpAddress gets cast
        ' as IpAddressRange.
        If TypeOf a Is IpAddress Then
            Return DirectCast(a, IpAddress) = DirectCast(b, IpAddress)
        Else
            Return DirectCast(a, IpAddressRange) = DirectCast(b, IpAddressRange)
        End If
    End Operator

    Public Shared Operator <>(a As AddressValue, b As AddressValue) As Boolean
        ' Inherits the Nothing rule from "=", so this returns True when either side is Nothing.
        Return Not a = b
    End Operator
End Class

Public Class IpAddress
    Inherits AddressValue

    Private _value As System.Net.IPAddress

    Public Property Value As System.Net.IPAddress
        Get
            Return _value
        End Get
        Set(ByVal value As System.Net.IPAddress)
            _value = value
        End Set
    End Property

    ''' <summary>
    ''' IPAddress.Parse throws a FormatException for text that is not a valid IP address.
    ''' </summary>
    Friend Sub New(value As String)
        MyBase.New()
        _value = System.Net.IPAddress.Parse(value)
    End Sub

    Friend Sub New(value As System.Net.IPAddress)
        MyBase.New()
        _value = value
    End Sub

    Public Overrides Function ToString() As String
        Return _value.ToString
    End Function

    Public Shared Operator =(a As IpAddress, b As IpAddress) As Boolean
        If a Is Nothing OrElse b Is Nothing Then Return False
        Return (a.Value.Equals(b.Value))
    End Operator

    Public Shared Operator <>(a As IpAddress, b As IpAddress) As Boolean
        Return Not a = b
    End Operator
End Class

Public Class IpAddressRange
    Inherits AddressValue

    Private _lowerAddress As System.Net.IPAddress
    Private _upperAddress As System.Net.IPAddress

    Public Property LowerAddress As System.Net.IPAddress
        Get
            Return _lowerAddress
        End Get
        Set(ByVal value As System.Net.IPAddress)
            _lowerAddress = value
        End Set
    End Property

    Public Property UpperAddress As System.Net.IPAddress
        Get
            Return _upperAddress
        End Get
        Set(ByVal value As System.Net.IPAddress)
            _upperAddress = value
        End Set
    End Property

    ''' <summary>
    ''' Parses both bounds in order, so an invalid lower bound throws before the upper bound is
    ''' read.
    ''' </summary>
    Friend Sub New(lowerAddress As String, upperAddress As String)
        MyBase.New()
        _lowerAddress = System.Net.IPAddress.Parse(lowerAddress)
        _upperAddress = System.Net.IPAddress.Parse(upperAddress)
    End Sub

    Friend Sub New(lowerAddress As System.Net.IPAddress, upperAddress As System.Net.IPAddress)
        MyBase.New()
        _lowerAddress = lowerAddress
        _upperAddress = upperAddress
    End Sub

    Public Overrides Function ToString() As String
        Return _lowerAddress.ToString() & " - " & _upperAddress.ToString()
    End Function

    Public Shared Operator =(a As IpAddressRange, b As IpAddressRange) As Boolean
        If a Is Nothing OrElse b Is Nothing Then Return False
        ' Two ranges are equal only when both the lower and the upper bounds match.
        Return (a.LowerAddress.Equals(b.LowerAddress) AndAlso a.UpperAddress.Equals(b.UpperAddress))
    End Operator

    Public Shared Operator <>(a As IpAddressRange, b As IpAddressRange) As Boolean
        Return Not a = b
    End Operator
End Class
