' Abstract persistent dictionary of mobile remarks keyed by Id, holding the data provider,
' resolved from a provider type or passed in, that subclasses use in LoadRemarks and Store.
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.Collections

Public MustInherit Class MobileRemarksCollection
	Inherits PersistentDictionary(Of Guid, MobileRemark)

	Friend ReadOnly Provider As IDataProvider

	Friend Sub New(providerType As Data.Provider.ProviderType, collectionName As String)
		MyBase.New(collectionName)
		Provider = Data.Provider.GetProvider(providerType)
	End Sub

	Friend Sub New(provider As IDataProvider, collectionName As String)
		MyBase.New(collectionName)
		Me.Provider = provider
	End Sub

	Public Overloads Sub Add(remark As MobileRemark)
		MyBase.Add(remark.Id, remark)
	End Sub

	Friend MustOverride Sub LoadRemarks(remarkGroup As MobileRemarkGroup)

	Public MustOverride Sub Store()
End Class
