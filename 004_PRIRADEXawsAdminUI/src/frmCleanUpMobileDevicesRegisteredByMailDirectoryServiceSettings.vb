' Edits the directory service entry point and email attribute used for a mobile device cleanup, in
' a modal dialog. The constructor keeps the incoming settings as a baseline and fills the
' selector, which offers only that entry point's own source, and the attribute combo box. Apply
' checks that an entry point is chosen, builds new settings from the first entry point and the
' typed attribute, and returns OK; callers then read Settings. Cancelling compares the controls
' against the baseline and asks before discarding changes.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI.Forms

Public Class frmCleanUpMobileDevicesRegisteredByMailDirectoryServiceSettings

    Private ReadOnly _cp As New CalloutProvider(False)
    Private ReadOnly _initialSettings As MobileDeviceCleanupDirectoryServiceSettings
    ''' <summary>
    ''' Stays Nothing unless Apply passed validation.
    ''' </summary>
    Friend ReadOnly Property Settings As MobileDeviceCleanupDirectoryServiceSettings
    Public Sub New(ByVal settings As MobileDeviceCleanupDirectoryServiceSettings)
        InitializeComponent()
        _initialSettings = settings
        SetupUI()
    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        If IsValidUserInput() Then
            ' Only the first entry point is used even if several are selected; the attribute is
            ' free text, so it need not be one of the listed names.
            _Settings = New MobileDeviceCleanupDirectoryServiceSettings(ucDiretoryServiceEntryPointSelector.EntryPoints.FirstOrDefault(), cmbAttribute.Text)
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub frmMobileDeviceCleanupSettings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' An application exit closes without any prompt.
        If e.CloseReason <> CloseReason.ApplicationExitCall Then
            If DialogResult = DialogResult.Cancel Then
                ' Defaults to OK so an unmodified dialog closes without asking.
                Dim dr As DialogResult = DialogResult.OK
                If CheckModifications() Then
                    Using fUnsavedChanges As New frmUnsavedChanges()
                        dr = fUnsavedChanges.ShowDialog()
                    End Using
                End If
                ' Any answer other than OK from the prompt keeps the dialog open.
                If dr <> DialogResult.OK Then
                    e.Cancel = True
                Else
                    Me.DialogResult = DialogResult.Cancel
                End If
            End If
            If e.Cancel = False AndAlso Me.Owner IsNot Nothing Then
                Me.Owner.Select()
            End If
        End If
    End Sub

    Private Sub SetupUI()
        ucDiretoryServiceEntryPointSelector.DirectoryServices = New List(Of IDirectoryServiceSource) From {_initialSettings.EntryPoint.Source}
        ucDiretoryServiceEntryPointSelector.PreselectedEntryPoint = _initialSettings.EntryPoint

        cmbAttribute.Text = _initialSettings.EmailAttributeName
        UpdateAttributeNameAutoCompleteList()
    End Sub

    Private Sub UpdateAttributeNameAutoCompleteList()
        cmbAttribute.Items.Clear()
        ' Names come from the initial source's User attributes.
        Dim attributeNames = _initialSettings.EntryPoint.Source.GetAttributeNames()(DirectoryService.ObjectType.User).ToArray()
        cmbAttribute.Items.AddRange(attributeNames)
    End Sub

    Private Function IsValidUserInput() As Boolean
        'Clear the error provider
        errProvider.Clear()

        Dim eps = ucDiretoryServiceEntryPointSelector.EntryPoints
        ' Both a Nothing list and an empty list fail validation.
        If eps Is Nothing OrElse Not eps.Any() Then
            Dim tmpErrorMessage = My.Resources.frmActiveDirectoryBrowser_IsValidUserInput_PleaseSelectAnEntryPoint
            errProvider.SetError(Me.lblDirectoryServiceEntryPointCaption, tmpErrorMessage)

            _cp.Show(Me, My.Resources.Common_InvalidInput, tmpErrorMessage, False)
            Return False
        Else
            'Clear errors
            _cp.Hide()
            Return True
        End If
    End Function

    Private Function CheckModifications() As Boolean
        'This function returns true if the settings were modified, false otherwise

        'Check the mail attribute
        If cmbAttribute.Text <> _initialSettings.EmailAttributeName Then Return True

        'Check if we have only one selected entry point
        If ucDiretoryServiceEntryPointSelector.EntryPoints.Count <> 1 Then Return True

        'Check the selected entry point
        If ucDiretoryServiceEntryPointSelector.EntryPoints.First().Path <> _initialSettings.EntryPoint.Path Then Return True
        ' Zero or several selected entry points, a different path, or a changed attribute all
        ' count as modified.
        Return False
    End Function

End Class
