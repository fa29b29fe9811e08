Imports System.ComponentModel
Imports PRIRADEX.Utils.UI.Drawing

''' <summary>
''' CheckedChanged is the default event, so double-clicking the control in the designer creates a
''' handler for it.
''' </summary>
<DefaultEvent("CheckedChanged")>
Public Class ImageToggleButton

#Region " Events "

#Region " CheckedChanged "
  ''' <summary>
  ''' Delegate for a <see cref="ImageToggleButton" /> event handler.
  ''' </summary>
  ''' <param name="sender">The object that raised the event.</param>
  ''' <param name="e">The <see cref="EventArgs" /> containing the event data.</param> 
  Public Delegate Sub CheckedChangedEventHandler(sender As Object, e As EventArgs)

  ''' <summary>
  ''' Raised when the <see cref="ImageToggleButton" /> is checked or unchecked.
  ''' </summary>
  Public Event CheckedChanged As CheckedChangedEventHandler
#End Region

#End Region

#Region " Private Properties "
  Private _checkedImage As Image
  Private _uncheckedImage As Image

  Private _checked As Boolean

  ''' <summary>
  ''' These hold Color.Empty until set. RefreshBackground applies only the pair for the current
  ''' state.
  ''' </summary>
  Private _checkedBackgroundColor As Color
  Private _checkedBorderColor As Color
  Private _uncheckedBackgroundColor As Color
  Private _uncheckedBorderColor As Color
#End Region

#Region " Public Properties "
  ''' <summary>
  ''' Gets or sets the background color when the <see cref="Checked" /> value is True.
  ''' </summary>
  Public Property CheckedBackgroundColor() As Color
    Get
      Return _checkedBackgroundColor
    End Get
    Set(value As Color)
      If Not (_checkedBackgroundColor = value) Then
        _checkedBackgroundColor = value
        RefreshBackground()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Gets or sets the border color when the <see cref="Checked" /> value is True.
  ''' </summary>
  Public Property CheckedBorderColor() As Color
    Get
      Return _checkedBorderColor
    End Get
    Set(value As Color)
      If Not (_checkedBorderColor = value) Then
        _checkedBorderColor = value
        RefreshBackground()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Gets or sets the background color when the <see cref="Checked" /> value is False.
  ''' </summary>
  Public Property UncheckedBackgroundColor() As Color
    Get
      Return _uncheckedBackgroundColor
    End Get
    Set(value As Color)
      If Not (_uncheckedBackgroundColor = value) Then
        _uncheckedBackgroundColor = value
        RefreshBackground()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Gets or sets the border color when the <see cref="Checked" /> value is False.
  ''' </summary>
  Public Property UncheckedBorderColor() As Color
    Get
      Return _uncheckedBorderColor
    End Get
    Set(value As Color)
      If Not (_uncheckedBorderColor = value) Then
        _uncheckedBorderColor = value
        RefreshBackground()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Gets or sets a value indicating whether the <see cref="ImageToggleButton" /> is checked.
  ''' </summary>
  Public Property Checked() As Boolean
    Get
      Return _checked
    End Get
    Set(value As Boolean)
      ' Nothing happens for an unchanged value, so CheckedChanged fires only on a real toggle.
      ' Image and colours are updated before the event is raised.
      If Not (_checked = value) Then
        _checked = value
        RefreshImage()
        RefreshBackground()
        RaiseCheckedEvent()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Setting Image drops the cached greyscale copy so the next unchecked refresh rebuilds it from
  ''' the new image.
  ''' </summary>
  Public Property Image() As Image
    Get
      Return _checkedImage
    End Get
    Set(value As Image)
      Dim previousUncheckedImage As Image = _uncheckedImage
      _checkedImage = value
      _uncheckedImage = Nothing
      RefreshImage()
      ' The old greyscale copy is released unless the picture box still shows it.
      If (Not (previousUncheckedImage Is Nothing)) AndAlso Not (Me.pbxImage.Image Is previousUncheckedImage) Then
        previousUncheckedImage.Dispose()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Re-exposes TabIndex in the Behavior category so it shows in the property grid.
  ''' </summary>
  <Category("Behavior")>
  <Browsable(True)>
  Overloads Property TabIndex() As Integer
    Get
      Return MyBase.TabIndex
    End Get
    Set
      MyBase.TabIndex = Value
    End Set
  End Property
