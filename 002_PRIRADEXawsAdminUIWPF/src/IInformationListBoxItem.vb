''' <summary>
''' Contract for list entries that carry a sort position, an image and formatted inline text.
''' </summary>
Public Interface IInformationListBoxItem
    ReadOnly Property SortIndex As Integer
    Property Image As Windows.Media.Imaging.BitmapImage
    Property Text As Generic.List(Of Windows.Documents.Inline)

End Interface
