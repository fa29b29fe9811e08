' ActionLink shows an image and a link caption and can mirror an OptionBase: once OptionBehind is
' set, each OptionChanged event copies the option's image, title, enabled and visible state onto
' the control. A click raises LinkClicked first and then invokes the option's CodeBehind delegate.
' While the control is disabled, the picture box shows a grayscale copy of the stored image. The
' control makes and disposes that copy itself, and the caller's image stays in _image.
' ActionSplitter is a thin horizontal gradient line sized to its parent's width less a scrollbar.
Imports System.ComponentModel
Imports PRIRADEX.Utils.UI

<DefaultEvent("LinkClicked")>
Public Class ActionLink

	''' <summary>
	''' Caller-supplied image, kept so the original can be restored after a grayscale copy has been
	''' shown and disposed.
	''' </summary>
	Private _image As Image

	Public Event LinkClicked()
	Private _optionBehind As OptionBase

	Public Overrides Function GetPreferredSize(ByVal proposedSize As System.Drawing.Size) As System.Drawing.Size
		If TypeOf (Parent) Is ActionContainer Then
			' Inside the container the width ignores proposedSize: parent client width minus a
			' scrollbar width and both margins, e.g. 300 - 17 - 3 - 3 = 277, while height 0 leaves
			' the height to the layout.
			Return tlpContent.GetPreferredSize(New Size(Parent.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - Margin.Left - Margin.Right, 0))
		Else
			Return tlpContent.GetPreferredSize(proposedSize)
		End If
	End Function

	Public Property Image As Image
		Get
			Return pbxImage.Image
		End Get
		Set(ByVal value As Image)
			' Only a different image discards a grayscale copy currently shown; assigning the
			' image already displayed keeps it.
			If value IsNot pbxImage.Image Then
				DisposeGrayscaleCopy()
			End If
			_image = value
			pbxImage.Image = value
		End Set
	End Property

	<Category("Appearance")>
	<Localizable(True)>
	Public Property LinkText As String
		Get
			Return lnkCaption.Text
		End Get
		Set(value As String)
			lnkCaption.Text = value
		End Set
	End Property

	Public Property OptionBehind As OptionBase
		Get
			Return _optionBehind
		End Get
		Set(ByVal value As OptionBase)
			' Unhooking the previous option stops it from updating this control once it has been
			' replaced.
			If _optionBehind IsNot Nothing Then
				RemoveHandler _optionBehind.OptionChanged, AddressOf OptionChanged
			End If
			_optionBehind = value
			If value IsNot Nothing Then
				AddHandler value.OptionChanged, AddressOf OptionChanged
			End If
		End Set
	End Property

	''' <summary>
	''' Overloads shadows Control.Enabled, so the grayscale swap only happens when the property is
	''' set through an ActionLink reference.
	''' </summary>
	Public Overloads Property Enabled As Boolean
		Get
			Return MyBase.Enabled
		End Get
		Set(ByVal value As Boolean)
			MyBase.Enabled = value
			OptionEnableChanged()
		End Set
	End Property

	Public Sub New()
		InitializeComponent()
	End Sub

	Private Sub OptionChanged()
		Dim oldWidth As Integer = Width

		' Image is assigned before Enabled so that the grayscale copy is built from the new image.
		Image = _optionBehind.Image
		LinkText = _optionBehind.Title
		Enabled = _optionBehind.Enabled
		Visible = _optionBehind.Visible

		' The parent repaints, without its children, only when the width changed.
		If Not oldWidth = Width Then
			Parent.Invalidate(False)
		End If

	End Sub

	Private Sub OptionEnableChanged()
		pbxImage.Enabled = Enabled
		lnkCaption.Enabled = Enabled
		DisposeGrayscaleCopy()
		If Not Enabled Then
			' The cast needs _image to be a Bitmap; the returned image is shown and will be
			' disposed by the next DisposeGrayscaleCopy.
			pbxImage.Image = Drawing.Bitmap.ConvertToGrayscale(CType(_image, System.Drawing.Bitmap))
		Else
			pbxImage.Image = _image
		End If

	End Sub

	Private Sub DisposeGrayscaleCopy()
		Dim shown As Image = pbxImage.Image
		' Any shown image that is not _image is treated as a copy owned by this control.
		If shown IsNot Nothing AndAlso shown IsNot _image Then
			pbxImage.Image = Nothing
			shown.Dispose()
		End If
	End Sub

	Private Sub lnkCaption_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkCaption.LinkClicked
		RaiseEvent LinkClicked()
		If _optionBehind IsNot Nothing Then
			' Control.Invoke runs CodeBehind on this control's UI thread, after the LinkClicked
			' handlers have run.
			Invoke(_optionBehind.CodeBehind)
		End If
	End Sub
End Class
Public Class ActionSplitter
	Inherits Panel

	Public Overrides Function GetPreferredSize(ByVal proposedSize As System.Drawing.Size) As System.Drawing.Size
		' Width follows the parent's client width less a scrollbar, and height stays at its set
		' value, 1 from the constructor.
		Return New Size(Parent.ClientSize.Width - SystemInformation.VerticalScrollBarWidth, Me.Height)
	End Function

	<DebuggerStepThrough()>
	Private Sub ActionSplitter_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
		' The gradient runs left to right from the control colour to the active border colour.
		Using brush As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, Width, Height), SystemColors.Control, SystemColors.ActiveBorder, Drawing2D.LinearGradientMode.Horizontal)
			e.Graphics.FillRectangle(brush, New Rectangle(0, 0, Width, Height))
		End Using
	End Sub

	Public Sub New()
		Me.Height = 1
		Me.Margin = New Padding(0, 3, 0, 3)
		Me.AutoSize = True
		SetStyle(ControlStyles.AllPaintingInWmPaint, True)
		SetStyle(ControlStyles.DoubleBuffer, True)
		SetStyle(ControlStyles.ResizeRedraw, True)
		SetStyle(ControlStyles.UserPaint, True)
	End Sub

End Class
