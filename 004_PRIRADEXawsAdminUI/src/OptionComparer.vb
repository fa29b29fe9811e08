''' <summary>
''' Compares two objects of type <see cref="BaseOption"/> to order content options, item options
''' and global options.
''' </summary>
''' <typeparam name="BaseOption">base option type</typeparam>
Public Class OptionComparer(Of BaseOption)
    Implements System.Collections.Generic.IComparer(Of BaseOption)

    ''' <summary>
    ''' Ascending sorts put global options first, then item options, then content options. Equal
    ''' kinds, Nothing and other types compare as 0, so an unstable sort such as List.Sort may
    ''' reorder options of one kind.
    ''' </summary>
    Public Function Compare(x As BaseOption, y As BaseOption) As Integer Implements System.Collections.Generic.IComparer(Of BaseOption).Compare
        ' if x is a content option
        If TypeOf x Is ContentOption AndAlso TypeOf y Is ContentOption Then
            Return 0
        ElseIf TypeOf x Is ContentOption AndAlso TypeOf y Is ItemOption Then
            Return 1
        ElseIf TypeOf x Is ContentOption AndAlso TypeOf y Is GlobalOption Then
            Return 1
            ' if x is a item option
        ElseIf TypeOf x Is ItemOption AndAlso TypeOf y Is ContentOption Then
            Return -1
        ElseIf TypeOf x Is ItemOption AndAlso TypeOf y Is ItemOption Then
            Return 0
        ElseIf TypeOf x Is ItemOption AndAlso TypeOf y Is GlobalOption Then
            Return 1
            ' if x is a global option 
        ElseIf TypeOf x Is GlobalOption AndAlso TypeOf y Is ContentOption Then
            Return -1
        ElseIf TypeOf x Is GlobalOption AndAlso TypeOf y Is ItemOption Then
            Return -1
        End If
        Return 0
    End Function
End Class
