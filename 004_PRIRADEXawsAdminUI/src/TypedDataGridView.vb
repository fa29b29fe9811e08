' Closes EnhancedDataGridView over Guid and String keys as non-generic types.
Imports PRIRADEX.aws.Admin.Core

Public Class GuidKeyDataGridView
    Inherits EnhancedDataGridView(Of Guid)
End Class

Public Class StringKeyDataGridView
    Inherits EnhancedDataGridView(Of String)

End Class
