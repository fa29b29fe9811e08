''' <summary>
''' View model for a table of selectable mobile device registrations. It holds the rows in an
''' observable collection and nine column header captions, all supplied through the constructor.
''' Each caption setter passes NotifyIf three things: the inequality test, the assignment to the
''' backing field and the property name. The collection is created with the object and never
''' reassigned.
''' </summary>
Public Class SelectableMobileDeviceRegistrationsListViewModel
    Inherits BaseNotifyProperty

    ''' <summary>
    ''' Because the instance is never replaced, a view bound to it keeps seeing later additions and
    ''' removals through the collection's change events.
    ''' </summary>
    Public ReadOnly Property Registrations As New ObjectModel.ObservableCollection(Of SelectableMobileDeviceRegistrationViewModel)

    Private _columnCaptionId As String
    Public Property ColumnCaptionId As String
        Get
            Return Me._columnCaptionId
        End Get
        Set(value As String)
            ' The VB string <> operator treats Nothing and the empty string as equal. Switching
            ' between those two is therefore passed to NotifyIf as no change.
            NotifyIf(value <> Me._columnCaptionId, Sub() Me._columnCaptionId = value, NameOf(ColumnCaptionId))
        End Set
    End Property
    Private _columnCaptionOwner As String
    Public Property ColumnCaptionOwner As String
        Get
            Return Me._columnCaptionOwner
        End Get
        Set(value As String)
            NotifyIf(value <> Me._columnCaptionOwner, Sub() Me._columnCaptionOwner = value, NameOf(ColumnCaptionOwner))
        End Set
    End Property
    Private _columnCaptionRegisteredAt As String
    Public Property ColumnCaptionRegisteredAt As String
        Get
            Return Me._columnCaptionRegisteredAt
        End Get
        Set(value As String)
            NotifyIf(value <> Me._columnCaptionRegisteredAt, Sub() Me._columnCaptionRegisteredAt = value, NameOf(ColumnCaptionRegisteredAt))
        End Set
    End Property
    Private _columnCaptionRegisteredWith As String
    Public Property ColumnCaptionRegisteredWith As String
        Get
            Return Me._columnCaptionRegisteredWith
        End Get
        Set(value As String)
            NotifyIf(value <> Me._columnCaptionRegisteredWith, Sub() Me._columnCaptionRegisteredWith = value, NameOf(ColumnCaptionRegisteredWith))
        End Set
    End Property
    Private _columnCaptionModel As String
    Public Property ColumnCaptionModel As String
        Get
            Return Me._columnCaptionModel
        End Get
        Set(value As String)
            NotifyIf(value <> Me._columnCaptionModel, Sub() Me._columnCaptionModel = value, NameOf(ColumnCaptionModel))
        End Set
    End Property
    Private _columnCaptionAppVersion As String
    Public Property ColumnCaptionAppVersion As String
        Get
            Return Me._columnCaptionAppVersion
        End Get
        Set(value As String)
            NotifyIf(value <> Me._columnCaptionAppVersion, Sub() Me._columnCaptionAppVersion = value, NameOf(ColumnCaptionAppVersion))
        End Set
    End Property
    Private _columnCaptionLastActivity As String
    Public Property ColumnCaptionLastActivity As String
        Get
            Return Me._columnCaptionLastActivity
        End Get
        Set(value As String)
            NotifyIf(value <> Me._columnCaptionLastActivity, Sub() Me._columnCaptionLastActivity = value, NameOf(ColumnCaptionLastActivity))
        End Set
    End Property
    Private _columnCaptionDescription As String
    Public Property ColumnCaptionDescription As String
        Get
            Return Me._columnCaptionDescription
        End Get
        Set(value As String)
            NotifyIf(value <> Me._columnCaptionDescription, Sub() Me._columnCaptionDescription = value, NameOf(ColumnCaptionDescription))
        End Set
    End Property
    Private _columnCaptionStatus As String
    Public Property ColumnCaptionStatus As String
        Get
            Return Me._columnCaptionStatus
        End Get
        Set(value As String)
            NotifyIf(value <> Me._columnCaptionStatus, Sub() Me._columnCaptionStatus = value, NameOf(ColumnCaptionStatus))
        End Set
    End Property

    ''' <summary>
    ''' Every caption goes through its property setter rather than straight to the backing field, so
    ''' the same comparison and NotifyIf call apply during construction as afterwards.
    ''' </summary>
    Public Sub New(
            columnCaptionId As String,
            columnCaptionOwner As String,
            columnCaptionRegisteredAt As String,
            columnCaptionRegisteredWith As String,
            columnCaptionModel As String,
            columnCaptionAppVersion As String,
            columnCaptionLastActivity As String,
            columnCaptionDescription As String,
            columnCaptionStatus As String
    )
        ' Base construction completes before the setters below call into NotifyIf.
        MyBase.New

        ' For example, passing "Id" compares "Id" <> Nothing, which is True, so NotifyIf receives
        ' a change for ColumnCaptionId. Passing "" compares as equal, and the assignment is handed
        ' to NotifyIf with a False condition.
        Me.ColumnCaptionId = columnCaptionId
        Me.ColumnCaptionOwner = columnCaptionOwner
        Me.ColumnCaptionRegisteredAt = columnCaptionRegisteredAt
        Me.ColumnCaptionRegisteredWith = columnCaptionRegisteredWith
        Me.ColumnCaptionModel = columnCaptionModel
        Me.ColumnCaptionAppVersion = columnCaptionAppVersion
        Me.ColumnCaptionLastActivity = columnCaptionLastActivity
        Me.ColumnCaptionDescription = columnCaptionDescription
        Me.ColumnCaptionStatus = columnCaptionStatus
    End Sub
End Class
