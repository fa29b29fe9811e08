' Carries a request to create a desktop remark from a template; the base constructor tags it with
' the CreateRemark action. Alongside the template it holds an optional start time and two flags
' that ask for confirmation when an active remark already exists with the same external id or with
' the same origin. Every value is stored as given, without validation.
Imports PRIRADEX.aws.Admin.Core

Public Class CreateRemarkActionParameter
    Inherits CommandLineActionParameter

    Public Property RemarkTemplate() As RemarkTemplate
        Get
            Return m_RemarkTemplate
        End Get
        Set(value As RemarkTemplate)
            m_RemarkTemplate = Value
        End Set
    End Property
    Private m_RemarkTemplate As RemarkTemplate

    ''' <summary>
    ''' Nothing means the request named no start time; any value is kept without range checks.
    ''' </summary>
    Public Property StartTime() As Nullable(Of DateTime)
        Get
            Return m_StartTime
        End Get
        Set(value As Nullable(Of DateTime))
            m_StartTime = Value
        End Set
    End Property
    Private m_StartTime As Nullable(Of DateTime)

    Public Property RequiresConfirmationIfActiveRemarkWithSameExternalIdExists() As Boolean
        Get
            Return m_RequiresConfirmationIfActiveRemarkWithSameExternalIdExists
        End Get
        Set(value As Boolean)
            m_RequiresConfirmationIfActiveRemarkWithSameExternalIdExists = Value
        End Set
    End Property
    Private m_RequiresConfirmationIfActiveRemarkWithSameExternalIdExists As Boolean

    ''' <summary>
    ''' Set separately from the external-id flag, so either check can be requested on its own.
    ''' </summary>
    Public Property RequiresConfirmationIfActiveRemarkWithSameOriginExists() As Boolean
        Get
            Return m_RequiresConfirmationIfActiveRemarkWithSameOriginExists
        End Get
        Set(value As Boolean)
            m_RequiresConfirmationIfActiveRemarkWithSameOriginExists = Value
        End Set
    End Property
    Private m_RequiresConfirmationIfActiveRemarkWithSameOriginExists As Boolean

    Public Sub New(remarkGroupId As Guid, remarkTemplate As RemarkTemplate, startTime As Nullable(Of DateTime), requiresConfirmationIfActiveRemarkWithSameExternalIdExists As Boolean, requiresConfirmationIfActiveRemarkWithSameOriginExists As Boolean)
        ' Fixes the action to CreateRemark, which separates this class from its mobile
        ' counterpart, which has the same fields.
        MyBase.New(remarkGroupId, CommandLineActionParameterType.CreateRemark)

        Me.RemarkTemplate = remarkTemplate
        Me.StartTime = startTime
        Me.RequiresConfirmationIfActiveRemarkWithSameExternalIdExists = requiresConfirmationIfActiveRemarkWithSameExternalIdExists
        Me.RequiresConfirmationIfActiveRemarkWithSameOriginExists = requiresConfirmationIfActiveRemarkWithSameOriginExists
    End Sub
End Class
