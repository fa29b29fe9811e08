' A wizard dialog walks the user from choosing a remark template to picking a start time, then
' closes with OK. Next moves from the template tab to the start-date tab, or first to a mismatch
' tab when the template lacks the remark variant the target type needs. Back always returns to the
' template tab. The Template and StartTime properties are meaningful only after the dialog returns
' OK, because they are filled in by the Next steps.
Imports PRIRADEX.aws.Admin.Core

Public Class frmRemarkTemplateToRemark

#Region " Fields "

    Private _template As RemarkTemplate
    Private _startTime As Date?
    Private _targetType As RemarkTemplateTargetType

#End Region

#Region " Properties "

    Public ReadOnly Property Template As RemarkTemplate
        Get
            Return _template
        End Get
    End Property

    Public ReadOnly Property StartTime As Date
        Get
            ' Value throws InvalidOperationException until Next has been pressed on the start-date
            ' tab, so read this only after the dialog returns OK.
            Return _startTime.Value
        End Get
    End Property

#End Region

#Region " Constructor "

#Region " New "
    Public Sub New(ByVal targetType As RemarkTemplateTargetType)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _targetType = targetType
        SetupUI()

    End Sub
#End Region

#End Region

#Region " Methods "

#Region " SetupUI "
    Private Sub SetupUI()
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.NoteAdd)
        uclRemarkTemplateSelector.RootTemplateFolder = RemarkTemplates.List.RootTemplateFolder
        Me.dtpStartTime.ApplyFormat(True)
    End Sub
#End Region

#Region " IsTemplateMatchingTargetType "
    ''' <summary>
    ''' Reads _template, so it must run only after btnNext_Click has assigned it. A Default target
    ''' needs Remark and a Mobile target needs MobileRemark; any other target type always counts as
    ''' matching.
    ''' </summary>
    Private Function IsTemplateMatchingTargetType() As Boolean

        Select Case _targetType

            Case RemarkTemplateTargetType.Default
                Return (_template.Remark IsNot Nothing)

            Case RemarkTemplateTargetType.Mobile
                Return (_template.MobileRemark IsNot Nothing)

            Case Else
                Return True

        End Select

    End Function
#End Region

#End Region

#Region " Events "

#Region " wzcWizard_SelectedIndexChanged "
    Private Sub wzcWizard_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wzcWizard.SelectedIndexChanged
        ' Back is enabled on every tab except the first.
        If wzcWizard.SelectedIndex > 0 Then
            'enable the back button
            btnBack.Enabled = True
        Else
            'disable the back button
            btnBack.Enabled = False
        End If
    End Sub
#End Region

#Region " Remark Template Selector "
    Private Sub uclRemarkTemplateSelector_ItemSelectionRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles uclRemarkTemplateSelector.ItemSelectionRequest
        ' A selection request is routed through the Next button, so it advances only while a
        ' template is selected.
        btnNext.PerformClick()
    End Sub

    Private Sub uclRemarkTemplateSelector_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uclRemarkTemplateSelector.SelectionChanged
        If uclRemarkTemplateSelector.SelectedRemarkTemplate Is Nothing Then
            ' Next stays disabled while nothing is selected, which keeps the template step from
            ' advancing empty.
            btnNext.Enabled = False
        Else
            btnNext.Enabled = True
        End If
    End Sub
#End Region

#Region " Back and Next Buttons "
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click

        ' Select Case True runs the first case whose condition is true. Both later tabs lead back
        ' to the template tab because the mismatch tab is optional.
        Select Case True

            Case wzcWizard.SelectedTab Is tabTypeMismatch
                wzcWizard.SelectTab(tabTemplates)

            Case wzcWizard.SelectedTab Is tabStartDate
                wzcWizard.SelectTab(tabTemplates)

        End Select

    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click

        Select Case True

            Case wzcWizard.SelectedTab Is tabTemplates
                If uclRemarkTemplateSelector.SelectedRemarkTemplate IsNot Nothing Then
                    _template = uclRemarkTemplateSelector.SelectedRemarkTemplate
                    ' The start time is reset to now each time a template is accepted, including
                    ' after going Back.
                    dtpStartTime.Value = Date.Now
                    If Not IsTemplateMatchingTargetType() Then
                        uclRemarkTemplateTypeMismatch.TargetType = _targetType
                        ' The source is the opposite kind, e.g. target Mobile with no MobileRemark
                        ' shows Default as the source.
                        Select Case _targetType
                            Case RemarkTemplateTargetType.Default
                                uclRemarkTemplateTypeMismatch.SourceType = RemarkTemplateTargetType.Mobile
                            Case RemarkTemplateTargetType.Mobile
                                uclRemarkTemplateTypeMismatch.SourceType = RemarkTemplateTargetType.Default
                        End Select
                        wzcWizard.SelectTab(tabTypeMismatch)
                    Else
                        wzcWizard.SelectTab(tabStartDate)
                    End If
                End If

            Case wzcWizard.SelectedTab Is tabTypeMismatch
                wzcWizard.SelectTab(tabStartDate)

            Case wzcWizard.SelectedTab Is tabStartDate
                ' Seconds and milliseconds are dropped, so 14:37:52 becomes 14:37:00.
                _startTime = New Date(dtpStartTime.Value.Year, dtpStartTime.Value.Month, dtpStartTime.Value.Day, dtpStartTime.Value.Hour, dtpStartTime.Value.Minute, 0)
                ' Setting DialogResult closes the modal dialog with OK.
                Me.DialogResult = Windows.Forms.DialogResult.OK

        End Select

    End Sub
#End Region

#Region " Closing "
    Private Sub frmRemarkTemplateToRemark_Closing() Handles Me.Closing
        ' Runs on every close, whether the dialog was confirmed or cancelled.
        uclRemarkTemplateSelector.CloseView()
    End Sub
#End Region

#End Region

End Class
