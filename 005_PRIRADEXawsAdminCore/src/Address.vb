Option Explicit On
Option Strict On

Imports System.Linq

''' <summary>
''' Address entity. Changing Name or Value flags it for publication and marks it modified. Changing
''' Description only marks it modified.
''' </summary>
Public Class Address : Inherits NetworkPoolEntity : Implements ICloneable
   Private _publicationHelper As New PublicationHelper
   Private _id As Guid
   Private _name As String
   Private _description As String
   Private _value As AddressValue

   Public Overrides ReadOnly Property NeedsPublication As Boolean
      Get
         Return _publicationHelper.NeedsPublication
      End Get
   End Property

   Public Overrides ReadOnly Property ID As Guid
      Get
         Return _id
      End Get
   End Property

   Public Overrides Property Name As String
      Get
         Return _name
      End Get
      Set(value As String)
         ' Assigning the current name changes nothing, so no publication need and no modified
         ' state arise.
         If value <> _name Then
            _name = value
            _publicationHelper.SetPublicationNeed(True)
            MarkAsModified()
         End If
      End Set
   End Property

   Public Property Description As String
      Get
         ' Description never returns Nothing, even when the constructor got Nothing, so
         ' MatchesSearch always has a string to search.
         If _description Is Nothing Then _description = String.Empty
         Return _description
      End Get
      Set(value As String)
         If value <> _description Then
            _description = value
            MarkAsModified()
         End If
      End Set
   End Property

   Public Property Value As PRIRADEX.aws.Admin.Core.AddressValue
      Get
         Return _value
      End Get
      Set(value As PRIRADEX.aws.Admin.Core.AddressValue)
         ' Uses the AddressValue = operator. An equal value leaves both the publication flag and
         ' the modified state untouched.
         If Not value = _value Then
            _value = value
            _publicationHelper.SetPublicationNeed(True)
            MarkAsModified()
         End If
      End Set
   End Property

   ''' <summary>
   ''' Only CreateAddress calls this, and it follows up with SetDefaultValues.
   ''' </summary>
   Private Sub New(id As Guid)
      _id = id
      MarkAsNew()
   End Sub

   ''' <summary>
   ''' Used for rows read from the provider and for Clone. The object starts as loaded, so a Store
   ''' does not write it back unchanged.
   ''' </summary>
   Friend Sub New(id As Guid, name As String, description As String, value As PRIRADEX.aws.Admin.Core.AddressValue)
      _id = id
      _name = name
      _description = description
      _value = value
      MarkAsLoaded()
   End Sub

   ''' <summary>
   ''' Value is left at its default; only Name and Description get empty strings.
   ''' </summary>
   Private Sub SetDefaultValues()
      _name = String.Empty
      _description = String.Empty
      MarkAsNew()
   End Sub

   ''' <summary>
   ''' Remove calls this before provider.RemoveAddress, so no remark, address group, remark group or
   ''' template still holds this ID once the row is gone. Each holder list is stored here, not by
   ''' Addresses.Store.
   ''' </summary>
   Private Sub RemoveReferences(provider As PRIRADEX.aws.Admin.Core.Data.IDataProvider)
      ' remove references from remarks
      RemarkGroups.List.ProcessRemarks(Function(r) r.NetworkRestrictions.ContainsKey(Me.ID), _
         Sub(r) r.NetworkRestrictions.Remove(Me.ID))
      RemarkGroups.List.ProcessArchivedRemarks(Function(r) r.NetworkRestrictions.ContainsKey(Me.ID), _
         Sub(r) r.NetworkRestrictions.Remove(Me.ID))
      RemarkGroups.List.ProcessRemovedRemarks(Function(r) r.NetworkRestrictions.ContainsKey(Me.ID), _
         Sub(r) r.NetworkRestrictions.Remove(Me.ID))

      ' remove references from address groups
      AddressGroups.List.ProcessItems(Function(g) g.Addresses.ContainsKey(Me.ID), _
         Sub(g) g.Addresses.Remove(Me.ID))
      ' Address groups are written now, before the address itself is removed.
      AddressGroups.List.Store()

      ' remove references from remark groups
      RemarkGroups.List.ProcessItems(Function(r) r.GlobalNetworkRestrictions.ContainsKey(Me.ID), _
         Sub(r) r.GlobalNetworkRestrictions.Remove(Me.ID))

      ' remove references from remark groups
      For Each g In RemarkGroups.List.Values
         If g.GlobalNetworkRestrictions.ContainsKey(ID) Then
            g.GlobalNetworkRestrictions.Remove(ID)
         End If
      Next
      RemarkGroups.List.Store()

      ' remove references from remark templates
      For Each t In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
         t.Remark.NetworkRestrictions.Remove(ID)
      Next
      RemarkTemplates.List.Store()
   End Sub

   ''' <summary>
   ''' Collects the groups that list the address directly, plus every group each of them reports as
   ''' referencing it. With Nothing, a new dictionary is created and returned.
   ''' </summary>
   Private Function GetReferencingAddressGroups( _
         address As Address, _
         referencingGroups As Dictionary(Of Guid, AddressGroup) _
      ) As Dictionary(Of Guid, AddressGroup)
      If referencingGroups Is Nothing Then referencingGroups = New Dictionary(Of Guid, AddressGroup)

      ' append address groups
      Dim topReferencingAddressGroups = AddressGroups.List.GetGroupsReferencingTo(address)
      For Each topReferencingAddressGroup In topReferencingAddressGroups
         ' A group can be reached through several paths. Without the check, Dictionary.Add would
         ' throw ArgumentException on the second one; the first instance found is kept.
         If Not referencingGroups.ContainsKey(topReferencingAddressGroup.ID) Then referencingGroups.Add(topReferencingAddressGroup.ID, topReferencingAddressGroup)
         ' get referencing groups for this group
         Dim subReferencingGroups = topReferencingAddressGroup.GetReferencingAddressGroups()
         ' merge groups together
         For Each referencingGroup In subReferencingGroups
            If Not referencingGroups.ContainsKey(referencingGroup.ID) Then referencingGroups.Add(referencingGroup.ID, referencingGroup)
         Next
      Next

      Return referencingGroups
   End Function

   ''' <summary>
   ''' Factory for a brand-new address with an empty name and description, marked as new.
   ''' </summary>
   Public Shared Function CreateAddress(id As Guid) As Address
      Dim a As New Address(id)
      a.SetDefaultValues()
      Return a
   End Function

   ''' <summary>
   ''' Returns remarks that reference this address directly or through any of the given groups, once
   ''' each by Id. referencingGroups must not be Nothing. The direct list must have unique Ids, or
   ''' ToDictionary throws.
   ''' </summary>
   Public Function GetReferencingRemarks(referencingGroups As List(Of AddressGroup)) As List(Of Remark)
      Dim referencingRemarks As Dictionary(Of Guid, Remark) = RemarkGroups.List.GetRemarksReferencingTo(Me).ToDictionary( _
         Function(referencingRemark) referencingRemark.Id)
      For Each g In referencingGroups
         For Each referencingRemark In RemarkGroups.List.GetRemarksReferencingTo(g)
            If Not referencingRemarks.ContainsKey(referencingRemark.Id) Then referencingRemarks.Add(referencingRemark.Id, referencingRemark)
         Next
      Next
      Return referencingRemarks.Values.ToList()
   End Function

   ''' <summary>
   ''' Same merge as GetReferencingRemarks, over archived remarks.
   ''' </summary>
   Public Function GetReferencingArchivedRemarks(referencingGroups As List(Of AddressGroup)) As List(Of Remark)
      Dim referencingRemarks As Dictionary(Of Guid, Remark) = RemarkGroups.List.GetArchivedRemarksReferencingTo(Me).ToDictionary( _
         Function(referencingArchivedRemark) referencingArchivedRemark.Id)
      For Each g In referencingGroups
         For Each referencingRemark In RemarkGroups.List.GetArchivedRemarksReferencingTo(g)
            If Not referencingRemarks.ContainsKey(referencingRemark.Id) Then referencingRemarks.Add(referencingRemark.Id, referencingRemark)
         Next
      Next
      Return referencingRemarks.Values.ToList()
   End Function

   ''' <summary>
   ''' Same merge as GetReferencingRemarks, over removed remarks.
   ''' </summary>
   Public Function GetReferencingRemovedRemarks(referencingGroups As List(Of AddressGroup)) As List(Of Remark)
      Dim referencingRemarks As Dictionary(Of Guid, Remark) = RemarkGroups.List.GetRemovedRemarksReferencingTo(Me).ToDictionary( _
         Function(referencingRemovedRemark) referencingRemovedRemark.Id)
      For Each g In referencingGroups
         For Each referencingRemark In RemarkGroups.List.GetRemovedRemarksReferencingTo(g)
            If Not referencingRemarks.ContainsKey(referencingRemark.Id) Then referencingRemarks.Add(referencingRemark.Id, referencingRemark)
         Next
      Next
      Return referencingRemarks.Values.ToList()
   End Function

   Public Function GetReferencingAddressGroups() As List(Of AddressGroup)
      Return GetReferencingAddressGroups(Me, Nothing).Values.ToList()
   End Function

   ''' <summary>
   ''' Same merge, over remark groups keyed by ID.
   ''' </summary>
   Public Function GetReferencingRemarkGroups(referencingGroups As List(Of AddressGroup)) As List(Of RemarkGroup)
      Dim referencingRemarkGroups = RemarkGroups.List.GetRemarkGroupsReferencingTo(Me).ToDictionary( _
         Function(referencingRemarkGroup) referencingRemarkGroup.ID)
      For Each g In referencingGroups
         For Each referencingRemarkGroup In RemarkGroups.List.GetRemarkGroupsReferencingTo(g)
            If Not referencingRemarkGroups.ContainsKey(referencingRemarkGroup.ID) Then referencingRemarkGroups.Add(referencingRemarkGroup.ID, referencingRemarkGroup)
         Next
      Next
      Return referencingRemarkGroups.Values.ToList()
   End Function

   ''' <summary>
   ''' Same merge, over the template remarks keyed by ID.
   ''' </summary>
   Public Function GetReferencingRemarkTemplates(referencingGroups As List(Of AddressGroup)) As List(Of RemarkTemplate)
      Dim referencingRemarkTemplates = RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me).ToDictionary( _
         Function(referencingRemarkTemplate) referencingRemarkTemplate.ID)
      For Each g In referencingGroups
         For Each referencingRemarkTemplate In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(g)
            If Not referencingRemarkTemplates.ContainsKey(referencingRemarkTemplate.ID) Then referencingRemarkTemplates.Add(referencingRemarkTemplate.ID, referencingRemarkTemplate)
         Next
      Next
      Return referencingRemarkTemplates.Values.ToList()
   End Function

   ''' <summary>
   ''' The clone is marked loaded whatever the source's state. It gets its own new PublicationHelper
   ''' and does not share the source's publication state.
   ''' </summary>
   Public Function Clone() As Object Implements ICloneable.Clone
      Return New Address(_id, _name, _description, _value)
   End Function

   Public Overrides Function MatchesSearch(pattern As String) As Boolean
      Return Name.ContainsIgnoringCase(pattern) OrElse Description.ContainsIgnoringCase(pattern)
   End Function

   ''' <summary>
   ''' Připraví objekt pro uložení do databáze i případné informování ostatních
   ''' objektů o jeho uložení.
   ''' </summary>
   ''' <param name="markAsDirty">
   ''' True, pokud chceme, aby vzniklo publikační RFC. Pokud false, žádné RFC 
   ''' tvořeno nebude.
   ''' </param>
   ''' <remarks>
   ''' V případě změny adresy jsou označeny k uložení odpovídající odkazující 
   ''' objekty. Dále budou nastaveny proměnné pro dirty-flag.
   ''' </remarks>
   Friend Sub MarkReferencingObjects(markAsDirty As Boolean)
      ' With False nothing is marked or stored. Edit passes NeedsPublication, so a change to
      ' Description alone never reaches here with True.
      If markAsDirty Then
         ' mark remarks as dirty
         RemarkGroups.List.ProcessRemarks(Function(r) r.NetworkRestrictions.ContainsKey(Me.ID), _
            Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection() From {RemarkProperty.NetworkRestrictions}))
         RemarkGroups.List.ProcessArchivedRemarks(Function(r) r.NetworkRestrictions.ContainsKey(Me.ID), _
            Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection() From {RemarkProperty.NetworkRestrictions}))
         RemarkGroups.List.ProcessRemovedRemarks(Function(r) r.NetworkRestrictions.ContainsKey(Me.ID), _
            Sub(r) r.MarkAsReferenceModified(New RemarkPropertyCollection() From {RemarkProperty.NetworkRestrictions}))

         ' mark remark groups as dirty
         RemarkGroups.List.ProcessItems(Function(r) r.GlobalNetworkRestrictions.ContainsKey(Me.ID), _
            Sub(g) g.InvalidateGlobalRestrictions())

         ' mark referencing address groups as dirty
         AddressGroups.List.ProcessItems(Function(g) g.Addresses.ContainsKey(ID), _
            Sub(g) g.MarkReferencingObjects(markAsDirty))
         ' Address groups are written immediately. Remarks and remark groups are only flagged.
         AddressGroups.List.Store()
      End If
   End Sub

   ''' <summary>
   ''' Uloží do databáze novou adresu a vyresetuje stav objektu, aby se značil
   ''' jako načtený, tedy NotModified.
   ''' </summary>
   ''' <param name="provider">Poskytovatel databáze, který je pro práci s databází použit.</param>
   Friend Sub Add(provider As PRIRADEX.aws.Admin.Core.Data.IDataProvider)
      ' add address into db
      provider.AddAddress(Me)
      ' reset publication helper
      _publicationHelper.Reset()
      ' Marked loaded, so the next Store does not add it again. No referencing objects are marked
      ' for a new address.
      MarkAsLoaded()
   End Sub

   ''' <summary>
   ''' Uloží do databáze editovanou adresu a vyresetuje stav objektu, aby se značil
   ''' jako načtený, tedy NotModified.
   ''' </summary>
   ''' <param name="provider">Poskytovatel databáze, který je pro práci s databází použit.</param>
   ''' <remarks>
   ''' Vzhledem ke změně adresy jsou označeny k uložení ještě odpovídající odkazující 
   ''' objekty.
   ''' </remarks>
   Friend Sub Edit(provider As PRIRADEX.aws.Admin.Core.Data.IDataProvider)
      ' mark referencing objects
      MarkReferencingObjects(_publicationHelper.NeedsPublication)
      ' edit address in db
      provider.EditAddress(Me)
      ' reset publication helper
      _publicationHelper.Reset()
      ' Reset clears NeedsPublication. That is why Edit marks referencing objects before the reset
      ' and the provider write.
      MarkAsLoaded()
   End Sub

   ''' <summary>
   ''' Z databáze odstraní zadanou adresu a odstraní i reference na tuto adresu.
   ''' </summary>
   ''' <param name="provider">Poskytovatel databáze, který je pro práci s databází použit.</param>
   Friend Sub Remove(provider As PRIRADEX.aws.Admin.Core.Data.IDataProvider)
      ' remove references from address group
      RemoveReferences(provider)
      ' remove address
      provider.RemoveAddress(Me)

      ' mark address as deleted
      MarkAsDeleted()
   End Sub

End Class
