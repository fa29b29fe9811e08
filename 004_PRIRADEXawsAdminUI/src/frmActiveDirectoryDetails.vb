''' <summary>
''' The details of an object found by the directory import: the same dialog as frmEntityDetails.
''' </summary>
Public Class frmActiveDirectoryDetails
    Inherits frmEntityDetails
End Class
