''' <summary>
''' Assembly-internal contract for adding, editing and removing an item through a data provider that
''' the caller supplies.
''' </summary>
Friend Interface IStorableItem

  Sub Add(ByVal provider As PRIRADEX.aws.Admin.Core.Data.IDataProvider)

  Sub Edit(ByVal provider As PRIRADEX.aws.Admin.Core.Data.IDataProvider)

  Sub Remove(ByVal provider As PRIRADEX.aws.Admin.Core.Data.IDataProvider)

End Interface
