''' <summary>
''' Holds small shared data types and program-wide constants. SubscriptionByDevice pairs a forced
''' flag with a category, and SubscriptionByDeviceCollection indexes those pairs by the category's
''' ID. UnlockRequestDetails carries a user and computer name that only this assembly can set.
''' Constants gathers file extensions, line-break markers, minute offsets and a hex-string pattern.
''' </summary>
Public Class SubscriptionByDevice
    Protected _isForced As Boolean
    Protected _category As SubscribedCategory

    Public Property IsForced As Boolean
        Get
            Return _isForced
        End Get
        Set(value As Boolean)
            If (_isForced <> value) Then
                _isForced = value
            End If
        End Set
    End Property

    Public Property Category() As SubscribedCategory
        Get
            Return _category
        End Get
        Set
            _category = value
        End Set
    End Property

    Public Sub New(ByVal isForced As Boolean, ByVal category As SubscribedCategory)
        _isForced = isForced
        _category = category
    End Sub
    ''' <summary>
    ''' Builds a new wrapper with the same flag and Category value.
    ''' </summary>
    Public Function Clone() As SubscriptionByDevice
        Return New SubscriptionByDevice(Me.IsForced, Me.Category)
    End Function
End Class

Public Class SubscriptionByDeviceCollection
    Inherits Dictionary(Of Guid, SubscriptionByDevice)
    ''' <summary>
    ''' Keys each entry by its category's ID; a second entry with an ID already present is ignored,
    ''' so the first one added is kept.
    ''' </summary>
    Public Overloads Sub Add(ByVal value As SubscriptionByDevice)
        If Not Me.ContainsKey(value.Category.ID) Then MyBase.Add(value.Category.ID, value)
    End Sub
End Class

Public Class UnlockRequestDetails

    Private _UserName As String
    Private _ComputerName As String

    Public ReadOnly Property UserName As String
        Get
            Return _UserName
        End Get
    End Property
    Public ReadOnly Property ComputerName As String
        Get
            Return _ComputerName
        End Get
    End Property

    ''' <summary>
    ''' Friend keeps construction inside this assembly, and the properties expose no setters.
    ''' </summary>
    Friend Sub New(ByVal userName As String, ByVal computerName As String)
        _UserName = userName
        _ComputerName = computerName
    End Sub
End Class

Public Class Constants
    Public Const RemarkXmlTemplateFileExtension As String = ".iaatemplate"
    Public Const ClientFirebaseRealtimeDatabaseSettingsFileExtension As String = ".iacfrds"
    Public Const ClientAzureBlobStorageSettingsFileExtension As String = ".iacabss"
    Public Const ClientMongoDbAtlasSettingsFileExtension As String = ".iacmdb"

    Public Const LineBreakIndicator As String = "❴⏎❵"
    Public Const LineBreakIndicatorShort As Char = "⏎"c

    Public Const MAX_TIME_DIFFERENCE_ACROSS_ALL_TIME_ZONES_IN_MINUTES As Integer = 1440

    ''' <summary>
    ''' 1440 + 120 gives 1560 minutes, which is 26 hours.
    ''' </summary>
    Public Const REMARK_PUBLISHING_OFFSET_IN_MINUTES As Integer = 1440 + 120

    Public Const DEFAULT_EXPIRED_REMARK_PUBLICATION_OFFSET As Integer = 0

    Public Const DEFAULT_MAXIMUM_REMARK_REASON_LENGTH As Integer = 50

    ''' <summary>
    ''' Needs two or more hex pairs separated by single spaces, with an optional trailing space: "0A
    ''' 1b" matches, "0A" and "0A  1b" do not.
    ''' </summary>
    Public Const HEX_STRING_REGEX As String = "^(([a-fA-F0-9]{2} {1})+[a-fA-F0-9]{2} ?)$"

    Public Const LanguageCodeGerman As String = "de"

    Public Const INFINITY As String = "Infinity"

End Class
