''' <summary>
''' The start page of the e-mail address pool.
''' </summary>
Friend Class EmailAddressView
    Inherits PoolView

    Public Sub New()
        MyBase.New(My.Resources.frmMain_Navigation_NodeEmailPool, My.Resources.EmailPoolBig, My.Resources.EmailPoolBackground,
                   My.Resources.frmMain_Navigation_NodeEmailAddresses, My.Resources.Email, "PoolEmailAddresses",
                   My.Resources.frmMain_Navigation_NodeEmailAddressGroups, My.Resources.EmailPackage, "PoolEmailAddressGroups")
    End Sub
End Class
