''' <summary>
''' The start page of the directory attribute pool.
''' </summary>
Friend Class AttributeView
    Inherits PoolView

    Public Sub New()
        MyBase.New(My.Resources.frmMain_Navigation_NodeAttributePool, My.Resources.AttributePoolBig, My.Resources.AttributePoolBackground,
                   My.Resources.frmMain_Navigation_NodeAttributes, My.Resources.Attribute, "PoolAttributes",
                   My.Resources.frmMain_Navigation_NodeAttributeGroups, My.Resources.AttributePackage, "PoolAttributeGroups")
    End Sub
End Class
