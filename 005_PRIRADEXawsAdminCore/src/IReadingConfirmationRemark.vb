''' <summary>
''' Exposes what reading-confirmation handling needs from a remark: its identity and publication
''' state, the required ConfirmationType flags (Read, Displayed and Affected can be combined), its
''' licence, impact and count state, and the confirmation service URL of its group.
''' </summary>
Public Interface IReadingConfirmationRemark

  ReadOnly Property Id As System.Guid

  ReadOnly Property IsRemarkPublishedOnce As Boolean

  Property RequiredConfirmation As ConfirmationType

  ReadOnly Property Licence As PRIRADEX.aws.Admin.Core.Security.Licence

  ReadOnly Property Impact As RemarkImpact

  ReadOnly Property ReadingConfirmationState As ReadingConfirmationCountState

  Function UpdateImpact(ByVal remarkImpact As RemarkImpact) As Boolean

  ''' <summary>
  ''' The reading confirmation service of the remark's group.
  ''' </summary>
  Function GetReadingConfirmationUrl() As Uri

End Interface
