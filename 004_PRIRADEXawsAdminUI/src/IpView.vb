''' <summary>
''' The start page of the IP address pool.
''' </summary>
Friend Class IpView
    Inherits PoolView

    Public Sub New()
        MyBase.New(My.Resources.frmMain_Navigation_NodeIpPool, My.Resources.IpPoolBig, My.Resources.IpPoolBackground,
                   My.Resources.frmMain_Navigation_NodeAddresses, My.Resources.Ip, "PoolAddresses",
                   My.Resources.frmMain_Navigation_NodeAddressGroups, My.Resources.IpPackage, "PoolAddressGroups")
    End Sub
End Class
