' Defines the common base for registration options. It holds an immutable ID, which the option
' collections use as the dictionary key, and a device registration count fixed at construction.
' Each option type must supply abstract members for cloning, searching, and finding or removing
' references in a remark group's remarks, archived remarks, removed remarks and remark templates.
Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.Utils.Persistency

Public MustInherit Class RegistrationOption
    Inherits ObjectBase
    Implements ICloneable
    Implements IObjectIdentity

    ''' <summary>
    ''' Set only by the constructor, so an option's key cannot change after it is stored in a
    ''' collection.
    ''' </summary>
    Private _Id As Guid
    Public ReadOnly Property ID As Guid Implements IObjectIdentity.ID
        Get
            ID = _Id
        End Get
    End Property

    ''' <summary>
    ''' Fixed at construction; the Equals and UpdateValues overrides shown leave it out.
    ''' </summary>
    Private _DeviceRegistrationsCount As Integer
    Public ReadOnly Property DeviceRegistrationsCount As Integer
        Get
            DeviceRegistrationsCount = _DeviceRegistrationsCount
        End Get
    End Property

    Public MustOverride Overloads Function Clone() As Object Implements ICloneable.Clone
    Public MustOverride Function MatchesSearch(pattern As String) As Boolean
    Public MustOverride Function GetReferencingRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)
    Public MustOverride Function GetReferencingArchivedRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)
    Public MustOverride Function GetReferencingRemovedRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)
    Public MustOverride Function GetReferencingRemarkTemplates() As List(Of RemarkTemplate)
    Public MustOverride Sub RemoveFromReferencingRemarks(remarkGroup As MobileRemarkGroup)
    Public MustOverride Sub RemoveFromReferencingArchivedRemarks(remarkGroup As MobileRemarkGroup)
    Public MustOverride Sub RemoveFromReferencingRemovedRemarks(remarkGroup As MobileRemarkGroup)
    Public MustOverride Sub RemoveFromReferencingRemarkTemplates()

    ''' <summary>
    ''' Protected, so options are created only through subclasses, and the subclasses shown set
    ''' their own loaded or new state afterwards.
    ''' </summary>
    Protected Sub New(id As Guid, deviceRegistrationsCount As Integer)
        _Id = id
        _DeviceRegistrationsCount = deviceRegistrationsCount
    End Sub
End Class
