''' <summary>
''' Plain data holder. The sets are not created here, so they are Nothing until assigned.
''' </summary>
Public Class MobileRemarkGroupNotificationRestrictions
  ''' <summary>
  ''' Ob Remarkgruppe irgendeine Remark enthält
  ''' </summary>
  Public Property HasAnyPublishedRemark As Boolean

  ''' <summary>
  ''' Die Kategorien für welche die Registergruppe Push-Notifications erhalten soll
  ''' </summary>
  Public Property Categories As HashSet(Of Guid)


  ''' <summary>
  ''' Die Bereiche für welche die Registergruppe Push-Notifications erhalten soll
  ''' </summary>
  Public Property Domains As HashSet(Of String)

  ''' <summary>
  ''' Die Codes für welche die Registergruppe Push-Notifications erhalten soll
  ''' </summary>
  Public Property Codes As HashSet(Of String)

End Class
