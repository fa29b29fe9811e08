' Shows one directory attribute's details and a preview grid of the user or computer objects that
' match it. Load fills the labels and icon from the Attribute property, which therefore has to be
' set before the form is shown, and starts with a hint telling the user to refresh. The grid's
' refresh command, from its menu item or F5, raises RefreshList. That handler checks the
' attribute's criteria and either shows a preview message or asks the grid to query. Query
' failures come back through ErrorOccurred and end up as a preview message or an error dialog.
Imports PRIRADEX.aws.Admin.Core
Public Class frmAttributeDetails

#Region "Properties"
    Private _Attribute As Attribute
    ''' <summary>
    ''' Read at Load and on each refresh. It may be Nothing, in which case the labels keep their
    ''' designer text and the refresh handler shows the invalid-combination message.
    ''' </summary>
    Public Property Attribute As Attribute
        Set(value As Attribute)
            _Attribute = value
        End Set
        Get
            Return _Attribute
        End Get
    End Property
#End Region

#Region "Methods"
    Private Sub ShowPreviewMessage(ByVal message As String)
        ' Resets the grid so earlier results are not left visible behind the message.
        Me.dgvDirectoryServiceObjects.Reset()

        Me.lblPreviewMessage.Text = message
        Me.lblPreviewMessage.Visible = True
    End Sub

    Private Sub HidePreviewMessage()
        Me.lblPreviewMessage.Visible = False
    End Sub
#End Region
    Private Sub frmAttributeDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The hint names the refresh menu item's own text, so it matches the command the user
        ' sees.
        ShowPreviewMessage(String.Format(My.Resources.frmAttribute_PreviewMessage_Information, Me.dgvDirectoryServiceObjects.tmiRefresh.Text))

        ' Anything other than a user attribute, Nothing included, gets the computer icon.
        If _Attribute IsNot Nothing AndAlso _Attribute.ObjectType = DirectoryService.ObjectType.User Then
            Me.Icon = NativeMethods.IconFromBitmap(My.Resources.AttributeUser)
        Else
            Me.Icon = NativeMethods.IconFromBitmap(My.Resources.AttributeComputer)
        End If

        If Not _Attribute Is Nothing Then
            Me.lblName.Text = If(String.IsNullOrEmpty(_Attribute.Name), "-", _Attribute.Name)
            Me.txtDescription.Text = _Attribute.Description
            ' Any object type other than User or Computer leaves the label unchanged.
            Select Case _Attribute.ObjectType
                Case DirectoryService.ObjectType.User
                    Me.lblObjectType.Text = My.Resources.Common_ObjectType_User
                Case DirectoryService.ObjectType.Computer
                    Me.lblObjectType.Text = My.Resources.Common_ObjectType_Computer
            End Select
            Me.lblAttributeSource.Text = _Attribute.Source.GetCaption
            Me.lblAttribute.Text = _Attribute.GetContentString
        End If

        Me.btnClose.Select()
    End Sub

    Private Sub frmAttributeDetails_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F5 only works while the menu item is enabled, so it obeys the same state as the grid's
        ' own refresh command.
        If e.KeyCode = Keys.F5 AndAlso Me.dgvDirectoryServiceObjects.tmiRefresh.Enabled Then
            Me.dgvDirectoryServiceObjects.tmiRefresh.PerformClick()
        End If
    End Sub

#Region "dgvDirectoryServiceObjects1 Events"
    Private Sub dgvDirectoryServiceObjects_RefreshList(sender As Object, e As EventArgs) Handles dgvDirectoryServiceObjects.RefreshList
        HidePreviewMessage()

        'Check whether criteria are invalid
        If Me.Attribute Is Nothing Then
            ShowPreviewMessage(My.Resources.frmAttribute_PreviewMessage_InvalidCombination)
            Return
        End If

        Dim comparisonType = Me.Attribute.ComparisonType
        Dim definition = Me.Attribute.Definition

        If definition Is Nothing Then
            ShowPreviewMessage(My.Resources.frmAttribute_PreviewMessage_InvalidCombination)
            Return
        End If

        'Check distinguished name definitions
        If comparisonType <> AttributeComparisonType.Any AndAlso
                comparisonType <> AttributeComparisonType.Exact AndAlso
                definition.Type = Core.Attribute.AttributeType.DistinguishedName Then
            ' Distinguished-name attributes can only be compared with Any or Exact. A
            ' DistinguishedName definition with any other comparison type stops here without
            ' querying.
            ShowPreviewMessage(My.Resources.frmAttribute_PreviewMessage_InvalidCombination)
            Return
        End If

        ' Results load into the grid, and failures are reported through ErrorOccurred.
        Me.dgvDirectoryServiceObjects.FillList(
            Me.Attribute.Source,
            Me.Attribute.Definition,
            Me.Attribute.Value,
            Me.Attribute.ObjectType,
            Me.Attribute.ComparisonType)
    End Sub

    Private Sub dgvDirectoryServiceObjects_ErrorOccurred(sender As Object, e As System.IO.ErrorEventArgs) Handles dgvDirectoryServiceObjects.ErrorOccurred
        Dim ex As Exception = e.GetException()

        Logger.Instance.Log(ex, "05E0")

        'Invalid filters will be display as preview message
        If Me.Attribute.ComparisonType <> AttributeComparisonType.Any Then
            ' Comparison type Any never reaches this check. When the grid is applying the filter
            ' and the inner exception is a directory, LDAP or argument error, the filter is
            ' treated as invalid and shown as a preview message instead of a dialog.
            If Not Me.dgvDirectoryServiceObjects.IsIgnoringFilter AndAlso
                    (TypeOf (ex.InnerException) Is DirectoryServices.Protocols.DirectoryOperationException OrElse
                    TypeOf (ex.InnerException) Is DirectoryServices.Protocols.LdapException OrElse
                    TypeOf (ex.InnerException) Is Exceptions.ActiveDirectoryArgumentException OrElse
                    TypeOf (ex.InnerException) Is Exceptions.AzureActiveDirectoryArgumentException) Then
                ShowPreviewMessage(My.Resources.frmAttribute_PreviewMessage_InvalidCombination)
                Return
            End If
        End If

        'Other exceptions will displayed as error dialog
        Utils.UI.Forms.ErrorDialog.ShowError(Me, ex, My.Resources.frmAttribute_SearchError_PreviewNotAvailable)
    End Sub
#End Region

    Private Sub frmAttributeDetails_Closing() Handles Me.Closing
        ' Lets the grid close its view when the form closes.
        Me.dgvDirectoryServiceObjects.CloseView()
    End Sub
End Class
