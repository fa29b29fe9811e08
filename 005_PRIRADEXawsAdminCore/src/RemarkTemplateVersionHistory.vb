''' <summary>
''' Holds the template format versions for desktop and mobile remarks, each class adding its
''' versions newest first in LoadVersionHistory and exposing one shared instance that is created on
''' first access to Instance. The desktop list runs from 1.4 down to 1.0 and the mobile list from
''' 1.3 down to 1.0. RemarkTemplateXmlFile uses the desktop history to reject, upgrade or stamp
''' template files.
''' </summary>
Friend Class DesktopRemarkTemplateVersionHistory
    Inherits VersionHistory

    Private Shared _instance As DesktopRemarkTemplateVersionHistory

    Public Shared ReadOnly Property Instance As DesktopRemarkTemplateVersionHistory
        Get
            If _instance Is Nothing Then _instance = New DesktopRemarkTemplateVersionHistory
            Return _instance
        End Get
    End Property

    Protected Overrides Sub LoadVersionHistory()
        MyBase.AddVersion(New Version(1, 4))
        MyBase.AddVersion(New Version(1, 3))
        MyBase.AddVersion(New Version(1, 2))
        MyBase.AddVersion(New Version(1, 1))
        MyBase.AddVersion(New Version(1, 0))
    End Sub
End Class

Friend Class MobileRemarkTemplateVersionHistory
    Inherits VersionHistory

    Private Shared _instance As MobileRemarkTemplateVersionHistory

    Public Shared ReadOnly Property Instance As MobileRemarkTemplateVersionHistory
        Get
            If _instance Is Nothing Then _instance = New MobileRemarkTemplateVersionHistory
            Return _instance
        End Get
    End Property

    Protected Overrides Sub LoadVersionHistory()
        MyBase.AddVersion(New Version(1, 3))
        MyBase.AddVersion(New Version(1, 2))
        MyBase.AddVersion(New Version(1, 1))
        MyBase.AddVersion(New Version(1, 0))
    End Sub
End Class
