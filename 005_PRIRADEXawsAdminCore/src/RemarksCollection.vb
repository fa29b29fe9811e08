' Abstract persistent dictionary of remarks keyed by Id; it keeps the data provider, resolved from
' a provider type or passed in, that subclasses use to load and store.
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.Collections

Public MustInherit Class RemarksCollection
	Inherits PersistentDictionary(Of Guid, Remark)

	Friend ReadOnly Provider As IDataProvider

	Friend Sub New(providerType As Data.Provider.ProviderType, collectionName As String)
		MyBase.New(collectionName)
		Provider = Data.Provider.GetProvider(providerType)
	End Sub

	Friend Sub New(provider As IDataProvider, collectionName As String)
		MyBase.New(collectionName)
		Me.Provider = provider
	End Sub

	Public Overloads Sub Add(remark As Remark)
		MyBase.Add(remark.Id, remark)
	End Sub

	Friend MustOverride Sub LoadRemarks(remarkGroup As RemarkGroup)

	Public MustOverride Sub Store()
End Class
