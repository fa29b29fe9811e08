Namespace Data
''' <summary>
''' Raised while waiting on the unlock request. Cancel starts as False, so waiting continues unless
''' a handler sets it.
''' </summary>
Public Class UnlockRequestProgressChangedEventArgs
    Inherits System.EventArgs

    ''' <summary>
    ''' Starts at 0; this class fixes no unit.
    ''' </summary>
    Private _ElapsedTime As Integer
    Public Property ElapsedTime() As Integer
        Get
            Return _ElapsedTime
        End Get
        Set(ByVal value As Integer)
            _ElapsedTime = value
        End Set
    End Property


    Private _Cancel As Boolean
    ''' <summary>
    ''' Setting this property to true will cause the check of the unlock request (response) file
    ''' to be cancelled. In this case the request creation will also be cancelled.
    ''' </summary>
    Public Property Cancel() As Boolean
        Get
            Return _Cancel
        End Get
        Set(ByVal value As Boolean)
            _Cancel = value
        End Set
    End Property


    Public Sub New()
        MyBase.New()
    End Sub

End Class
End Namespace
