''' <summary>
''' What a change to an endpoint dialog touches (frmMongoDbAtlasEndpoint):
''' ClientRelatedData must also go into the clients' connection data file; Other does not.
''' </summary>
Public Enum EndpointModificationType
    ClientRelatedData
    Other
End Enum
