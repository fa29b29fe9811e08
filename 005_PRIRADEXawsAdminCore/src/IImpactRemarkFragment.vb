''' <summary>
''' Any implementer exposes one Impact value that can be read and written.
''' </summary>
Public Interface IImpactRemarkFragment
    Property Impact As Impact

End Interface
