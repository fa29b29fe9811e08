' Tree view that applies the platform theme when its native window is created. Where
' RenderedByVistaOrHigher and RenderedWithVisualStyles both hold, it hides lines by default, and
' FadeNodes switches fading expand buttons on or off.
Imports System.Runtime.InteropServices

Public Class TreeView
    Inherits System.Windows.Forms.TreeView

#Region "Properties"
    Private Const TVS_EX_FADEINOUTEXPANDOS As Integer = &H40

    Private _fadeNodes As Boolean = False
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Category("Appearance")> _
    Public Property FadeNodes As Boolean
        Get
            Return _fadeNodes
        End Get
        Set(value As Boolean)
            ' The native style changes only when both checks pass, but the field is stored either
            ' way, so FadeNodes can report True with no visible effect. Passing the flag in both
            ' arguments turns fading on; passing zeros turns it off.
            If Utils.UI.Forms.Application.RenderedByVistaOrHigher() AndAlso Utils.UI.Forms.Application.RenderedWithVisualStyles() Then
                If value Then
                    Utils.UI.NativeMethods.SendMessageWInteger(New HandleRef(Me, Handle), &H112C, TVS_EX_FADEINOUTEXPANDOS, TVS_EX_FADEINOUTEXPANDOS)
                Else
                    Utils.UI.NativeMethods.SendMessageWInteger(New HandleRef(Me, Handle), &H112C, 0, 0)
                End If

                Invalidate()
            End If

            _fadeNodes = value
        End Set
    End Property
#End Region

#Region "Constructors"
    Public Sub New()
        If Utils.UI.Forms.Application.RenderedByVistaOrHigher() AndAlso Utils.UI.Forms.Application.RenderedWithVisualStyles() AndAlso Not DesignMode Then
            ShowLines = False
        End If
    End Sub
#End Region

#Region "Methods"
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = NativeMethods.WM_CREATE Then
            NativeMethods.SetWindowTheme(Me.Handle)
        End If

        MyBase.WndProc(m)
    End Sub
#End Region
End Class
