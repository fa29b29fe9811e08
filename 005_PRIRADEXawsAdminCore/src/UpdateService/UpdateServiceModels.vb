' Defines the data contract types exchanged with the update service. ReleaseInfo answers a release
' query and nests a Release describing the offered version, while ArgumentFault carries a message
' and a parameter name. Every class stores members it does not know in ExtensionData, so they
' survive a deserialize/serialize round trip. Each setter raises PropertyChanged only when the
' stored value actually changes. Booleans are compared by value, and Uri, Version, String and
' Release fields by reference identity.
Imports System.Runtime.Serialization

Namespace UpdateService
    
    ''' <summary>
    ''' The contract Name and Namespace must equal what the service emits; if either changes, the
    ''' serializer no longer matches incoming elements and the members stay at their defaults.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ReleaseInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/PRIRADEX.aws.WebService.Entities"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class ReleaseInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Kept out of Serializable (binary) formatting; the data contract serializer fills it
        ''' through IExtensibleDataObject with unrecognised members and writes them back out on
        ''' reserialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets Serializable deserialization accept streams that lack this field; a
        ''' missing Boolean stays False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CanUpdateField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ContainsCriticalUpdatesField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsNewerField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NewReleaseField As Release
        
        ''' <summary>
        ''' Raised only from RaisePropertyChanged; with no subscribers RaiseEvent does nothing.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Assigning ExtensionData raises no PropertyChanged, unlike the data members.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Because DataMember sits on the property, deserialization goes through this setter; a
        ''' False value arriving from the wire raises nothing, since the field is already False.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CanUpdate() As Boolean
            Get
                Return Me.CanUpdateField
            End Get
            Set
                If Not Me.CanUpdateField.Equals(value) Then
                    Me.CanUpdateField = value
                    Me.RaisePropertyChanged("CanUpdate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ContainsCriticalUpdates() As Boolean
            Get
                Return Me.ContainsCriticalUpdatesField
            End Get
            Set
                If Not Me.ContainsCriticalUpdatesField.Equals(value) Then
                    Me.ContainsCriticalUpdatesField = value
                    Me.RaisePropertyChanged("ContainsCriticalUpdates")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsNewer() As Boolean
            Get
                Return Me.IsNewerField
            End Get
            Set
                If Not Me.IsNewerField.Equals(value) Then
                    Me.IsNewerField = value
                    Me.RaisePropertyChanged("IsNewer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property NewRelease() As Release
            Get
                Return Me.NewReleaseField
            End Get
            Set
                ' Reference comparison: assigning a different Release instance with identical
                ' contents still raises NewRelease, while reassigning the same instance does not.
                If Not Object.ReferenceEquals(Me.NewReleaseField, value) Then
                    Me.NewReleaseField = value
                    Me.RaisePropertyChanged("NewRelease")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Protected so derived classes can notify for their own members; the string must match the
        ''' property name exactly, or bindings listening for that property miss the change.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Describes one published release: its version, whether it is critical, and where its package,
    ''' notes and further information are located.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Release", [Namespace]:="http://schemas.datacontract.org/2004/07/PRIRADEX.aws.WebService.Entities"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class Release
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Each Uri field stays Nothing when the message omits it, so callers must test before use.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AdditionalInfoLocationField As Global.System.Uri
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CriticalUpdateField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PublishingLocationField As Global.System.Uri
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReleaseNotesLocationField As Global.System.Uri
        
        ''' <summary>
        ''' Version is also compared by reference in its setter; assigning a new Version with equal
        ''' numbers, for example 2.1 replacing another 2.1 instance, still raises PropertyChanged.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VersionField As Global.System.Version
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AdditionalInfoLocation() As Global.System.Uri
            Get
                Return Me.AdditionalInfoLocationField
            End Get
            Set
                ' Same identity rule as NewRelease: an equal Uri held in a different object counts
                ' as a change.
                If Not Object.ReferenceEquals(Me.AdditionalInfoLocationField, value) Then
                    Me.AdditionalInfoLocationField = value
                    Me.RaisePropertyChanged("AdditionalInfoLocation")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CriticalUpdate() As Boolean
            Get
                Return Me.CriticalUpdateField
            End Get
            Set
                If Not Me.CriticalUpdateField.Equals(value) Then
                    Me.CriticalUpdateField = value
                    Me.RaisePropertyChanged("CriticalUpdate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PublishingLocation() As Global.System.Uri
            Get
                Return Me.PublishingLocationField
            End Get
            Set
                If Not Object.ReferenceEquals(Me.PublishingLocationField, value) Then
                    Me.PublishingLocationField = value
                    Me.RaisePropertyChanged("PublishingLocation")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ReleaseNotesLocation() As Global.System.Uri
            Get
                Return Me.ReleaseNotesLocationField
            End Get
            Set
                If Not Object.ReferenceEquals(Me.ReleaseNotesLocationField, value) Then
                    Me.ReleaseNotesLocationField = value
                    Me.RaisePropertyChanged("ReleaseNotesLocation")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Version() As Global.System.Version
            Get
                Return Me.VersionField
            End Get
            Set
                If Not Object.ReferenceEquals(Me.VersionField, value) Then
                    Me.VersionField = value
                    Me.RaisePropertyChanged("Version")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Identical to the helper in ReleaseInfo; each class raises only its own event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Carries an argument error as a message plus the offending parameter's name; its contract
    ''' namespace differs from that of ReleaseInfo and Release and must be kept as declared.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ArgumentFault", [Namespace]:="http://schemas.datacontract.org/2004/07/PRIRADEX.aws.WebService"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class ArgumentFault
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MessageField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private parameterNameField As String
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Message() As String
            Get
                Return Me.MessageField
            End Get
            Set
                ' Strings are compared by reference here, so an equal text in a different string
                ' instance, such as one built at run time, still raises Message.
                If Not Object.ReferenceEquals(Me.MessageField, value) Then
                    Me.MessageField = value
                    Me.RaisePropertyChanged("Message")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The member name defaults to the property name, so the lower-case parameterName is the
        ''' element name on the wire; renaming the property changes the contract.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property parameterName() As String
            Get
                Return Me.parameterNameField
            End Get
            Set
                If Not Object.ReferenceEquals(Me.parameterNameField, value) Then
                    Me.parameterNameField = value
                    Me.RaisePropertyChanged("parameterName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raises with the name passed in; Message and parameterName are the only callers shown.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
