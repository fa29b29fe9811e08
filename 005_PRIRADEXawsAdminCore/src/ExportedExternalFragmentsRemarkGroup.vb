''' <summary>
''' Holds an exported remark group: a Guid identifier, a last-change value kept as text, and a
''' dictionary mapping Guids to ExportedRemarkFragmentCollection instances. The dictionary starts
''' empty rather than Nothing, so entries can be added at once, though the setter may replace it
''' with any other dictionary.
''' </summary>
Public Class ExportedExternalFragmentsRemarkGroup

    Private _RemarkGroupId As Guid
    Public Property RemarkGroupId As Guid
        Get
            Return _RemarkGroupId
        End Get
        Set(value As Guid)
            _RemarkGroupId = value
        End Set
    End Property

    Private _LastChange As String
    Public Property LastChange As String
        Get
            Return _LastChange
        End Get
        Set(value As String)
            _LastChange = value
        End Set
    End Property

    Private _Remarks As New Generic.Dictionary(Of Guid, ExportedRemarkFragmentCollection)
    Public Property Remarks As Generic.Dictionary(Of Guid, ExportedRemarkFragmentCollection)
        Get
            Return _Remarks
        End Get
        Set(value As Generic.Dictionary(Of Guid, ExportedRemarkFragmentCollection))
            _Remarks = value
        End Set
    End Property


End Class
