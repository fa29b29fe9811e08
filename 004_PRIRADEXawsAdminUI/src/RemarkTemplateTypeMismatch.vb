' Shows a source and a target remark template target type as pictures with tooltips, plus a
' description built from resource strings. Setting SourceType or TargetType re-renders everything
' through UpdateUI, which reads both stored values. ImagePlacement only moves the image layout
' panel by changing its anchor.
Imports System.ComponentModel

Public Class RemarkTemplateTypeMismatch

    Private _sourceType As Core.RemarkTemplateTargetType
    Private _targetType As Core.RemarkTemplateTargetType

    <Browsable(False)>
    Public Property TargetType As Core.RemarkTemplateTargetType
        Get
            Return _targetType
        End Get

        Set(value As Core.RemarkTemplateTargetType)
            _targetType = value
            ' Each setter re-renders both sides, so the order in which a caller assigns SourceType
            ' and TargetType does not matter. Until both are assigned, the view may show a mix of
            ' the new value and the earlier one.
            UpdateUI()
        End Set
    End Property

    <Browsable(False)>
    Public Property SourceType As Core.RemarkTemplateTargetType
        Get
            Return _sourceType
        End Get

        Set(value As Core.RemarkTemplateTargetType)
            _sourceType = value
            UpdateUI()
        End Set
    End Property

#Region "Visual layout"

#Disable Warning BC42301 ' XML comment block is not well-formed.
    ''' <summary> Describes the possible places where visual material can be located in this control. </summary>
#Enable Warning BC42301 ' XML comment block is not well-formed.
    Public Enum ImageLocation
        Center
        Left
    End Enum

#Disable Warning BC42301 ' XML comment block is not well-formed.
    ''' <summary> Stores the default value of the <see cref="ImagePlacement"/> property. </summary>
#Enable Warning BC42301 ' XML comment block is not well-formed.
    ''' <summary>
    ''' The DefaultValue attribute below reads this constant, so it must stay equal to the field
    ''' initializer. Otherwise the designer treats Center as changed and writes it into the form
    ''' code.
    ''' </summary>
    Friend Const ImagePlacementDefaultValue As ImageLocation = ImageLocation.Center

    Private _imagePlacement As ImageLocation = ImageLocation.Center

    <Browsable(True)>
    <DefaultValue(RemarkTemplateTypeMismatch.ImagePlacementDefaultValue)>
    <Category("Appearance")>
    Public Property ImagePlacement As ImageLocation
        Get
            Return _imagePlacement
        End Get
        Set(value As ImageLocation)
            _imagePlacement = value
            UpdateImagePlacement()
        End Set
    End Property

#End Region

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetupUI()
    End Sub

    Private Sub SetupUI()

    End Sub

    Private Sub UpdateUI()

        Dim sourceTypeName As String = Nothing
        Dim targetTypeName As String = Nothing

        ' The source is handled before the target, so its picture and tooltip are updated even
        ' when the target then exits early.
        Select Case _sourceType

            Case Core.RemarkTemplateTargetType.Default
                pbxSourceType.Image = My.Resources.DesktopRemark
                ToolTip.SetToolTip(pbxSourceType, My.Resources.frmRemarkTemplateTargetTypeMismatch_DesktopRemark)
                sourceTypeName = My.Resources.frmRemarkTemplateTargetTypeMismatch_DesktopClients

            Case Core.RemarkTemplateTargetType.Mobile
                pbxSourceType.Image = My.Resources.MobileRemark
                ToolTip.SetToolTip(pbxSourceType, My.Resources.frmRemarkTemplateTargetTypeMismatch_MobileRemark)
                sourceTypeName = My.Resources.frmRemarkTemplateTargetTypeMismatch_MobileClients

            Case Core.RemarkTemplateTargetType.All
                ' All has no picture of its own, so the method returns. The controls keep whatever
                ' an earlier call put there, and the label is not rewritten.
                Exit Sub

            Case Else
                ' Any value outside the three handled cases throws, and the exception passes out
                ' through the property setter that called UpdateUI.
                Throw New NotImplementedException(_sourceType.ToString)
        End Select

        Select Case _targetType
            Case Core.RemarkTemplateTargetType.Default
                pbxTargetType.Image = My.Resources.DesktopRemark
                ToolTip.SetToolTip(pbxTargetType, My.Resources.frmRemarkTemplateTargetTypeMismatch_DesktopRemark)
                targetTypeName = My.Resources.frmRemarkTemplateTargetTypeMismatch_DesktopClients

            Case Core.RemarkTemplateTargetType.Mobile
                pbxTargetType.Image = My.Resources.MobileRemark
                ToolTip.SetToolTip(pbxTargetType, My.Resources.frmRemarkTemplateTargetTypeMismatch_MobileRemark)
                targetTypeName = My.Resources.frmRemarkTemplateTargetTypeMismatch_MobileClients

            Case Core.RemarkTemplateTargetType.All
                Exit Sub

            Case Else
                Throw New NotImplementedException(_targetType.ToString)
        End Select

        ' The target name goes in as the first format argument and the source name as the second.
        lblDialogDescription.Text = String.Format(My.Resources.frmRemarkTemplateTargetTypeMismatch_TypeMismatch, targetTypeName, sourceTypeName)

    End Sub

    Private Sub UpdateImagePlacement()
        ' Anchoring only to Top and Bottom keeps the panel centered horizontally when the parent
        ' resizes. Adding Left pins it to the left edge.
        Const DEFAULT_ANCHOR As AnchorStyles = AnchorStyles.Top Or AnchorStyles.Bottom

        ' Values other than these two leave the current anchor unchanged.
        Select Case ImagePlacement
            Case ImageLocation.Center
                tlpImages.Anchor = DEFAULT_ANCHOR

            Case ImageLocation.Left
                tlpImages.Anchor = DEFAULT_ANCHOR Or AnchorStyles.Left

        End Select

    End Sub

End Class
