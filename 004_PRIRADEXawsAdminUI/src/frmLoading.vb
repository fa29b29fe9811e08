' Shows a borderless overlay over its owner's client area with a status message, which defaults to
' the saving-data resource text. The constructor takes its size and position from the owner, then
' strips the window frame through the user32 style calls. The Closing handler cancels every close
' request, so the Close overload returns focus to the owner and then relies on Dispose to remove
' the window.
Imports System.ComponentModel


Public Class frmLoading

    ' Changes an attribute of the window
    Private Declare Function SetWindowLong Lib "user32.dll" Alias "SetWindowLongA" _
    (ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer

    ' Retrieves an attribute of the window
    Private Declare Function GetWindowLong Lib "user32.dll" Alias "GetWindowLongA" _
        (ByVal prmlngWindowHandle As IntPtr, ByVal prmlngIndex As Integer) As Integer

    ' Changes the size, position and Z order of the window
    Private Declare Function SetWindowPos Lib "user32.dll" Alias "SetWindowPos" _
        (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, _
        ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    ''' <summary>
    ''' GWL_STYLE selects the normal style word and GWL_EXSTYLE the extended one, which is why the
    ''' WS_EX_ members are only masked against GWL_EXSTYLE.
    ''' </summary>
    Private Const GWL_STYLE = (-16)
    Private Const GWL_EXSTYLE = (-20)

    ' Window Styles for removal
    Private Enum WindowStyles As Long
        ''' <summary>
        ''' Some values repeat, such as WS_GROUP and WS_MINIMIZEBOX both at &amp;H20000, so a
        ''' member's meaning depends on which style word it is masked against.
        ''' </summary>
        WS_OVERLAPPED = &H0&
        WS_POPUP = &H80000000L
        WS_CHILD = &H40000000
        WS_MINIMIZE = &H20000000
        WS_VISIBLE = &H10000000
        WS_DISABLED = &H8000000
        WS_CLIPSIBLINGS = &H4000000
        WS_CLIPCHILDREN = &H2000000
        WS_MAXIMIZE = &H1000000
        WS_BORDER = &H800000
        WS_DLGFRAME = &H400000
        WS_VSCROLL = &H200000
        WS_HSCROLL = &H100000
        WS_SYSMENU = &H80000
        WS_THICKFRAME = &H40000
        WS_GROUP = &H20000
        WS_TABSTOP = &H10000
        WS_MINIMIZEBOX = &H20000
        WS_MAXIMIZEBOX = &H10000
        ''' <summary>
        ''' WS_CAPTION is &amp;H800000 Or &amp;H400000 = &amp;HC00000, so together with WS_BORDER
        ''' and WS_THICKFRAME the border code clears &amp;HC40000, turning &amp;HCF0000
        ''' (WS_OVERLAPPEDWINDOW) into &amp;HB0000.
        ''' </summary>
        WS_CAPTION = (WS_BORDER Or WS_DLGFRAME)
        WS_TILED = WS_OVERLAPPED
        WS_ICONIC = WS_MINIMIZE
        WS_SIZEBOX = WS_THICKFRAME
        WS_TILEDWINDOW = (WS_OVERLAPPEDWINDOW)
        WS_OVERLAPPEDWINDOW = (WS_OVERLAPPED Or WS_CAPTION Or WS_SYSMENU Or WS_THICKFRAME Or WS_MINIMIZEBOX Or WS_MAXIMIZEBOX)
        WS_POPUPWINDOW = (WS_POPUP Or WS_BORDER Or WS_SYSMENU)
        WS_CHILDWINDOW = (WS_CHILD)
        WS_EX_DLGMODALFRAME = &H1&
        WS_EX_NOPARENTNOTIFY = &H4&
        WS_EX_TOPMOST = &H8&
        WS_EX_ACCEPTFILES = &H10&
        WS_EX_TRANSPARENT = &H20&
        WS_EX_MDICHILD = &H40&
        WS_EX_TOOLWINDOW = &H80&
        WS_EX_WINDOWEDGE = &H100&
        WS_EX_CLIENTEDGE = &H200&
        WS_EX_CONTEXTHELP = &H400&
        WS_EX_RIGHT = &H1000&
        WS_EX_LEFT = &H0&
        WS_EX_RTLREADING = &H2000&
        WS_EX_LTRREADING = &H0&
        WS_EX_LEFTSCROLLBAR = &H4000&
        WS_EX_RIGHTSCROLLBAR = &H0&
        WS_EX_CONTROLPARENT = &H10000
        WS_EX_STATICEDGE = &H20000
        WS_EX_APPWINDOW = &H40000
        WS_EX_OVERLAPPEDWINDOW = (WS_EX_WINDOWEDGE Or WS_EX_CLIENTEDGE)
        WS_EX_PALETTEWINDOW = (WS_EX_WINDOWEDGE Or WS_EX_TOOLWINDOW Or WS_EX_TOPMOST)
        WS_EX_LAYERED = &H80000
        WS_EX_NOINHERITLAYOUT = &H100000
        WS_EX_LAYOUTRTL = &H400000
        WS_EX_COMPOSITED = &H2000000
        WS_EX_NOACTIVATE = &H4000000
    End Enum

    ' Window Position flags
    Private Enum SWPFlags
        ''' <summary>
        ''' Only SWP_FRAMECHANGED is used, and it makes Windows recompute the non-client area after
        ''' the style change.
        ''' </summary>
        SWP_NOSIZE = 1
        SWP_NOMOVE = 2
        SWP_NOZORDER = 4
        SWP_NOREDRAW = 8
        SWP_NOACTIVATE = &H10
        SWP_FRAMECHANGED = &H20
        SWP_SHOWWINDOW = &H40
        SWP_HIDEWINDOW = &H80
        SWP_NOCOPYBITS = &H100
        SWP_NOOWNERZORDER = &H200
        SWP_NOSENDCHANGING = &H400
    End Enum

    Public Sub New(ByVal owner As Form)
        ' Owner is set first because the size and position below come from it, and a Nothing owner
        ' fails at PointToScreen.
        Me.Owner = owner
        InitializeComponent()

        ' If the owner's client area starts at screen point (108, 81) and is 800 by 600, the
        ' overlay covers exactly that rectangle.
        Me.Location = owner.PointToScreen(New Point(0, 0))
        Me.Width = owner.ClientSize.Width
        Me.Height = owner.ClientSize.Height
        Me.lpLoading.Text = My.Resources.Common_Message_SavingData

        ' Remove window border
        RemoveWindowBorder()
    End Sub

    Public Overloads Sub Close()
        If Owner IsNot Nothing Then Owner.Select()
        MyBase.Close()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Replaces the form's own Text by reading and writing the label and the accessible name, so
    ''' the window caption is not changed through it.
    ''' </summary>
    Public Property Text As String
        Get
            Return lpLoading.Text
        End Get
        Set(ByVal value As String)
            lpLoading.Text = value
            Me.AccessibleName = value
        End Set
    End Property

    ' Removes the window border at runtime
    Private Sub RemoveWindowBorder()
        ' Window Style
        Dim WindowStyle As WindowStyles

        ' Get the Window Style
        WindowStyle = GetWindowLong(Me.Handle, GWL_STYLE)
        ' Remove the Border, Caption and Thick Frame
        WindowStyle = WindowStyle And Not WindowStyles.WS_BORDER And Not WindowStyles.WS_CAPTION And Not WindowStyles.WS_THICKFRAME
        ' Set the new Window Style
        SetWindowLong(Me.Handle, GWL_STYLE, WindowStyle)

        ' Get the Window Style
        WindowStyle = GetWindowLong(Me.Handle, GWL_EXSTYLE)
        ' Clears the static and modal-dialog edges, which draw their own frame even after the
        ' normal border bits are gone.
        WindowStyle = WindowStyle And Not WindowStyles.WS_EX_STATICEDGE And Not WindowStyles.WS_EX_DLGMODALFRAME
        ' Set the new Window Style
        SetWindowLong(Me.Handle, GWL_EXSTYLE, WindowStyle)

        ' Reset the non-client area of our form
        SetWindowPos(Me.Handle, IntPtr.Zero, Me.Location.X, Me.Location.Y, Me.Width, Me.Height, SWPFlags.SWP_FRAMECHANGED)
    End Sub

    ''' <summary>
    ''' Cancels every close, including the user's and the MyBase.Close call in the Close overload.
    ''' </summary>
    Private Sub frmLoading_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        ' Prevent the form from being closed
        e.Cancel = True
    End Sub
End Class
