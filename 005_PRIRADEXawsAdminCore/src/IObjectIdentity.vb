''' <summary>
'''Provides functionality for a class to have a (primary) key.
''' </summary>
''' <remarks>
''' This needs to be a <see cref="Guid"/>.
''' </remarks>
Public Interface IObjectIdentity
  ''' <summary>
  ''' the key
  ''' </summary>
  ReadOnly Property ID As System.Guid

End Interface
