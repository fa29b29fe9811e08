Namespace Data
''' <summary>
''' Base class used as datasource event argument
''' </summary>
Public Class InaccessibleDataSourceEventArgs
    Inherits DataSourceEventArgs

    ''' <summary>
    ''' Gets the <see cref="System.Exception"/> with which the data source became
    ''' inaccessible
    ''' </summary>
    Public ReadOnly Property Exception As System.Exception

    ''' <summary>
    ''' Only this assembly can raise this event. The exception is not checked and may be Nothing.
    ''' </summary>
    Friend Sub New(source As DataSource, exception As System.Exception)
        MyBase.New(source)
        Me.Exception = exception
    End Sub
End Class
End Namespace
