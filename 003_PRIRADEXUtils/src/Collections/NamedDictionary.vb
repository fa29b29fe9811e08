Namespace Collections

   ''' <summary>
   ''' A dictionary having a name for exception handling purposes.
   ''' Key exceptions from this class trigger an specialized exception which generates a smarter exception message.
   ''' This class is not threadsafe. For thread-safety use ThreadSafe.NamedDictionary instead.
   ''' </summary>
   Public Class NamedDictionary(Of TKey, TValue)
      Inherits Dictionary(Of TKey, TValue)

#Region "constructors"
      Public Sub New(ByVal name As String, ByVal comparer As IEqualityComparer(Of TKey))
         MyBase.new(comparer)

         ' The name is stored exactly as passed, Nothing included, and is used only in error
         ' messages.
         _name = name

      End Sub

      Public Sub New(ByVal name As String, ByVal capacity As Integer, ByVal comparer As IEqualityComparer(Of TKey))
         MyBase.new(capacity, comparer)

         _name = name

      End Sub

      Public Sub New(ByVal name As String)
         MyBase.new()

         _name = name
      End Sub

      Public Sub New(ByVal name As String, ByVal capacity As Integer)
         MyBase.new(capacity)

         _name = name
      End Sub

#End Region

      ''' <summary>
      ''' Gets the name of the collection as used for exception handling.
      ''' </summary>
      ''' <value>System.String The name of the collection.</value>
      ''' <returns>System.String</returns>
      Public ReadOnly Property Name() As String
         Get
            Return _name
         End Get
      End Property
      Private ReadOnly _name As String

      ''' <summary>
      ''' Gets/sets the value of the collection item {key}.
      ''' </summary>
      ''' <param name="key">The key identifying the collection item.</param>
      ''' <value>TValue The value of the item.</value>
      ''' <returns>TValue</returns>
      Default Public Overloads Property Item(ByVal key As TKey) As TValue
         Get
            Dim tempValue As TValue
            ' TryGetValue lets a missing key raise KeyException carrying the key and the
            ' collection name, instead of KeyNotFoundException. A null key is rejected by
            ' TryGetValue before key.ToString runs.
            If MyBase.TryGetValue(key, tempValue) Then
               Return tempValue
            Else
               Throw New Exceptions.KeyException(Exceptions.KeyException.ExMsg.KeyNotFound, "712B", ExceptionHandling.ErrorSeverity.Normal, key, {key.ToString, _name}, Nothing)
            End If
         End Get
         Set(ByVal value As TValue)
            ' The setter adds or overwrites and never raises a duplicate-key error.
            MyBase.Item(key) = value
         End Set
      End Property

      ''' <summary>
      ''' Adds the passed item and key to the collection if it doesn't exist, 
      ''' throws a key exception with the collection name in the exception message if it does.
      ''' </summary>
      ''' <param name="key">The key of the item to be added.</param>
      ''' <param name="value">The item, which is added to the collection.</param>
      Public Overloads Sub Add(ByVal key As TKey, ByVal value As TValue)
         ' Checking first turns a duplicate into KeyException with the collection name, instead of
         ' the base ArgumentException.
         If MyBase.ContainsKey(key) Then Throw New Exceptions.KeyException(Exceptions.KeyException.ExMsg.KeyAlreadyExists, "C64F", ExceptionHandling.ErrorSeverity.Normal, key, {key.ToString, _name}, Nothing)

         MyBase.Add(key, value)

      End Sub

   End Class

End Namespace
