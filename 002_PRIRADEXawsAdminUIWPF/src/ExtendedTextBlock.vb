' A TextBlock whose inline content can be set by data binding. Assigning a list of inlines to
' BindableInlines replaces the block's Inlines collection with those elements, in list order.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents

Public Class ExtendedTextBlock
    Inherits System.Windows.Controls.TextBlock


    Public Shared ReadOnly BindableInlinesProperty As DependencyProperty = DependencyProperty.Register(
                                       "BindableInlines",
                                       GetType(List(Of Inline)),
                                       GetType(ExtendedTextBlock),
                                       New UIPropertyMetadata(Nothing, AddressOf OnBindableInlinesChanged))


    Public Property BindableInlines() As List(Of Inline)
        Get
            Return CType(GetValue(BindableInlinesProperty), List(Of Inline))
        End Get
        Set(ByVal value As List(Of Inline))
            [SetValue](BindableInlinesProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' Only a List(Of Inline) triggers a rebuild. Setting Nothing or any other type leaves the
    ''' current inlines as they are.
    ''' </summary>
    Private Shared Sub OnBindableInlinesChanged(ByVal sender As DependencyObject, ByVal e As DependencyPropertyChangedEventArgs)
        If TypeOf e.NewValue Is List(Of Inline) Then
            Dim targetBlock = CType(sender, TextBlock)
            Dim inlines = targetBlock.Inlines
            ' Clearing first makes each new list replace the previous content instead of being
            ' appended to it.
            inlines.Clear()
            For Each run As Inline In CType(e.NewValue, List(Of Inline))
                inlines.Add(run)
            Next
        End If
    End Sub
End Class
