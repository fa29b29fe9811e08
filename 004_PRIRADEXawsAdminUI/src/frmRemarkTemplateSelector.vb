''' <summary>
''' Dialog for choosing a remark template limited to the target types passed to the constructor. The
''' embedded selector control gets the shared root template folder and that filter, and Template
''' exposes its current selection. Select is enabled only while a template is selected, and a
''' selection request from the control presses it.
''' </summary>
Public Class frmRemarkTemplateSelector
    Private ReadOnly _targetTemplateTypes As Core.RemarkTemplateTargetType

    Public ReadOnly Property Template() As Core.RemarkTemplate
        Get
            Return uclRemarkTemplateSelector.SelectedRemarkTemplate
        End Get
    End Property

    Public Sub New(ByVal targetTemplateTypes As Core.RemarkTemplateTargetType)
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Stored before SetupUI runs, because SetupUI hands this filter to the selector control.
        Me._targetTemplateTypes = targetTemplateTypes

        'Setup UI
        Me.SetupUI()
    End Sub

    Private Sub SetupUI()
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.RemarkTemplates)
        Me.uclRemarkTemplateSelector.RootTemplateFolder = Core.RemarkTemplates.List.RootTemplateFolder
        Me.uclRemarkTemplateSelector.TemplateTargetType = Me._targetTemplateTypes
    End Sub

    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelect.Click
        ' On a modally shown form this closes the dialog, after which callers read Template.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub uclRemarkTemplateSelector_ItemSelectionRequest(ByVal sender As Object, ByVal e As EventArgs) Handles uclRemarkTemplateSelector.ItemSelectionRequest
        ' PerformClick does nothing while the button is disabled, so a request with no template
        ' selected leaves the dialog open.
        Me.btnSelect.PerformClick()
    End Sub

    Private Sub uclRemarkTemplateSelector_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uclRemarkTemplateSelector.SelectionChanged
        If Me.uclRemarkTemplateSelector.SelectedRemarkTemplate Is Nothing Then
            Me.btnSelect.Enabled = False
        Else
            Me.btnSelect.Enabled = True
        End If
    End Sub

    Private Sub frmRemarkTemplateSelector_Closing() Handles Me.Closing
        Me.uclRemarkTemplateSelector.CloseView()
    End Sub

End Class
