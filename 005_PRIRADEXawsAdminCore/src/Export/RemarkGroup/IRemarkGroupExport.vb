' Declares the contract for exporting a list of remarks belonging to one remark group, given the
' culture and time zone to format with. Label text is not looked up by the exporter but passed in
' through the nested structures, which carry one string per exported column, remark type, content
' type and presentation type. Structures are value types, so each Export call gets its own copy of
' the label sets.
Imports PRIRADEX.aws.Admin.Core.Export.RemarkGroup

Namespace Export.RemarkGroup
  Public Interface IRemarkGroupExport

    ''' <summary>
    ''' Inside this interface the PresentationType, RemarkType and RemarkContentType parameters
    ''' resolve to the nested string structures below, not the enums of the same names. RemarkGroup
    ''' is fully qualified because the enclosing namespace is also named RemarkGroup.
    ''' </summary>
    Sub Export(ByVal remarks As List(Of Core.Remark),
               ByVal remarkGroup As PRIRADEX.aws.Admin.Core.RemarkGroup,
               ByVal culture As Globalization.CultureInfo,
               ByVal timezone As TimeZoneInfo,
               ByVal resources As Resources,
               ByVal presentationType As PresentationType,
               ByVal remarkType As RemarkType,
               ByVal remarkContentType As RemarkContentType)

    Structure Resources
      Property Reason As String
      Property StartTime As String
      Property EndTime As String
      Property PresentationType As String
      Property Enabled As String
      Property Type As String
      Property Applications As String
      Property Message As String
      Property Notice As String
      Property Affected As String
      Property Displayed As String
      Property Read As String
      Property CreatedBy As String
      Property CreatedAt As String
      Property ModifiedBy As String
      Property ModifiedAt As String
      Property ExternalId As String
      Property Origin As String
      Property Tags As String
      Property ContentType As String
    End Structure

    ''' <summary>
    ''' Carries label text for only two of the five RemarkType enum members; None, Static and
    ''' GeneralMobile have no entry here.
    ''' </summary>
    Structure RemarkType
      Property General As String
      Property ApplicationSpecific As String
    End Structure

    Structure RemarkContentType
      Property [Default] As String
      Public Information As String
      Public Incident As String
      Public Change As String
      Public Alarm As String
    End Structure

    Structure PresentationType
      Property Fullscreen As String
      Property Insertion As String
      Property Silent As String
    End Structure

  End Interface

End Namespace
