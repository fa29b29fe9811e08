Namespace Publish

  ''' <summary>
  ''' Defines the methods to be implemented by the class which publishes remarks.
  ''' </summary>
  Public Interface IPublish

#Region " Publish "

    ''' <summary>
    ''' Default and mobile groups are published through separate methods with their own remark
    ''' types.
    ''' </summary>
    Sub PublishDefault(ByVal remarkGroup As RemarkGroup, ByVal remarks As List(Of Remark))
    Sub PublishMobile(ByVal remarkGroup As MobileRemarkGroup, ByVal remarks As List(Of MobileRemark))
    Sub PublishRestart(ByVal remarkGroup As RemarkGroup)
    Sub PublishStandalone(ByVal remark As StandaloneRemark)

#End Region

#Region " Create Preview "

    ''' <summary>
    ''' Takes RemarkBase, so any remark kind can be previewed.
    ''' </summary>
    Sub CreatePreview(ByVal remark As RemarkBase)

#End Region

  End Interface

End Namespace