#End Region

#Region " Constructors "
  ''' <summary>
  ''' Creates a new instance of the <see cref="ImageToggleButton" /> class.
  ''' </summary>
  Public Sub New()
    Me.InitializeComponent()
    ' Selectable lets the control take focus. The Focus call on click and the focus rectangle both
    ' rely on this.
    Me.SetStyle(ControlStyles.Selectable, True)
    Me.pbxImage.TabStop = True
  End Sub
#End Region

#Region " Event Handlers "
  ''' <summary>
  ''' Clicks land on the child controls rather than on this control, so both are handled here. Focus
  ''' is taken before toggling.
  ''' </summary>
  Private Sub Control_Click(sender As Object, e As EventArgs) Handles pbxImage.Click, frpBorder.Click
    Me.Focus()

    Me.Checked = Not Me.Checked
  End Sub

  Protected Overrides Sub OnKeyDown(e As System.Windows.Forms.KeyEventArgs)
    MyBase.OnKeyDown(e)

    ' Space toggles like a check box. OnKeyDown only fires while the control has focus.
    If e.KeyCode = Keys.Space Then
      Me.Checked = Not Me.Checked
    End If
  End Sub

  Private Sub PbxImage_Paint(sender As Object, pe As System.Windows.Forms.PaintEventArgs) Handles pbxImage.Paint
    If Me.Focused Then
      Dim rect As Rectangle = Me.pbxImage.ClientRectangle
      ' Inset by one pixel on each side: a 100x50 client area gives a rectangle at (1,1) sized
      ' 98x48.
      Dim focusRect As New Rectangle(rect.X + 1, rect.Y + 1, rect.Width - 2, rect.Height - 2)

      ControlPaint.DrawFocusRectangle(pe.Graphics, focusRect)
    End If
  End Sub

  Protected Overrides Sub OnGotFocus(e As EventArgs)
    MyBase.OnGotFocus(e)

    ' Repaints so the focus rectangle appears or disappears.
    Me.pbxImage.Invalidate()
  End Sub

  Protected Overrides Sub OnLostFocus(e As EventArgs)
    MyBase.OnLostFocus(e)

    Me.pbxImage.Invalidate()
  End Sub

  Private Sub ImageToggleButton_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
    If (Not (_uncheckedImage Is Nothing)) Then
      _uncheckedImage.Dispose()
      _uncheckedImage = Nothing
    End If
  End Sub
#End Region

#Region " Private Methods "
  Private Sub RaiseCheckedEvent()
    If (Not CheckedChangedEvent Is Nothing) Then
      RaiseEvent CheckedChanged(Me, EventArgs.Empty)
    End If
  End Sub

  Private Sub RefreshImage()
    ' With no image set, nothing is assigned and the picture box keeps what it showed.
    If (Not (_checkedImage Is Nothing)) Then
      If Not Me.Checked Then
        If (_uncheckedImage Is Nothing) Then
          ' The greyscale copy is made once, on the first unchecked display, and reused until
          ' Image is set again.
          _uncheckedImage = Bitmap.ConvertToGrayscale(Me.Image)
        End If

        Me.pbxImage.Image = _uncheckedImage
      Else
        Me.pbxImage.Image = _checkedImage
      End If
    End If
  End Sub

  Private Sub RefreshBackground()
    If Not Me.Checked Then
      Me.pbxImage.BackColor = Me.UncheckedBackgroundColor
      Me.frpBorder.BorderColor = Me.UncheckedBorderColor
    Else
      Me.pbxImage.BackColor = Me.CheckedBackgroundColor
      Me.frpBorder.BorderColor = Me.CheckedBorderColor
    End If
  End Sub
#End Region

End Class
