Namespace DirectoryService

''' <summary>
''' Provides methods to search for directory items.
''' </summary>
Public Class DirectorySearch

    ''' <summary>
    ''' Represents the method that searches for directory items.
    ''' </summary>
    ''' <param name="entry">The entry point to start the search at.</param>
    ''' <param name="attribute">The name of the attribute to search for.</param>
    ''' <param name="attributeValue">The attribute value to compare the hold values of the attributes with.</param>
    ''' <param name="objectType">The type of objects to search for.</param>
    ''' <param name="comparisonType">Determines how to compare the <paramref name="attributeValue">attribute value</paramref> to the hold values of the attributes.</param>
    ''' <returns>The search result.</returns>
    Public Delegate Function FindByAttributeDelegate(entry As EntryPoint, attribute As AttributeDefinition, attributeValue As AttributeComparisonValue, objectType As ObjectType, comparisonType As AttributeComparisonType) As List(Of Entity)

    ''' <summary>
    ''' Represents details information about a directory item to be searched for.
    ''' </summary>
    Public Structure DirectoryItemDetails

        ''' <summary>
        ''' The description of the directory item.
        ''' </summary>
        Public Description As String
        ''' <summary>
        ''' The SID of the directory item.
        ''' </summary>
        Public SID() As Byte
        ''' <summary>
        ''' The display name of the directory item.
        ''' </summary>
        Public DisplayName As String
        ''' <summary>
        ''' The globally unique identifier of the directory item.
        ''' </summary>
        Public ObjectGuid As Guid?
        ''' <summary>
        ''' Indicates weather the item was found in the directory.
        ''' </summary>
        Public IsFound As Boolean

    End Structure

    ''' <summary>
    ''' Represents the method that handles the <see cref="ResolvingDirectoryItemFailed">ResolvingDirectoryItemFailed</see> event.
    ''' </summary>
    ''' <param name="id">The id of the item which failed to be resolved.</param>
    ''' <param name="reason">The reason for the failure.</param>
    ''' <param name="ex">The exception that cause the failure.</param>
    Public Delegate Sub ResolvingDirectoryItemFailedEventHandler(id As Integer, reason As SearchFailedReason, ex As Exception)

    ''' <summary>
    ''' Represents the method that handles the <see cref="DirectoryItemResolved">DirectoryItemResolved</see> event.
    ''' </summary>
    ''' <param name="id">The id of the resolve item.</param>
    ''' <param name="item">The resolved item.</param>
    Public Delegate Sub DirectoryItemResolvedEventHandler(id As Integer, item As Entity)
    ''' <summary>
    ''' Occurs then a directory item was successfully resolved.
    ''' </summary>
    Public Event DirectoryItemResolved As DirectoryItemResolvedEventHandler
    ''' <summary>
    ''' Occurs when resolving of a directory item failed.
    ''' </summary>
    Public Event ResolvingDirectoryItemFailed As ResolvingDirectoryItemFailedEventHandler

    ''' <summary>
    ''' Represents a reason why resolving of a directory item failed.
    ''' </summary>
    Public Enum SearchFailedReason
        ''' <summary>
        ''' Members take implicit values 0 to 3 in declaration order. Inserting or reordering
        ''' members changes the numbers that handlers receive.
        ''' </summary>
        ItemAlreadyExists
        ItemNotFound
        ItemDetailsIncomplete
        ExceptionOccured
    End Enum

    ''' <summary>
    ''' The kind of directory items a search looks for. The values are those of
    ''' <see cref="ObjectType"/>, which FindItems receives.
    ''' </summary>
    Public Enum CategoryTypes
        None = ObjectType.None
        Users = ObjectType.User
        Groups = ObjectType.Group
        Computers = ObjectType.Computer
        OrganisationalUnits = ObjectType.OrganisationalUnit
    End Enum

    ''' <summary>
    ''' One flag serves every operation on this instance. CancelSearch affects all searches in
    ''' progress and stays set until ResetSearch is called.
    ''' </summary>
    Private _isSearchCancelled As Boolean = False

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Gets the domains of the current Active Directory forest as entry points.
    ''' </summary>
    Public Shared Function GetForestDomains() As List(Of EntryPoint)
        Return ActiveDirectorySource.GetForestDomains()
    End Function

    ''' <summary>
    ''' Resets all operations of the search object.
    ''' </summary>
    Public Sub ResetSearch()
        ' Call this before reusing an instance after CancelSearch; otherwise CheckCancel keeps
        ' reporting True to every new search.
        _isSearchCancelled = False
    End Sub

    ''' <summary>
    ''' Cancels all operations of the search object.
    ''' </summary>
    Public Sub CancelSearch()
        ' Only sets the flag that CheckCancel reports to the sources.
        _isSearchCancelled = True
    End Sub

    ''' <summary>
    ''' Searches for directory items which have an attribute value of the given <paramref name="attribute">attribute</paramref> matching to the given <paramref name="attributeValue">attribute value</paramref>.
    ''' </summary>
    ''' <param name="entry">The entry point to start the search at.</param>
    ''' <param name="attribute">The name of the attribute to search for.</param>
    ''' <param name="attributeValue">The attribute value to compare the hold values of the attributes with.</param>
    ''' <param name="objectType">The type of objects to search for.</param>
    ''' <param name="comparisonType">Determines how to compare the <paramref name="attributeValue">attribute value</paramref> to the hold values of the attributes.</param>
    ''' <returns>The search result.</returns>
    Public Function FindByAttribute(entry As EntryPoint, attribute As AttributeDefinition, attributeValue As AttributeComparisonValue, objectType As ObjectType, comparisonType As AttributeComparisonType) As List(Of Entity)
        ' CheckCancel is passed as a callback rather than as the current flag value, so a later
        ' CancelSearch is seen whenever the source calls it.
        Return entry.Source.FindByAttribute(entry.Path, attribute, attributeValue, objectType, comparisonType, AddressOf CheckCancel)
    End Function

    ''' <summary>
    ''' Searches for directory items with matching identifier to one of the given <paramref name="values">values</paramref>.
    ''' </summary>
    ''' <param name="entry">The entry point to start the search at.</param>
    ''' <param name="values">The identifiers to search for provided as Dictionary with the key as ordinal number and the value represents the identifier.</param>
    ''' <returns>The search result.</returns>
    Public Function FindByIdentifiers(entry As EntryPoint, values As Dictionary(Of Integer, String)) As Dictionary(Of String, Entity)
        ' DirectoryItemResolved and ResolvingDirectoryItemFailed are raised only when the source
        ' invokes the callbacks passed in these calls.
        Return entry.Source.FindIdentifiers(entry.Path, values, AddressOf CheckCancel, AddressOf RaiseResolvingDirectoryItemFailed, AddressOf RaiseDirectoryItemResolved)
    End Function

    ''' <summary>
    ''' Searches for directory items with matching distinguished name to one of the given <paramref name="values">values</paramref>.
    ''' </summary>
    ''' <param name="entry">The entry point to start the search at.</param>
    ''' <param name="values">The identifiers to search for provided as Dictionary with the key as ordinal number and the value represents the identifier.</param>
    ''' <returns>The search result.</returns>
    Public Function FindByDistinguishedNames(entry As EntryPoint, values As Dictionary(Of Integer, String)) As Dictionary(Of String, Entity)
        ' Uses the same cancellation and event callbacks as FindByIdentifiers; the values are
        ' matched as distinguished names.
        Return entry.Source.FindDistinguishedNames(entry.Path, values, AddressOf CheckCancel, AddressOf RaiseResolvingDirectoryItemFailed, AddressOf RaiseDirectoryItemResolved)
    End Function

    ''' <summary>
    ''' Searches for directory items with matching identifier to one of the given <paramref name="values">values</paramref>.
    ''' </summary>
    ''' <param name="entry">The entry point to start the search at.</param>
    ''' <param name="values">The identifiers to search for provided as Dictionary with the key as ordinal number and the value represents the identifier.</param>
    ''' <returns>The search result.</returns>
    Public Function FindByIds(entry As EntryPoint, values As Dictionary(Of Integer, String)) As Dictionary(Of String, Entity)
        Return entry.Source.FindIds(entry.Path, values, AddressOf CheckCancel, AddressOf RaiseResolvingDirectoryItemFailed, AddressOf RaiseDirectoryItemResolved)
    End Function

    ''' <summary>
    ''' Searched all directory items given by a list of identifier <paramref name="values">values</paramref> and filters the found items by the specified <see cref="ObjectType">objects</see>.
    ''' </summary>
    ''' <param name="entry">The entry point to start the search at.</param>
    ''' <param name="values">The identifiers to search for provided as Dictionary with the key as ordinal number and the value represents the identifier.</param>
    ''' <param name="filters">One ore more <see cref="ObjectType">objects</see> to filter the found items with. The object types are processed with an Or-Switch.</param>
    ''' <returns>The search result.</returns>
    Public Function FindItems(entry As EntryPoint, values As Dictionary(Of Integer, String), filters As ObjectType) As Dictionary(Of String, Entity)
        ' Uses the same callbacks as the other lookups; filters is passed to the source unchanged.
        Return entry.Source.FindItems(entry.Path, values, filters, AddressOf CheckCancel, AddressOf RaiseResolvingDirectoryItemFailed, AddressOf RaiseDirectoryItemResolved)
    End Function

    ''' <summary>
    ''' Reads the flag at call time, so each call reflects the latest CancelSearch or ResetSearch.
    ''' </summary>
    Private Function CheckCancel() As Boolean
        Return _isSearchCancelled
    End Function

    Private Sub RaiseDirectoryItemResolved(id As Integer, item As Entity)
        ' With no handlers attached, RaiseEvent does nothing, so sources may call this
        ' unconditionally.
        RaiseEvent DirectoryItemResolved(id, item)
    End Sub

    Private Sub RaiseResolvingDirectoryItemFailed(id As Integer, reason As SearchFailedReason, ex As Exception)
        RaiseEvent ResolvingDirectoryItemFailed(id, reason, ex)
    End Sub

End Class

End Namespace
