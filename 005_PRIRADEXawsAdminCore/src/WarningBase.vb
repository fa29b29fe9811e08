' Serves as the abstract base for warnings that hold an identity, a WarningTime, a multilingual
' message and creation and modification timestamps. The constructors decide whether ObjectBase
' treats an instance as new or as loaded. The Time and Message setters move the modification date
' to now and mark the object modified. DetermineStatus compares those timestamps with a remark's
' last publication date to classify the warning, and IsPublishedOnce builds on that result. Equals
' compares identity, time and message, and MatchesSearch looks for text in every language of the
' message.
Imports PRIRADEX.Utils.Persistency

Public MustInherit Class WarningBase
    Inherits ObjectBase
    Implements ICloneable

    Protected _isDirty As Boolean = False

    Protected _id As Guid
    Protected _time As WarningTime
    Protected _message As MultilingualString

    Protected _creationDate As Date
    Protected _modificationDate As Date

    Public MustOverride Function Clone() As Object Implements System.ICloneable.Clone

    Public ReadOnly Property IsDirty() As Boolean
        Get
            Return _isDirty
        End Get
    End Property

    Public ReadOnly Property ID() As Guid
        Get
            Return _id
        End Get
    End Property

    Public Property Time() As WarningTime
        Get
            Return _time
        End Get
        Set
            ' Unlike Message, this setter does no equality check, so assigning the same
            ' WarningTime still moves the modification date and marks the object modified.
            Me._time = value
            UpdateModifier()
            MyBase.MarkAsModified()
        End Set
    End Property

    Public Property Message() As MultilingualString
        Get
            Return _message
        End Get
        Set
            ' Object.Equals tolerates Nothing on either side, so clearing or setting a missing
            ' message works without a null check.
            If Not Object.Equals(_message, value) Then
                _message = value
                UpdateModifier()
                MyBase.MarkAsModified()
            End If
        End Set
    End Property

    Public ReadOnly Property CreationDate() As Date
        Get
            Return _creationDate
        End Get
    End Property

    Public ReadOnly Property ModificationDate() As Date
        Get
            Return _modificationDate
        End Get
    End Property

    ''' <summary>
    ''' For brand-new warnings: both timestamps are set to the current time and ObjectBase is told
    ''' the object is new.
    ''' </summary>
    Protected Sub New(ByVal id As Guid,
                      ByVal time As WarningTime,
                      ByVal message As MultilingualString)
        Me._id = id
        Me._time = time
        Me._message = message

        Me._creationDate = Date.Now
        Me._modificationDate = Date.Now

        MyBase.MarkAsNew()
    End Sub

    ''' <summary>
    ''' For restoring stored warnings: the dates are kept exactly as given rather than stamped with
    ''' the current time, and the object is marked as loaded.
    ''' </summary>
    Friend Sub New(ByVal id As Guid,
                   ByVal time As WarningTime,
                   ByVal message As MultilingualString,
                   ByVal creationDate As Date,
                   ByVal modificationDate As Date)
        Me._id = id
        Me._time = time
        Me._message = message

        Me._creationDate = creationDate
        Me._modificationDate = modificationDate

        MyBase.MarkAsLoaded()
    End Sub

    ''' <summary>
    ''' True only when DetermineStatus yields Unmodified or Modified, that is, when the last
    ''' publication happened after this warning was created.
    ''' </summary>
    Public Function IsPublishedOnce(ByVal remarkLastPublicationDate As Date?) As Boolean
        Dim remarkStatus As RemarkFragmentStatus = DetermineStatus(remarkLastPublicationDate)

        Return remarkStatus <> RemarkFragmentStatus.New AndAlso remarkStatus <> RemarkFragmentStatus.Unknown
    End Function

    ''' <summary>
    ''' Example with creation 10:00 and modification 12:00: publication at 09:00 or 10:00 gives New,
    ''' 11:00 gives Modified, and 12:00 or later gives Unmodified; a missing date gives New and
    ''' Date.MinValue gives Unknown.
    ''' </summary>
    Public Function DetermineStatus(ByVal remarkLastPublicationDate As Date?) As RemarkFragmentStatus
        If Not remarkLastPublicationDate.HasValue Then
            Return RemarkFragmentStatus.New
        ElseIf remarkLastPublicationDate.Value = Date.MinValue Then
            Return RemarkFragmentStatus.Unknown
        ElseIf Me.CreationDate >= remarkLastPublicationDate.Value Then
            Return RemarkFragmentStatus.New
        ElseIf remarkLastPublicationDate.Value >= Me.ModificationDate Then
            Return RemarkFragmentStatus.Unmodified
        ElseIf remarkLastPublicationDate.Value > Me.CreationDate AndAlso remarkLastPublicationDate.Value < Me.ModificationDate Then
            Return RemarkFragmentStatus.Modified
        Else
            Return RemarkFragmentStatus.Unknown
        End If
    End Function

    ''' <summary>
    ''' Only objects of type Warning can compare equal; dates and dirty state are ignored, and Time
    ''' and Message use their own Equals.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing OrElse Not (TypeOf obj Is Warning) Then
            Return False
        End If

        Dim otherWarning As Warning = DirectCast(obj, Warning)
        If Me.ID <> otherWarning.ID Then
            Return False
        ElseIf Not Me.Time.Equals(otherWarning.Time) Then
            Return False
        ElseIf Not Me.Message.Equals(otherWarning.Message) Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Overridable Function MatchesSearch(ByVal pattern As String) As Boolean
        ' The default text is converted from XML to plain text before the case-insensitive search;
        ' each localization applies its own MatchesSearch.
        Return TextConverter.XmlToPlainText(Me.Message.Default, False).ContainsIgnoringCase(pattern) OrElse
            Me.Message.Localizations.Any(Function(kp As KeyValuePair(Of Globalization.CultureInfo, LocalizedString)) kp.Value.MatchesSearch(pattern))
    End Function

    ''' <summary>
    ''' Protected Friend, so code elsewhere in the assembly can touch the modification date without
    ''' a property change.
    ''' </summary>
    Protected Friend Sub UpdateModifier()
        Me._modificationDate = Date.Now
    End Sub
End Class
