Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

''' <summary>
''' Provides a button like in the vista dialogs.
''' </summary>
Public Class CommandLink
    Inherits Button

#Region "Declarations"

    ''' <summary>
    ''' Win32 button style and message for command links and their note text.
    ''' </summary>
    Private Const BS_COMMANDLINK As Integer = &HE
    Private Const BCM_SETNOTE As UInteger = &H1609

    ''' <summary>
    ''' Stores, whether the computer runs windows vista or newer.
    ''' </summary>
    Private _themeMode As Boolean = False

    ''' <summary>
    ''' Provides the text, shown under the header in the commandlink.
    ''' </summary>
    Private _note As String = String.Empty

#End Region

#Region "Properties"

    ''' <summary>
    ''' Gets a value indicating whether the control uses the new design explorer features.
    ''' </summary>
    ''' <returns>true, if the explorer design gets used; otherwise, false.</returns>
    Public ReadOnly Property ThemeMode As Boolean
        Get
            Return _themeMode
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the text associated with this control plus the note.
    ''' </summary>
    ''' <value>The visible text on this control.</value>
    ''' <returns>The text associated with this control plus the note.</returns>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set
            ' Without the native note, the note is appended to the caption after a blank line, so
            ' the getter then returns caption and note together.
            If _themeMode Then
                MyBase.Text = Value
            Else
                MyBase.Text = Value & Environment.NewLine & Environment.NewLine & _note
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the explanation text displayed under the main instruction of a CommandLink.
    ''' </summary>
    ''' <value>The explanation text.</value>
    ''' <returns>The explanation text.</returns>
    <Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(UITypeEditor))>
    <Localizable(True)>
    <Category("Appearance")>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property Note As String
        Get
            Return _note
        End Get
        Set(value As String)
            ' Without the native note, the caption is the shown text minus the previous note.
            Dim caption As String = Text
            Dim oldSuffix As String = Environment.NewLine & Environment.NewLine & _note
            If Not _themeMode AndAlso caption IsNot Nothing AndAlso caption.EndsWith(oldSuffix, StringComparison.Ordinal) Then caption = caption.Substring(0, caption.Length - oldSuffix.Length)
            _note = value
            If _themeMode Then
                ' Reading Handle creates the window if it does not exist yet. The native control
                ' shows the note below the caption.
                NativeMethods.SendMessageWString(New HandleRef(Me, Handle), BCM_SETNOTE, Note)
            Else
                Text = caption
            End If
        End Set
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Initializes a new instance of the <see cref="CommandLink" />  class.
    ''' </summary>
    Public Sub New()
        If Application.RenderedByVistaOrHigher() Then
            _themeMode = True

            'System style
            FlatStyle = FlatStyle.System
        End If

        ' Runs after _themeMode is set. In theme mode it reads Handle, which creates the native
        ' window now, so CreateParams already adds BS_COMMANDLINK.
        Note = String.Empty
    End Sub

#End Region


#Region "CreateParams"

    ''' <summary>
    ''' Gets the required creation parameters when the control handle is created.
    ''' </summary>
    ''' <value>The create parameters.</value>
    ''' <returns>A <see cref="CreateParams" /> that contains the required creation parameters when the handle to the control is created.</returns>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            If _themeMode Then
                Dim cp As CreateParams = MyBase.CreateParams

                ' Adds the command-link style to the base button styles instead of replacing them.
                cp.Style = cp.Style Or BS_COMMANDLINK

                Return cp
            End If

            Return MyBase.CreateParams
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Occurs when the value of the <see cref="ParentChanged" /> property changes.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">A <see cref="EventArgs" /> that contains the event data.</param>
    Private Sub CommandLink_ParentChanged(sender As Object, e As EventArgs) Handles Me.ParentChanged
        ' Runs on every parent change, so these values replace any set earlier. In theme mode the
        ' native style is left alone.
        If Not _themeMode Then
            BackColor = Color.FromKnownColor(KnownColor.Window)
            FlatStyle = FlatStyle.Standard
            Padding = New Padding(5)

            TextImageRelation = TextImageRelation.ImageBeforeText
            ImageAlign = ContentAlignment.TopLeft
            Image = My.Resources.CommandLinkArrow
        End If
    End Sub

End Class
