' JSON-serializable lock record: the holding user, and a non-exclusive lock by default.
Imports Newtonsoft.Json

<Serializable()>
Public Class LockFileInformation

    <JsonProperty()>
    Public Property UserInformation As UserInformation

    <JsonProperty()>
    Public Property IsExclusiveLock As Boolean = False

End Class
