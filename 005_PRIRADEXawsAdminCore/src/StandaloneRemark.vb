' A static-type remark that carries display settings and the applications and application groups
' it targets, and tracks which of these have changed so only altered remarks reach the data
' provider. Each setter that really changes a value records a RemarkProperty in
' _modifiedProperties and calls MarkAsModified. Instances come from CreateRemark (new, with
' defaults), from the Friend constructor for loaded records, or from Copy and Clone. The owning
' collection then calls Add, Edit or Remove with a provider, which updates RemarkStatus, persists
' the change and resets the persistence state, while GetDiff compares two instances property by
' property.
Option Explicit On
Option Strict On
Imports System.Runtime.CompilerServices
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.Utils.Persistency

Public Class StandaloneRemark
   Inherits RemarkBase

   Private _killType As KillType
   ''' <summary>
   ''' Nothing means the remark has no timeout, which HasTimeout reports; the loading constructor
   ''' stores only values of 1 or more.
   ''' </summary>
   Private _timeout As Integer? = Nothing
   Private ReadOnly _applicationGroups As ApplicationGroupCollection
   Private ReadOnly _applications As ApplicationCollection
   Private _showOnlyOncePerApplication As Boolean
   Private _encryptData As Boolean
   ''' <summary>
   ''' SetDefaultValues sets this to 3 for new remarks, while loaded remarks keep whatever the
   ''' record holds, including Nothing.
   ''' </summary>
   Private _fullscreenCountdown As Integer?

   Public Property KillType As KillType
      Get
         Return _killType
      End Get
      Set(value As KillType)
         ' Only a real change records the property and marks the object modified, so assigning the
         ' current value leaves the remark clean and Edit will skip the provider call if nothing
         ' else changed.
         If value <> _killType Then
            _killType = value
            _modifiedProperties.Add(RemarkProperty.KillType)
            MarkAsModified()
         End If
      End Set
   End Property

   Public Property Timeout As Integer?
      Get
         Return _timeout
      End Get
      Set(Value As Integer?)
         ' Equals on nullable values treats two Nothing values as equal and Nothing versus a
         ' number as different, so clearing a timeout counts as a change.
         If Not Equals(_timeout, Value) Then
            _timeout = Value
            _modifiedProperties.Add(RemarkProperty.Timeout)
            MarkAsModified()
         End If
      End Set
   End Property

   Public ReadOnly Property HasTimeout As Boolean
      Get
         Return _timeout.HasValue
      End Get
   End Property

   Public ReadOnly Property ApplicationGroups() As ApplicationGroupCollection
      Get
         Return _applicationGroups
      End Get
   End Property

   Public ReadOnly Property Applications() As ApplicationCollection
      Get
         Return _applications
      End Get
   End Property

   Public Property ShowOnlyOncePerApplication As Boolean
      Get
         Return _showOnlyOncePerApplication
      End Get
      Set(Value As Boolean)
         If _showOnlyOncePerApplication <> Value Then
            _showOnlyOncePerApplication = Value
            _modifiedProperties.Add(RemarkProperty.ShowOnlyOncePerApplication)
            MarkAsModified()
         End If
      End Set
   End Property

   Public Property EncryptData As Boolean
      Get
         Return _encryptData
      End Get
      Set(Value As Boolean)
         If _encryptData <> Value Then
            _encryptData = Value
            _modifiedProperties.Add(RemarkProperty.EncryptData)
            MarkAsModified()
         End If
      End Set
   End Property

   Public Property FullscreenCountdown As Integer?
      Get
         Return _fullscreenCountdown
      End Get
      Set(Value As Integer?)
         If Not Equals(_fullscreenCountdown, Value) Then
            _fullscreenCountdown = Value
            _modifiedProperties.Add(RemarkProperty.FullscreenCountdown)
            MarkAsModified()
         End If
      End Set
   End Property

   ''' <summary>
   ''' Used by CreateRemark and Copy; it fixes the type to Static, creates empty target collections
   ''' with their change handlers attached, and leaves the object in the New state.
   ''' </summary>
   Private Sub New(id As Guid)
      MyBase.New(id)
      _type = RemarkType.Static

      _applicationGroups = New ApplicationGroupCollection
      AddHandler _applicationGroups.Modified, AddressOf ApplicationGroupsChanged

      _applications = New ApplicationCollection
      AddHandler _applications.Modified, AddressOf ApplicationsChanged

      MyBase.MarkAsNew()
   End Sub

   ''' <summary>
   ''' Builds a remark from stored data; the type is always Static whatever the record holds, and
   ''' the object ends in the Loaded state.
   ''' </summary>
   Friend Sub New(ByVal id As Guid,
                  creationDate As Date?,
                  modificationDate As Date,
                  createdBy As String,
                  modifiedBy As String,
                  status As RemarkStatus,
                  reason As MultilingualString,
                  message As MultilingualString,
                  timeout As Integer?,
                  killType As KillType,
                  applicationGroups As List(Of ApplicationGroup),
                  applications As List(Of Application),
                  showOnlyOncePerApplication As Boolean,
                  encryptData As Boolean,
                  fullscreenCountdown As Integer?,
                  notice As String,
                  lastUpdate As String)
      MyBase.New(id, creationDate, modificationDate, Nothing, Nothing, createdBy, modifiedBy, Nothing, Nothing, status, RemarkType.Static, notice, reason, message, lastUpdate)
      _killType = killType
      _showOnlyOncePerApplication = showOnlyOncePerApplication
      _encryptData = encryptData
      _fullscreenCountdown = fullscreenCountdown

      ' A Nothing timeout makes the comparison Nothing, which If treats as False, so _timeout
      ' stays Nothing; for example 0 also gives no timeout, while 5 is stored as 5.
      If (timeout >= 1) Then
         _timeout = timeout
      End If

      _applicationGroups = New ApplicationGroupCollection
      ' Items are added as Loaded before the Modified handler is attached, so filling the
      ' collection reaches no handler and records no change.
      For Each group In applicationGroups
         _applicationGroups.Add(group, ObjectSource.Loaded)
      Next
      AddHandler _applicationGroups.Modified, AddressOf ApplicationGroupsChanged

      _applications = New ApplicationCollection
      For Each item In applications
         _applications.Add(item, ObjectSource.Loaded)
      Next
      AddHandler _applications.Modified, AddressOf ApplicationsChanged

      MyBase.MarkAsLoaded()
   End Sub

   '<summary>
   'Overloaded function for creating copies of remarks and clones
   '</summary>
   '<param name="isClone">If False, target object will have new ID (copy). If True, target object will have same ID (clone)</param>
   Private Overloads Function Copy(ByVal isClone As Boolean) As StandaloneRemark
      ' A clone keeps the Id, a copy gets a fresh Guid; the target starts from the private
      ' constructor, not from SetDefaultValues, and the values are written through the public
      ' setters.
      Dim copyingRemark = New StandaloneRemark(If(isClone, Id, Guid.NewGuid))
      copyingRemark.Timeout = Timeout
      copyingRemark.FullscreenCountdown = FullscreenCountdown
      copyingRemark.KillType = KillType
      copyingRemark.ShowOnlyOncePerApplication = ShowOnlyOncePerApplication
      copyingRemark.EncryptData = EncryptData
      copyingRemark.Notice = Notice
      ' A copy is treated as fresh, with no LastUpdate and the current time as modification date,
      ' while a clone keeps both from the source.
      copyingRemark.LastUpdate = If(isClone, LastUpdate, Nothing)
      copyingRemark.ModificationDate = If(isClone, ModificationDate, Date.Now)

      ' Reason and Message are cloned so text edits on the copy do not reach the source, whereas
      ' the application and group entries below are the same objects, added as Loaded.
      copyingRemark.SetReason(DirectCast(MyBase.Reason.Clone, MultilingualString))
      copyingRemark.SetMessage(DirectCast(MyBase.Message.Clone, MultilingualString))

      For Each app In Applications.Values
         copyingRemark.Applications.Add(app, ObjectSource.Loaded)
      Next
      For Each appgroup In ApplicationGroups.Values
         copyingRemark.ApplicationGroups.Add(appgroup, ObjectSource.Loaded)
      Next

      Return copyingRemark
   End Function

   ''' <summary>
   ''' Sets the remark to default values
   ''' </summary>
   Private Sub SetDefaultValues()
      ' Fields are written directly rather than through the setters, so setting defaults records
      ' nothing in _modifiedProperties.
      _timeout = Nothing
      _killType = KillType.None
      _showOnlyOncePerApplication = False
      _encryptData = False
      _fullscreenCountdown = 3


      Me.SetReason(New MultilingualString())
      Me.SetMessage(New MultilingualString())

      MyBase.MarkAsNew()
   End Sub

   Private Sub ApplicationsChanged(sender As IPersistenceStatus)
      _modifiedProperties.Add(RemarkProperty.Applications)
      MyBase.MarkAsModified()
   End Sub

   Private Sub ApplicationGroupsChanged(sender As IPersistenceStatus)
      _modifiedProperties.Add(RemarkProperty.Applications)
      MyBase.MarkAsModified()
   End Sub

   ''' <summary>
   ''' Returns a remark with the given id, default settings and empty Reason and Message, in the New
   ''' state.
   ''' </summary>
   Public Overloads Shared Function CreateRemark(id As Guid) As StandaloneRemark
      Dim newRemark As New StandaloneRemark(id)
      newRemark.SetDefaultValues()

      Return newRemark
   End Function

   ''' <summary>
   ''' Creates a copy of the object. New object will have different Reason, Message, Applications and ApplicationGroups
   ''' collections. Objects in the copy Reason and Message collection and object in the copied Applications and
   ''' ApplicationGroups collections will be the same objects as objects in original collections.
   ''' </summary>
   ''' <returns>New instance of the object with copied collections</returns>
   Public Overloads Function Copy() As StandaloneRemark
      Return Me.Copy(False)
   End Function

   ''' <summary>
   ''' Creates a full clone of the object. In addition to properties copied (or partially copied) for standard Copy operation,
   ''' new object will have the same ID and LastUpdate strings.
   ''' </summary>
   ''' <returns>New instance of the object that is full clone of original object</returns>
   Public Overloads Function Clone() As StandaloneRemark
      Return Me.Copy(True)
   End Function

   Public Function MatchesSearch(ByVal pattern As String) As Boolean
      ' True when the base match succeeds or any targeted application group or application matches
      ' the pattern.
      Return MyBase.MatchesSearch(pattern) OrElse
         Me.ApplicationGroups.Any(Function(kp) kp.Value.MatchesSearch(pattern)) OrElse
         Me.Applications.Any(Function(kp) kp.Value.MatchesSearch(pattern))
   End Function

   Public Function GetCurrentDatabaseObject() As StandaloneRemark
      ' Reads a separate instance by Id from the current provider, so it reflects the stored state
      ' and not unsaved edits on this object.
      Return Data.Provider.GetCurrentProvider().GetStandaloneRemark(Id)
   End Function

   Friend Sub MarkAsExported()
      ' Any status other than Unmodified becomes Published; an Unmodified remark is left as it is
      ' and not marked modified.
      If Status <> RemarkStatus.Unmodified Then
         Status = RemarkStatus.Published
         MyBase.MarkAsModified()
      End If
   End Sub

   Friend Sub MarkAsReferenceModified()
      ' A remark still New keeps that status so it is not reported as a modification of something
      ' never stored, but it is marked modified either way.
      If Status <> RemarkStatus.New Then
         Status = RemarkStatus.Modified
      End If
      MyBase.MarkAsModified()
   End Sub

   Friend Sub Add(provider As IDataProvider)
      ' Status is forced to New before the insert, whatever it was, and the modifier is refreshed
      ' so the stored row carries it.
      Status = RemarkStatus.New
      UpdateModifier()
      provider.AddStandaloneRemark(Me)

      MyBase.MarkAsLoaded()
   End Sub

   Friend Sub Edit(provider As IDataProvider)
      ' Status moves Published to Unmodified, keeps New, and turns any other status into Modified;
      ' the modifier and status change even when the provider is not called.
      If Status = RemarkStatus.Published Then
         Status = RemarkStatus.Unmodified
      ElseIf Status <> RemarkStatus.New Then
         Status = RemarkStatus.Modified
      End If

      UpdateModifier()
      ' The provider is called only when some property was recorded, and the record is cleared
      ' afterwards so the next Edit starts from an empty set.
      If _modifiedProperties.Any Then
         provider.EditStandaloneRemark(Me)
      End If
      _modifiedProperties.Clear()

      MyBase.MarkAsLoaded()
   End Sub

   Friend Sub Remove(provider As IDataProvider)
      ' The record of changed properties is cleared after the delete, since a deleted remark has
      ' nothing left to edit.
      provider.RemoveStandaloneRemark(Me)
      _modifiedProperties.Clear()

      MyBase.MarkAsDeleted()
   End Sub

   ''' <summary>
   ''' Returns differences between 2 remarks in Remark Collection. Returns null in case that at least one parameter is reference to nothing (null).
   ''' </summary>
   ''' <param name="remark1">Remark for comparison</param>
   ''' <param name="remark2">Remark for comparison</param>
   ''' <returns>RemarkPropertyCollection containing Remark properties that differs between remark1 and remark 2 or NULL if any parameter is reference to nothing (null)</returns>
   Public Shared Function GetDiff(remark1 As StandaloneRemark, remark2 As StandaloneRemark) As RemarkPropertyCollection
      ' Null in either argument yields Nothing rather than an empty collection, so callers must
      ' tell these two results apart.
      If remark1 Is Nothing OrElse remark2 Is Nothing Then
         Return Nothing
      End If

      Dim diff As New RemarkPropertyCollection
      If Not Equals(remark1.Reason, remark2.Reason) Then
         diff.Add(RemarkProperty.Reason)
      End If
      If Not Equals(remark1.Message, remark2.Message) Then
         diff.Add(RemarkProperty.Message)
      End If

      If Not Equals(remark1.Applications, remark2.Applications) Then
         diff.Add(RemarkProperty.Applications)
      End If

      If Not Equals(remark1.FullscreenCountdown, remark2.FullscreenCountdown) Then
         diff.Add(RemarkProperty.FullscreenCountdown)
      End If

      If Not Equals(remark1.KillType, remark2.KillType) Then
         diff.Add(RemarkProperty.KillType)
      End If

      If Not Equals(remark1.ShowOnlyOncePerApplication, remark2.ShowOnlyOncePerApplication) Then
         diff.Add(RemarkProperty.ShowOnlyOncePerApplication)
      End If

      If Not Equals(remark1.Notice, remark2.Notice) Then
         diff.Add(RemarkProperty.Notice)
      End If

      If Not Equals(remark1.Type, remark2.Type) Then
         diff.Add(RemarkProperty.Type)
      End If

      If Not Equals(remark1.Status, remark2.Status) Then
         diff.Add(RemarkProperty.Status)
      End If

      If Not Equals(remark1.Timeout, remark2.Timeout) Then
         diff.Add(RemarkProperty.Timeout)
      End If

      If Not Equals(remark1.EncryptData, remark2.EncryptData) Then
         diff.Add(RemarkProperty.EncryptData)
      End If

      ' Cultures held by only one Reason flag a difference; for example en and de against en gives
      ' r1Only as de, so AvailableCultures is added.
      Dim r1Only = remark1.Reason.AvailableCultures().Except(remark2.Reason.AvailableCultures)
      Dim r2Only = remark2.Reason.AvailableCultures().Except(remark1.Reason.AvailableCultures)
      If r1Only.Any OrElse r2Only.Any Then
         diff.Add(RemarkProperty.AvailableCultures)
      End If

      Return diff
   End Function

End Class
