Namespace Data.Delegates

    ''' <summary>
    ''' Passes data entry changed events.
    ''' </summary>
    ''' <param name="e">Contains custom event data relating to settings changes.</param>
    Public Delegate Sub DataChangedDelegate(ByVal e As EventArgs)

End Namespace
