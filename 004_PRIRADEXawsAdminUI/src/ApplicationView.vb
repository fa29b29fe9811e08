''' <summary>
''' The start page of the application pool.
''' </summary>
Friend Class ApplicationView
    Inherits PoolView

    Public Sub New()
        ' The arguments come in three sets of three: the pool's own title, large image and
        ' background, then the applications entry with its key "PoolApplications", then the groups
        ' entry with its key "PoolApplicationsGroups".
        MyBase.New(My.Resources.frmMain_Navigation_NodeApplicationPool, My.Resources.ApplicationPoolBig, My.Resources.ApplicationPoolBackground,
                   My.Resources.frmMain_Navigation_NodeApplications, My.Resources.Application, "PoolApplications",
                   My.Resources.frmMain_Navigation_NodeApplicationGroups, My.Resources.ApplicationPackage, "PoolApplicationsGroups")
    End Sub
End Class
