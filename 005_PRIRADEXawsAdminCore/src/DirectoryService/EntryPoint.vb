Namespace DirectoryService

''' <summary>
''' Represents an entry point provided by a directory services.
''' </summary>
Public Class EntryPoint
    Implements ICopyable

    Private _path As String
    Private _name As String
    Private _isBase As Boolean = False
    Private _source As IDirectoryServiceSource

    Public ReadOnly Property Path As String
        Get
            Return _path
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            Return _name
        End Get
    End Property

    ''' <summary>
    ''' Indicates weather this entry point represents a base domain.
    ''' </summary>
    Public ReadOnly Property IsBase As Boolean
        Get
            Return _isBase
        End Get
    End Property

    ''' <summary>
    ''' Gets the <see cref="IDirectoryServiceSource">source</see> of this entry point.
    ''' </summary>
    Public ReadOnly Property Source As IDirectoryServiceSource
        Get
            Return _source
        End Get
    End Property

    ''' <summary>
    ''' Initializes a new instance of this class.
    ''' </summary>
    ''' <param name="source">The <see cref="IDirectoryServiceSource">source</see> this entry point relates to.</param>
    ''' <param name="path">The path to the entry point.</param>
    ''' <param name="name">The name of the entry point.</param>
    ''' <param name="isBase">Indicates weather this entry point represents a base domain.</param>
    Friend Sub New(source As IDirectoryServiceSource, path As String, name As String, isBase As Boolean)
        _source = source
        _path = path
        ' An empty name falls back to the path, then to the source name.
        _name = If(String.IsNullOrEmpty(name), If(String.IsNullOrEmpty(_path), source.Name, _path), name)
        _isBase = isBase
    End Sub

    ''' <summary>
    ''' Creates a new instance of this class representing the base domain.
    ''' </summary>
    ''' <param name="source">The base domain as <see cref="IDirectoryServiceSource">source</see>.</param>
    Friend Sub New(source As IDirectoryServiceSource)
        _source = source
        ' The path comes from the source's default naming context, so source must not be Nothing.
        _path = _source.QueryDefaultNamingContext()
        _name = _source.Name
        _isBase = True
    End Sub

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Gets all children of this entry point.
    ''' </summary>
    ''' <returns>A list of direct child entry points.</returns>
    Public Function GetChildren() As List(Of EntryPoint)
        ' Children are always resolved by the current source, which Copy(alternativeSource) can
        ' replace.
        Return _source.GetChilds(Me)
    End Function

    ''' <summary>
    ''' Creates a copy of the entry point.
    ''' </summary>
    Public Function Copy() As Object Implements ICopyable.Copy
        ' Shallow copy: the copy shares the same source instance.
        Return New EntryPoint() With {._path = _path, ._isBase = _isBase, ._name = _name, ._source = _source}
    End Function

    Public Function Copy(alternativeSource As IDirectoryServiceSource) As EntryPoint
        ' Path, name and IsBase are kept and only the source is swapped, so later GetChildren
        ' calls go to alternativeSource.
        Dim entry As EntryPoint = DirectCast(Copy(), EntryPoint)
        entry._source = alternativeSource
        Return entry
    End Function
End Class

End Namespace
