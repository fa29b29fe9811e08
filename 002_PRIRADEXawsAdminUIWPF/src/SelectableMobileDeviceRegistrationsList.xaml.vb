Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Windows.Controls

''' <summary>
''' Grid of mobile device registrations with a check box each; the checked ones are the ones to
''' remove. SelectedDevicesChanged reports the number of checked registrations after each change.
''' </summary>
Partial Public Class SelectableMobileDeviceRegistrationsList

    Public Event SelectedDevicesChanged(sender As Object, selectedDevicesCount As Integer)

    Public ReadOnly Property ViewModel As SelectableMobileDeviceRegistrationsListViewModel

    Public Sub New(columnCaptionId As String,
                   columnCaptionOwner As String,
                   columnCaptionRegisteredAt As String,
                   columnCaptionRegisteredWith As String,
                   columnCaptionModel As String,
                   columnCaptionAppVersion As String,
                   columnCaptionLastActivity As String,
                   columnCaptionDescription As String,
                   columnCaptionStatus As String)

        InitializeComponent()

        ViewModel = New SelectableMobileDeviceRegistrationsListViewModel(columnCaptionId, columnCaptionOwner, columnCaptionRegisteredAt, columnCaptionRegisteredWith,
                                                                         columnCaptionModel, columnCaptionAppVersion, columnCaptionLastActivity, columnCaptionDescription, columnCaptionStatus)
        DataContext = ViewModel
        UpdateColumnHeaders()
        AddHandler ViewModel.PropertyChanged, Sub(s, e) UpdateColumnHeaders()
        AddHandler ViewModel.Registrations.CollectionChanged, AddressOf Registrations_CollectionChanged
    End Sub

    Public Function GetDataGrid() As DataGrid
        Return dgRegistrations
    End Function

    Public Function GetColumns() As IEnumerable(Of DataGridColumn)
        Return dgRegistrations.Columns
    End Function

    Public Sub ClearRegistrations()
        ' Clear reports no old items, so the handlers are removed here.
        For Each registration In ViewModel.Registrations
            RemoveHandler registration.PropertyChanged, AddressOf Registration_PropertyChanged
        Next
        ViewModel.Registrations.Clear()
    End Sub

    Public Sub AddRegistration(registration As SelectableMobileDeviceRegistrationViewModel)
        ViewModel.Registrations.Add(registration)
    End Sub

    ''' <summary>
    ''' Checks every registration whose status fits the predicate and unchecks all others.
    ''' </summary>
    Public Sub UpdateRegistrationSelection(isSelected As Func(Of DeviceRegistrationStatus, Boolean))
        For Each registration In ViewModel.Registrations
            registration.IsSelected = isSelected(registration.RegistrationStatus)
        Next
    End Sub

    Public Function GetRegistrationIdsToRemove() As List(Of Guid)
        Return ViewModel.Registrations.Where(Function(registration) registration.IsSelected).Select(Function(registration) registration.Id).ToList()
    End Function

    Private Sub UpdateColumnHeaders()
        clmId.Header = ViewModel.ColumnCaptionId
        clmOwner.Header = ViewModel.ColumnCaptionOwner
        clmRegisteredAt.Header = ViewModel.ColumnCaptionRegisteredAt
        clmRegisteredWith.Header = ViewModel.ColumnCaptionRegisteredWith
        clmModel.Header = ViewModel.ColumnCaptionModel
        clmAppVersion.Header = ViewModel.ColumnCaptionAppVersion
        clmLastActivity.Header = ViewModel.ColumnCaptionLastActivity
        clmDescription.Header = ViewModel.ColumnCaptionDescription
        clmStatus.Header = ViewModel.ColumnCaptionStatus
    End Sub

    Private Sub Registrations_CollectionChanged(sender As Object, e As NotifyCollectionChangedEventArgs)
        If e.OldItems IsNot Nothing Then
            For Each registration As SelectableMobileDeviceRegistrationViewModel In e.OldItems
                RemoveHandler registration.PropertyChanged, AddressOf Registration_PropertyChanged
            Next
        End If
        If e.NewItems IsNot Nothing Then
            For Each registration As SelectableMobileDeviceRegistrationViewModel In e.NewItems
                AddHandler registration.PropertyChanged, AddressOf Registration_PropertyChanged
            Next
        End If
        RaiseSelectedDevicesChanged()
    End Sub

    Private Sub Registration_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        If e.PropertyName = NameOf(SelectableMobileDeviceRegistrationViewModel.IsSelected) Then RaiseSelectedDevicesChanged()
    End Sub

    Private Sub RaiseSelectedDevicesChanged()
        RaiseEvent SelectedDevicesChanged(Me, ViewModel.Registrations.Where(Function(registration) registration.IsSelected).Count())
    End Sub

End Class
