' Private value types bundle a confirmation flag with an optional save option, and the comparer
' result also carries the properties to merge.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.UI.WPF

Partial Class frmMobileRemark
    Inherits Form

#Region "Types"

    Private Structure SaveRemovedRemarkResult
        Public Property Confirmed As Boolean
        ''' <summary>
        ''' Nullable, so a new structure starts with no save option.
        ''' </summary>
        Public Property SaveMode As frmSaveRemovedRemark.SaveOption?
    End Structure

    Private Structure RemarkComparerResult
        Public Property Confirmed As Boolean
        Public Property SaveMode As frmRemarkComparer.SaveOption?
        Public Property PropertiesToMerge As RemarkPropertyCollection
    End Structure

#End Region

End Class
