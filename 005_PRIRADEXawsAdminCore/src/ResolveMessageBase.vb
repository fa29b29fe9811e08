Imports PRIRADEX.Utils.Persistency

''' <summary>
''' An abstract base class for messages that are published when using Resolve.
''' </summary>
Public MustInherit Class ResolveMessageBase
    Inherits Object
    Implements ICloneable

    ''' <summary>
    ''' Gets or sets the display duration.
    ''' </summary>
    ''' <value>
    ''' The display duration in seconds.
    ''' </value>
    Public Property DisplayDuration As Int32
        Get
            Return _displayDuration
        End Get
        Set(value As Int32)
            ' Only a real change stamps the modification time. Reassigning the same duration
            ' leaves the published status as it was.
            If value <> _displayDuration Then
                _displayDuration = value
                UpdateModifier()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the message text.
    ''' </summary>
    ''' <value>
    ''' The message text.
    ''' </value>
    Public Property Content As MultilingualString
        Get
            Return _content
        End Get
        Set(value As MultilingualString)
            _content = value
            UpdateModifier()
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the start time for the starting of the presentation.
    ''' </summary>
    ''' <value>
    ''' The start time.
    ''' </value>
    Public Property StartTime As ResolveMessageTime
        Get
            Return _startTime
        End Get
        Set(value As ResolveMessageTime)
            If Not Object.Equals(value, _startTime) Then
                _startTime = value
                UpdateModifier()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets the time and date when the object state was created.
    ''' </summary>
    ''' <value>
    ''' The creation time.
    ''' </value>
    Public ReadOnly Property CreationDate As Date
        Get
            Return _creationDate
        End Get
    End Property

    ''' <summary>
    ''' Gets the time and date when the object state was last modified.
    ''' </summary>
    ''' <value>
    ''' The modification time.
    ''' </value>
    Public ReadOnly Property ModificationDate As Date
        Get
            Return _modificationDate
        End Get
    End Property

    ''' <summary>
    ''' Initializes a new instance of the <see cref="ResolveMessageBase" /> class.
    ''' </summary>
    ''' <param name="displayDuration">The display duration in seconds.</param>
    ''' <param name="content">The message text.</param>
    Public Sub New(displayDuration As Int32, content As MultilingualString)
        ' The setters below stamp the modification time, so both dates are assigned afterwards. A
        ' new instance therefore starts with CreationDate equal to ModificationDate.
        Me.DisplayDuration = displayDuration
        Me.Content = content
        _creationDate = DateTime.Now
        _modificationDate = _creationDate
    End Sub


    ''' <summary>
    ''' Initializes a new instance of the <see cref="ResolveMessageBase" /> class.
    ''' </summary>
    ''' <param name="displayDuration">The display duration in seconds.</param>
    ''' <param name="content">The message text.</param>
    ''' <param name="startTime">The start time.</param>
    ''' <param name="creationDate">The time and date when the object state was created.</param>
    ''' <param name="modificationDate">The time and date when the object state was last modified.</param>
    ''' <remarks>
    ''' Initializes a new instance of the <see cref="ResolveMessageBase" /> class which represents an existing one, for example, loaded from a DB query.
    ''' </remarks>
    Public Sub New(displayDuration As Int32, content As MultilingualString, startTime As ResolveMessageTime, creationDate As DateTime, modificationDate As DateTime)
        ' The setters stamp the modification time with now, so the stored dates must be assigned
        ' after them. Otherwise a loaded item would look modified after its last publication.
        Me.DisplayDuration = displayDuration
        Me.Content = content
        Me.StartTime = startTime
        _creationDate = creationDate
        _modificationDate = modificationDate
    End Sub


    ''' <summary>
    ''' Determines whether the status of an associated remark or announcement is "Published Once".
    ''' </summary>
    ''' <param name="remarkLastPublicationDate">The last publication date of the remark or announcement which is associated with the status update (Can be <b>NULL</b> if the remark or announcement has not yet been published).</param>
    ''' <remarks>
    ''' It is important to use the last publication time instead of simply a Boolean because the last publication date makes it possible to
    ''' determine if a modified remark or announcement was published once.
    ''' </remarks>
    Public Function IsPublishedOnce(remarkLastPublicationDate As Date?) As Boolean
        ' Only Unmodified and Modified count as published once, so a later change does not undo an
        ' earlier publication.
        Dim fragmentStatus As RemarkFragmentStatus = DetermineStatus(remarkLastPublicationDate)
        Return (fragmentStatus <> RemarkFragmentStatus.[New] AndAlso fragmentStatus <> RemarkFragmentStatus.Unknown)
    End Function


    ''' <summary>
    ''' Determines the status of this object based on the provided last publication date of the remark or announcement which is associated with this object.
    ''' </summary>
    ''' <param name="remarkLastPublicationDate">The last publication date of the remark or announcement which is associated with this object (Can be <b>NULL</b> if the remark or announcement has not yet been published).</param>
    Public Function DetermineStatus(remarkLastPublicationDate As Date?) As RemarkFragmentStatus
        ' The checks run in order and the first match wins. With creation at 09:00 and
        ' modification at 10:30, a publication at 08:00 gives New, at 10:00 gives Modified and at
        ' 11:00 gives Unmodified.
        If Not remarkLastPublicationDate.HasValue Then
            Return RemarkFragmentStatus.[New]
        ElseIf remarkLastPublicationDate.Value = Nothing Then
            Return RemarkFragmentStatus.Unknown
        ElseIf CreationDate >= remarkLastPublicationDate.Value Then
            Return RemarkFragmentStatus.[New]
        ElseIf remarkLastPublicationDate.Value >= ModificationDate Then
            Return RemarkFragmentStatus.Unmodified
        ElseIf remarkLastPublicationDate.Value > CreationDate AndAlso remarkLastPublicationDate.Value < ModificationDate Then
            ' Remark has been modified since it was published the last time
            Return RemarkFragmentStatus.Modified
        Else
            Return RemarkFragmentStatus.Unknown
        End If
    End Function


    ''' <summary>
    ''' Determines whether this object is equal to another.
    ''' </summary>
    ''' <param name="obj">The other object.</param>
    Public Overrides Function Equals(obj As Object) As Boolean
        Dim other As ResolveMessageBase = TryCast(obj, ResolveMessageBase)
        If other Is Nothing Then
            Return False
        Else
            ' Only duration, start time and content are compared. Creation and modification dates
            ' take no part.
            Return (DisplayDuration = other.DisplayDuration AndAlso StartTime.Equals(other.StartTime) AndAlso Object.Equals(Content, other.Content))
        End If
    End Function
#Region "Change Tracking"

    Private _displayDuration As Int32   ' Stores the value for the DisplayDuration property.

    Private _content As MultilingualString  ' Stores the value for the Content property.
    Private _startTime As ResolveMessageTime  ' Stores the value for the StartTime property.

    Protected _creationDate As DateTime     ' Stores the time and date when the object state was created.
    Protected _modificationDate As DateTime     ' Stores the time and date when the object state was last modified.

    MustOverride Function Clone() As Object Implements ICloneable.Clone

    ''' <summary>
    ''' All dates here are local time from DateTime.Now. Publication dates compared in
    ''' DetermineStatus have to come from the same clock for the ordering to hold.
    ''' </summary>
    Protected Friend Sub UpdateModifier()
        _modificationDate = DateTime.Now
    End Sub

#End Region
End Class
