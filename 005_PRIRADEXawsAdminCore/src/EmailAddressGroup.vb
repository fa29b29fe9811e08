' Models a named group of email addresses that remarks and remark templates can list as
' recipients, and tracks its own persistence state. A new group comes from CreateEmailAddressGroup
' and a stored one from the Friend constructor. Changes to the address collection reach the group
' through its Modified event. The owning collection calls Add, Edit or Remove with a data provider
' when storing, and Remove strips the group's ID from referencing remarks and templates before
' deleting it.
Imports System.Text
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.Utils.Persistency

Public Class EmailAddressGroup
	Inherits EmailPoolEntity

#Region "Properties (including event related code)"

	Private ReadOnly _addresses As EmailAddressCollection
       Public ReadOnly Property Addresses As EmailAddressCollection
           Get
               Return _addresses
           End Get
       End Property

       Public ReadOnly Property IsEmpty As Boolean
           Get
               Return Not Addresses.Any
           End Get
       End Property

#End Region

#Region "Constructors / Destructors"

       Private Sub New(ByVal id As Guid)
           MyBase.New(id)

           _addresses = New EmailAddressCollection()

           AddHandler _addresses.Modified, AddressOf AddressesChanged

           MarkAsNew()
       End Sub

       ''' <summary>
       ''' Builds a group read from storage. Each address enters with ObjectSource.Loaded rather
       ''' than as an addition. The Modified handler is attached only after filling, so loading the
       ''' addresses cannot mark the group modified before MarkAsLoaded sets its final state.
       ''' </summary>
       Friend Sub New(ByVal id As Guid, ByVal name As String, ByVal description As String, ByVal addresses As List(Of EmailAddress))
           MyBase.New(id, name, description)

           _addresses = New EmailAddressCollection

           For Each address As EmailAddress In addresses
               _addresses.Add(address, ObjectSource.Loaded)
           Next

           AddHandler _addresses.Modified, AddressOf AddressesChanged

           MarkAsLoaded()
       End Sub

#End Region

#Region "Persistent object related code"

       Private Sub AddressesChanged(ByVal sender As IPersistenceStatus)
           MarkAsModified()
       End Sub

       ''' <summary>
       ''' Removes this group's ID from EmailRecipients in matching active, archived and removed
       ''' remarks, then in each referencing remark template. The templates are stored right away so
       ''' none still points at the group the provider is about to delete.
       ''' </summary>
       Private Sub RemoveReferences(ByVal provider As IDataProvider)
           RemarkGroups.List.ProcessRemarks(Function(r As Remark) r.EmailRecipients.ContainsKey(ID), Sub(r As Remark) r.EmailRecipients.Remove(ID))
           RemarkGroups.List.ProcessArchivedRemarks(Function(r As Remark) r.EmailRecipients.ContainsKey(ID), Sub(r As Remark) r.EmailRecipients.Remove(ID))
           RemarkGroups.List.ProcessRemovedRemarks(Function(r As Remark) r.EmailRecipients.ContainsKey(ID), Sub(r As Remark) r.EmailRecipients.Remove(ID))

           For Each tp As RemarkTemplate In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
               tp.Remark.EmailRecipients.Remove(ID)
           Next
           RemarkTemplates.List.Store()
       End Sub

#End Region

#Region "Instance methods"

       Public Shared Function CreateEmailAddressGroup(ByVal id As Guid) As EmailAddressGroup
           Return New EmailAddressGroup(id)
       End Function

       Public Function GetReferencingRemarks() As List(Of Remark)
           Return RemarkGroups.List.GetRemarksReferencingTo(Me)
       End Function

       Public Function GetReferencingArchivedRemarks() As List(Of Remark)
           Return RemarkGroups.List.GetArchivedRemarksReferencingTo(Me)
       End Function

       Public Function GetReferencingRemovedRemarks() As List(Of Remark)
           Return RemarkGroups.List.GetRemovedRemarksReferencingTo(Me)
       End Function

       Public Function GetReferencingRemarkTemplates() As List(Of RemarkTemplate)
           Return RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
       End Function

       ''' <summary>
       ''' Joins each address's Name, or its Value when Name is null or empty, with ", " and then
       ''' drops the trailing two characters. With one address named Sales and one unnamed address
       ''' whose value is V, the result is "Sales, V". An empty group yields an empty string.
       ''' </summary>
       Public Function GetContentNames() As String
           Dim array As New StringBuilder
           For Each eAddress As EmailAddress In Addresses.Values
               If String.IsNullOrEmpty(eAddress.Name) Then
                   array.Append(eAddress.Value)
               Else
                   array.Append(eAddress.Name)
               End If
               array.Append(", ")
           Next
           Return If(array.Length > 0, array.Remove(array.Length - 2, 2).ToString, "")
       End Function

	Public Overrides Function Copy() As Object
		Return Me
	End Function

	Public Function Clone() As Object
		Return New EmailAddressGroup(_id, _name, _description, _addresses.Values.ToList())
	End Function

       Public Overrides Function MatchesSearch(ByVal pattern As String) As Boolean
           Return Name.ContainsIgnoringCase(pattern) OrElse Description.ContainsIgnoringCase(pattern) OrElse Addresses.Any(Function(kp) kp.Value.MatchesSearch(pattern))
       End Function

       ''' <summary>
       ''' Requires the base checks on ID, name and description to pass first. The address
       ''' collections are then compared with the shared Object.Equals, which returns True for the
       ''' same reference and otherwise defers to the collection's own Equals.
       ''' </summary>
       Public Overrides Function Equals(ByVal obj As Object) As Boolean
           Dim address As EmailAddressGroup = TryCast(obj, EmailAddressGroup)
           If address Is Nothing Then
               Return False
           End If

           If Not MyBase.Equals(obj) Then
               Return False
           End If

           Return Equals(Addresses, address.Addresses)
       End Function

#End Region

#Region "Internal methods"

       ''' <summary>
       ''' With markAsDirty False nothing happens. Otherwise each remark in the three lists whose
       ''' recipients include this group is flagged as having ExternalRecipients changed through a
       ''' reference.
       ''' </summary>
       Friend Sub MarkReferencingObjects(ByVal markAsDirty As Boolean)
           If markAsDirty Then
               RemarkGroups.List.ProcessRemarks(Function(r As Remark) r.EmailRecipients.ContainsKey(ID), Sub(r As Remark) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.ExternalRecipients}))
               RemarkGroups.List.ProcessArchivedRemarks(Function(r As Remark) r.EmailRecipients.ContainsKey(ID), Sub(r As Remark) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.ExternalRecipients}))
               RemarkGroups.List.ProcessRemovedRemarks(Function(r As Remark) r.EmailRecipients.ContainsKey(ID), Sub(r As Remark) r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.ExternalRecipients}))
           End If
       End Sub

       ''' <summary>
       ''' The provider call runs first, so if it throws, the collection and group keep their
       ''' pending state. Only after it succeeds are both reset.
       ''' </summary>
       Friend Sub Add(ByVal provider As IDataProvider)
           provider.AddEmailAddressGroup(Me)

		_addresses.MarkAsStored()
		MarkAsLoaded()
       End Sub

       Friend Sub Edit(ByVal provider As IDataProvider)
           provider.EditEmailAddressGroup(Me)

           _addresses.MarkAsStored()
           MarkAsLoaded()
       End Sub

       Friend Sub Remove(ByVal provider As IDataProvider)
           RemoveReferences(provider)
           provider.RemoveEmailAddressGroup(Me)

           MarkAsDeleted()
       End Sub

#End Region

   End Class
