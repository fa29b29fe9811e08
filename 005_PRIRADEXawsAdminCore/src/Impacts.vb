Imports PRIRADEX.aws.Admin.Core.Data

''' <summary>
''' Reads and merges remark impacts and works out the reading confirmation state.
''' </summary>
Public Class Impacts

#Region "RemarkImpacts"

#Region "Get"

    ''' <summary>
    ''' Loads the remark impact for a given remark based on the given remark group guid.
    ''' </summary>
    ''' <param name="remarkGroupId">The guid of the remark group.</param>
    ''' <param name="remarkId">The guid of the remark.</param>
    ''' <returns>The remark impact of the remark in the given group.</returns>
    Public Shared Function GetRemarkImpact(remarkGroupId As Guid, remarkId As Guid) As RemarkImpact
        Return Provider.GetCurrentProvider().GetRemarkImpact(remarkGroupId, remarkId)
    End Function

#End Region

#Region "Calculating"

    ''' <summary>
    ''' Updates an existing remark impact for a given remark on the basis of the given impact. If there's no existing
    ''' remark impact, then the given impact will be inserted instead.
    ''' </summary>
    ''' <param name="remarkId">The id of the remark to updated the impact for.</param>
    ''' <param name="newRemarkImpact">The impact to update the existing remark impact with.</param>
    ''' <param name="type">The type of the remark group to save the remark impact for.</param>
    ''' <param name="remarkGroupId">The remark group to update the remark impact for.</param>
    ''' <param name="isImpactUpdated">Returns whether the impact was updated.</param>
    ''' <returns>The updated remark impact.</returns>
    Public Shared Function UpdateImpact(remarkId As Guid, newRemarkImpact As RemarkImpact, type As RemarkGroupType, remarkGroupId As Guid, ByRef isImpactUpdated As Boolean) As RemarkImpact
        ' A missing new impact becomes an empty one, so the call still records the service check
        ' time.
        If newRemarkImpact Is Nothing Then
            newRemarkImpact = New RemarkImpact(remarkId)
        End If

        'Set service check temporarily to determine exact time when the method is called
        newRemarkImpact.LastServiceCheck = DateTime.Now

        Dim currentRemarkImpact As RemarkImpact

        Dim serviceCheckChanged As Boolean
        Dim warningImpactChanged As Boolean
        Dim statusUpdateImpactChanged As Boolean

        ' Get current remark impact
        Select Case type
            Case RemarkGroupType.Default
                currentRemarkImpact = Provider.GetCurrentProvider().GetRemarkImpact(remarkGroupId, newRemarkImpact.RemarkId)
            Case RemarkGroupType.Mobile
                currentRemarkImpact = Provider.GetCurrentProvider().GetMobileRemarkImpact(remarkGroupId, newRemarkImpact.RemarkId)
            Case Else
                ' Only Default and Mobile groups are supported; any other type throws before
                ' anything is read or written.
                Throw New NotImplementedException()
        End Select

        ' With nothing stored, the new impact is inserted as it is and isImpactUpdated is always
        ' True.
        If currentRemarkImpact Is Nothing Then
            ' Insert complete impact
            Select Case type
                Case RemarkGroupType.Default
                    Provider.GetCurrentProvider().EditRemarkImpact(remarkGroupId, newRemarkImpact)
                Case RemarkGroupType.Mobile
                    Provider.GetCurrentProvider().EditMobileRemarkImpact(remarkGroupId, newRemarkImpact)
                Case Else
                    Throw New NotImplementedException()
            End Select

            isImpactUpdated = True
            Return newRemarkImpact
        Else
            ' A fresh record starts with empty dictionaries, which UpdateImpactList needs because
            ' it adds keys with Add. In this branch the incoming isImpactUpdated is OR-ed in, so
            ' True passed in stays True.
            Dim updatedRemarkImpact As New RemarkImpact(newRemarkImpact.RemarkId)
            updatedRemarkImpact.LastServiceCheck = newRemarkImpact.LastServiceCheck

            ' Check if ServiceCheck has changed
            serviceCheckChanged = Not Object.Equals(newRemarkImpact.LastServiceCheck, currentRemarkImpact.LastServiceCheck)

            ' Get greater remark impact
            updatedRemarkImpact.RemarkImpact = Impact.GetGreaterImpact(currentRemarkImpact.RemarkImpact, newRemarkImpact.RemarkImpact)

            ' Check if impact has changed
            isImpactUpdated = isImpactUpdated OrElse Not Impact.Equals(currentRemarkImpact.RemarkImpact, updatedRemarkImpact.RemarkImpact)

            ' Loop through warning impacts
            warningImpactChanged = UpdateImpactList(currentRemarkImpact.WarningImpacts, newRemarkImpact.WarningImpacts, updatedRemarkImpact.WarningImpacts)
            ' Same as OrElse: an earlier change is never reset to False.
            isImpactUpdated = If(isImpactUpdated, True, warningImpactChanged)

            ' Loop through status update impacts
            statusUpdateImpactChanged = UpdateImpactList(currentRemarkImpact.StatusUpdateImpacts, newRemarkImpact.StatusUpdateImpacts, updatedRemarkImpact.StatusUpdateImpacts)
            isImpactUpdated = If(isImpactUpdated, True, statusUpdateImpactChanged)

            ' Get greater resolve impact
            If newRemarkImpact.ResolveMessageImpact IsNot Nothing Then
                updatedRemarkImpact.ResolveMessageImpact = Impact.GetGreaterImpact(currentRemarkImpact.ResolveMessageImpact, newRemarkImpact.ResolveMessageImpact)

                ' Check if resolve impact has changed
                isImpactUpdated = isImpactUpdated OrElse Not Impact.Equals(updatedRemarkImpact.ResolveMessageImpact, currentRemarkImpact.ResolveMessageImpact)
            End If

            ' LastServiceCheck was just set to now, so unless the stored time is identical, this
            ' saves on every call even when no impact grew.
            If isImpactUpdated OrElse serviceCheckChanged Then
                Select Case type
                    Case RemarkGroupType.Default
                        Provider.GetCurrentProvider().EditRemarkImpact(remarkGroupId, updatedRemarkImpact)
                    Case RemarkGroupType.Mobile
                        Provider.GetCurrentProvider().EditMobileRemarkImpact(remarkGroupId, updatedRemarkImpact)
                    Case Else
                        Throw New NotImplementedException()
                End Select
            End If

            ' The merged record is returned whether or not it was saved.
            Return updatedRemarkImpact
        End If
    End Function

    ''' <summary>
    ''' Iterates over each element in currentList and compares it to the new impact in newList.
    ''' The greatest impact will be saved as new greater impact in the updateList.
    ''' If a key exists in currentList but not in newList, then the current entry will be used in the updatedList.
    ''' Every key that exists in the newList but not in the currentList will be copied to the updatedList.
    ''' </summary>
    ''' <param name="currentList">The current list.</param>
    ''' <param name="newList">The new list containing the updated impact values.</param>
    ''' <param name="updatedList">The updated list that will be filled with the greater impacts of both lists.</param>
    ''' <returns>Whether any impact has changed.</returns>
    Private Shared Function UpdateImpactList(currentList As Dictionary(Of Guid, Impact), newList As Dictionary(Of Guid, Impact), updatedList As Dictionary(Of Guid, Impact)) As Boolean
        ' updatedList must be empty, or Add throws on a duplicate key. Example: current {A}, new
        ' {A, B} gives {A: greater of both A values, B}, and the result is True because of B.
        Dim impactChanged As Boolean = False

        ' Iterate over impacts that exist in the current list
        For Each currentListEntry In currentList
            If newList.ContainsKey(currentListEntry.Key) Then
                Dim newImpact As Impact = newList(currentListEntry.Key)

                Dim greaterImpact As Impact = Impact.GetGreaterImpact(currentListEntry.Value, newImpact)

                updatedList.Add(currentListEntry.Key, greaterImpact)

                ' The change is measured against the current value, so a new impact that is not
                ' greater does not count.
                impactChanged = impactChanged OrElse Not Impact.Equals(currentListEntry.Value, greaterImpact)
            Else
                ' Impact exists in the current list but not in the new one
                updatedList.Add(currentListEntry.Key, currentListEntry.Value)
            End If
        Next

        ' Start to iterate over new list and check if a new entry has been added
        For Each newListEntry In newList
            ' Keys already added in the first loop were in both lists; only keys new to this call
            ' are counted as changes.
            If Not updatedList.ContainsKey(newListEntry.Key) Then
                updatedList.Add(newListEntry.Key, newListEntry.Value)
                impactChanged = True
            End If
        Next

        Return impactChanged
    End Function

    ''' <summary>
    ''' Determines the state of the reading confirmation count.
    ''' </summary>
    ''' <param name="currentTime">The current time of the machine the admin client is running on.</param>
    ''' <param name="requiredConfirmation">The desired amount of required users to read the remark.</param>
    ''' <param name="isRemarkPublishedOnce">Whether the remark has been published before or not.</param>
    ''' <param name="remarkExpirationTime">The remark's expiration time.</param>
    ''' <param name="lastServiceCheck">The last service check time.</param>
    ''' <returns>The reading confirmation count state.</returns>
    Public Shared Function GetReadingConfirmationCountState(currentTime As DateTime, requiredConfirmation As ConfirmationType, isRemarkPublishedOnce As Boolean, remarkExpirationTime As DateTime,
                                      lastServiceCheck As DateTime?, hasValue As Boolean) As ReadingConfirmationCountState
        ' Order matters: Disabled wins, then an existing value, then refresh or pending.
        If requiredConfirmation = ConfirmationType.None Then
            Return ReadingConfirmationCountState.Disabled
        End If

        ' A value exists if a service check time is stored or the caller reports one with
        ' hasValue.
        If isRemarkPublishedOnce AndAlso (lastServiceCheck.HasValue OrElse hasValue) Then
            ' A value checked before the expiration time plus the offset may still change.
            ' Example: expiry on day 10 with an offset of 2 gives a temporary value for a check on
            ' day 11 and a final one for a check on day 13. A check exactly at that point counts
            ' as final here.
            If Not lastServiceCheck.HasValue OrElse lastServiceCheck < remarkExpirationTime.AddDays(ApplicationSettings.ReadingConfirmationOffsetInDays) Then
                Return ReadingConfirmationCountState.ValueAvailableTemporary
            Else
                Return ReadingConfirmationCountState.ValueAvailable
            End If
        End If

        ' Reached when the remark was never published or has no value yet.
        If IsReadingConfirmationCountRefreshRequired(currentTime, requiredConfirmation, isRemarkPublishedOnce, remarkExpirationTime, lastServiceCheck) Then
            Return ReadingConfirmationCountState.RefreshRequired
        Else
            Return ReadingConfirmationCountState.Pending
        End If
    End Function

    ''' <summary>
    ''' Determines whether the reading confirmation count needs to be refreshed.
    ''' </summary>
    ''' <param name="currentTime">The current time of the machine the admin client is running on.</param>
    ''' <param name="requiredConfirmation">The desired amount of required users to read the remark.</param>
    ''' <param name="isRemarkPublishedOnce">Whether the remark has been published before or not.</param>
    ''' <param name="remarkExpirationTime">The remark's expiration time.</param>
    ''' <param name="lastServiceCheck">The last service check time.</param>
    ''' <returns>Whether the reading confirmation count needs to be refreshed.</returns>
    Public Shared Function IsReadingConfirmationCountRefreshRequired(currentTime As DateTime, requiredConfirmation As ConfirmationType, isRemarkPublishedOnce As Boolean, remarkExpirationTime As DateTime,
                                      lastServiceCheck As DateTime?) As Boolean
        ' Unpublished remarks or remarks without confirmation never need a refresh.
        If requiredConfirmation = ConfirmationType.None OrElse Not isRemarkPublishedOnce Then
            Return False
        End If

        Dim checkTime As DateTime = remarkExpirationTime.AddDays(ApplicationSettings.ReadingConfirmationOffsetInDays)

        ' With no stored check, a refresh is due once the current time reaches checkTime. With a
        ' stored check, it is due while that check was at or before checkTime. From
        ' GetReadingConfirmationCountState a stored check time never gets here.
        Return (Not lastServiceCheck.HasValue AndAlso currentTime >= checkTime) OrElse (lastServiceCheck.HasValue AndAlso lastServiceCheck.Value <= checkTime)
    End Function

#End Region

#End Region

#Region "Readingconfirmation"

#Region "Readingconfirmation count"

    ''' <summary>
    ''' Gets the URL of the reading confirmation service for a given remark group.
    ''' </summary>
    ''' <param name="remarkGroup">The remark group to get the HTTP endpoint from.</param>
    ''' <returns>The HTTP endpoint of a given remark group.</returns>
    Public Shared Function GetReadingConfirmationUrl(remarkGroup As RemarkGroupBase) As Uri
        ' A group URL overrides the application setting; Nothing falls back to it.
        Return If(remarkGroup.ReadingConfirmationServiceUrl, ApplicationSettings.ReadingConfirmationServiceUrl)
    End Function

#End Region

#End Region

End Class
