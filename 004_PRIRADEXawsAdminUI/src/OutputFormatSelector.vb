' Shows a link label whose text names the current output format; clicking the link opens a context
' menu built from every OutputFormatType value. Each menu item carries its enum value in Tag, and
' a click on an item routes through ChangeOutputFormat. ChangeOutputFormat updates the check
' marks, the stored selection and the link text, then raises SelectionChanged. The same path runs
' for the property setter and for the constructor's default.
Imports PRIRADEX.aws.Admin.Core

Public Class OutputFormatSelector

#Region "Member variables"

#End Region

#Region "Events"
    Event SelectionChanged(o As Object, e As EventArgs)
#End Region

#Region "Properties"

    Public Property SelectedValue As OutputFormatType
        Get
            Return _outputFormat
        End Get
        Set(value As OutputFormatType)
            ' Only a different value triggers a change, so setting the current value raises no
            ' SelectionChanged.
            If _outputFormat <> value Then ChangeOutputFormat(value)
        End Set
    End Property
    Private _outputFormat As OutputFormatType

#End Region

#Region "Constructor"

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        LoadOutputFormats()
        ' This raises SelectionChanged inside the constructor, before any outside handler can be
        ' attached, so callers only see later changes.
        ChangeOutputFormat(OutputFormatType.Default)    ' Standard setzen

    End Sub

#End Region

#Region "Methods"

    Private Sub LoadOutputFormats()
        ' Ausgabeformate laden 
        For Each t In [Enum].GetValues(GetType(OutputFormatType))
            Dim otf = CType(t, OutputFormatType)
            Dim tsmi = cmsOutputFormat.Items.Add(otf.GetCaption)
            ' The enum value kept in Tag is what ChangeOutputFormat and the click handler compare
            ' and read back.
            tsmi.Tag = otf
        Next
    End Sub

    Private Sub ChangeOutputFormat(outputFormat As OutputFormatType)
        For Each otfi In cmsOutputFormat.Items
            Dim tsmi = CType(otfi, ToolStripMenuItem)
            tsmi.Checked = (DirectCast(tsmi.Tag, OutputFormatType) = outputFormat)
            ' The field is only assigned when some menu item carries the requested value; the link
            ' text and the event below run regardless.
            If tsmi.Checked Then _outputFormat = outputFormat
        Next
        lnkOutputFormat.Text = String.Format(My.Resources.Endpoint_OutputFormat_Selected, outputFormat.GetCaption)
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub lnkOutputFormat_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkOutputFormat.LinkClicked
        ' The menu opens at the link's lower left corner, expanding down and to the right.
        cmsOutputFormat.Show(lnkOutputFormat, New Point(0, lnkOutputFormat.Height), ToolStripDropDownDirection.BelowRight)
    End Sub

    Private Sub cmsOutputFormat_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmsOutputFormat.ItemClicked
        ' Clicks on items whose Tag is not an OutputFormatType are ignored.
        If TypeOf (e.ClickedItem.Tag) Is OutputFormatType Then ChangeOutputFormat(DirectCast(e.ClickedItem.Tag, OutputFormatType))
    End Sub

#End Region

End Class
