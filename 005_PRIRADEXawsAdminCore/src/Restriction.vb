''' <summary>
''' Pairs a value with a scope. Only a change of Scope marks the restriction modified; assigning
''' Value does not.
''' </summary>
Public Class Restriction(Of T As {IObjectIdentity, INeedPublication})
   Inherits Utils.Persistency.ObjectBase
   Implements INeedPublication

   Private _Value As T
   Private _scope As RestrictionScope

   ''' <summary>
   ''' Gets the value indicating if the object needs publication
   ''' </summary>
   Public ReadOnly Property NeedsPublication As Boolean Implements INeedPublication.NeedsPublication
      Get
         ' A deleted restriction needs publication even when its value does not, so that the
         ' removal gets published.
         Return Value.NeedsPublication OrElse _persistenceStatus = Utils.Persistency.PersistenceStatus.Deleted
      End Get
   End Property

   ''' <summary>
   ''' Get the ID of the object
   ''' </summary>
   Public ReadOnly Property ID As Guid
      Get
         ' Taken from the wrapped value, so reading it while Value is Nothing throws a
         ' NullReferenceException.
         Return Value.ID
      End Get
   End Property

   ''' <summary>
   ''' Gets or sets the value of the restriction
   ''' </summary>
   Public Property Value As T
      Get
         Return _Value
      End Get
      Set(value As T)
         _Value = value
      End Set
   End Property

   ''' <summary>
   ''' Gets or sets the restriction scope
   ''' </summary>
   Public Property Scope As RestrictionScope
      Get
         Return _scope
      End Get
      Set(value As RestrictionScope)
         If _scope <> value Then
            _scope = value
            MarkAsModified()
         End If
      End Set
   End Property

   Public Sub New(value As T, scope As RestrictionScope)
      _Value = value
      _scope = scope
      MarkAsLoaded()
   End Sub

   ''' <summary>
   ''' Copy function to create new instance of the object with the same values
   ''' </summary>
   ''' <returns>The new instance of the restriction</returns>
   Public Function Copy() As Restriction(Of T)
      ' Copy and Clone build the same thing: a new restriction with this value and scope,
      ' already marked loaded.
      Return New Restriction(Of T)(Me._Value, Me._scope)
   End Function

   ''' <summary>
   ''' Clone function to create new instance of the object with the same values
   ''' </summary>
   ''' <returns>The new instance of the restriction</returns>
   Public Function Clone() As Restriction(Of T)
      Return New Restriction(Of T)(Me._Value, Me._scope)
   End Function

   Public Overrides Function Equals(obj As Object) As Boolean
      Dim restriction = TryCast(obj, Restriction(Of T))
      If restriction Is Nothing Then
         Return False
      End If

      ' Equal only when both the scope and the value match. An object of any other type is
      ' never equal.
      Return Me.Scope = restriction.Scope AndAlso Me.Value.Equals(restriction.Value)
   End Function
End Class
