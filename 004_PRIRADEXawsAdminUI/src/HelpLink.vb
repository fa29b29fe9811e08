' Wraps a link label so that clicks act on the help topic held in Target. A left click opens the
' topic, and any other button shows a menu to open it or copy its generated link. Every label
' click is then re-raised as this control's LinkClicked event.
Imports System.ComponentModel
Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' DefaultEvent makes the designer wire up LinkClicked when the control is double-clicked.
''' </summary>
<DefaultEvent("LinkClicked")> _
Public Class HelpLink

#Region "Public Event"

    ''' <summary>
    ''' Raised after the link has been clicked
    ''' </summary>
    ''' <param name="sender">Instance of the component that originated the event.</param>
    ''' <param name="e">Instance of the <see cref="System.Windows.Forms.LinkLabelLinkClickedEventArgs" /> which contains the event data.</param>
    Public Event LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

#End Region

#Region "Public Properties"

    Private _Target As Help.HelpLinkType
    <DefaultValue(Help.HelpLinkType.Undefined)> _
    <Category("HelpLink")> _
    <Browsable(True)> _
    Public Property Target() As Help.HelpLinkType
        Get
            Return _Target
        End Get
        Set(ByVal Value As Help.HelpLinkType)
            _Target = Value
        End Set
    End Property

#End Region

#Region "Public Overridable Properties"

    Protected Overrides ReadOnly Property DefaultSize() As System.Drawing.Size
        Get
            ' Used when the control is first placed and no size has been set.
            Return New Size(70, 18)
        End Get
    End Property

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Performs the click action first, then re-raises the label's event with the label's own
    ''' arguments, so handlers can see which mouse button was pressed.
    ''' </summary>
    Private Sub lnkHelp_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHelp.LinkClicked
        ' Any non-left button shows the menu anchored at the label's bottom-left corner, opening
        ' down and to the right.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            OpenLink()
        Else
            'display menu items
            cmsActions.Show(lnkHelp,
                            New Drawing.Point(0, lnkHelp.Height),
                            ToolStripDropDownDirection.BelowRight)
        End If

        'raise the LinkClicked event
        If Not LinkClickedEvent Is Nothing Then RaiseEvent LinkClicked(Me, e)
    End Sub

    Private Sub tmiOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiOpen.Click
        OpenLink()
    End Sub

    Private Sub tmiCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiCopy.Click
        CopyLink()
    End Sub

#End Region

#Region "Private Methods"

    Private Sub OpenLink()
        Help.ShowHelp(Me.Target)
    End Sub

    Private Sub CopyLink()
        Try
            ' Any exception from building the link or writing to the clipboard is discarded, so
            ' the menu click ends quietly.
            System.Windows.Forms.Clipboard.SetDataObject(Help.GenerateHelpLink(Me.Target))
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
