Imports System.ComponentModel

Namespace Persistency

    ''' <summary>
    ''' Base class for objects that support persistency.
    ''' </summary>
    ''' <remarks>Be sure to call the base class from any 
    ''' derived class overrides.</remarks>
    Public MustInherit Class ObjectBase
        Implements Persistency.IPersistenceStatus


        ''' <summary>
        ''' Every object starts as New until a derived class marks it loaded.
        ''' </summary>
        Protected _persistenceStatus As PersistenceStatus = PersistenceStatus.[New]

        ''' <summary>
        ''' Returns the <see cref="IPersistenceStatus">PersistenceStatus</see> of the object.
        ''' </summary>
        Public ReadOnly Property PersistenceStatus() As PersistenceStatus Implements IPersistenceStatus.PersistenceStatus
            Get
                Return _persistenceStatus
            End Get
        End Property


        ''' <summary>
        ''' Called by a child object from it's constructor
        ''' </summary>
        Protected Sub New()
        End Sub


        ''' <summary>
        ''' Mark the object state as new.
        ''' </summary>
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Protected Sub MarkAsNew()
            _persistenceStatus = PersistenceStatus.[New]
        End Sub


        ''' <summary>
        ''' Mark the object state as modified.
        ''' </summary>
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Protected Sub MarkAsModified()
            ' A New object stays New when edited, so it is still treated as not yet stored, and no
            ' Modified event is raised for it. Edits on any other status set Modified and raise
            ' the event on every call.
            If (_persistenceStatus <> PersistenceStatus.[New]) Then
                _persistenceStatus = PersistenceStatus.Modified
                RaiseEvent Modified(Me)
            End If
        End Sub


        ''' <summary>
        ''' Mark the object state as deleted.
        ''' </summary>
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Protected Sub MarkAsDeleted()
            ' This has no guard. It raises Deleted even when the object is already Deleted or
            ' still New.
            _persistenceStatus = PersistenceStatus.[Deleted]
            RaiseEvent Deleted(Me)
        End Sub


        ''' <summary>
        ''' Mark the object state as loaded.
        ''' </summary>
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Protected Sub MarkAsLoaded()
            ' Loading sets the status quietly, with no event. MarkAsNew raises no event either.
            _persistenceStatus = PersistenceStatus.Loaded
        End Sub

        <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public Event Modified(ByVal sender As Persistency.IPersistenceStatus) Implements Persistency.IPersistenceStatus.Modified

        <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public Event Deleted(ByVal sender As Persistency.IPersistenceStatus) Implements Persistency.IPersistenceStatus.Deleted
    End Class
End Namespace
