' Code-behind for a combo box control that exposes its selection as a bindable dependency property
' and reports every change through a plain .NET event. Each instance creates its own
' CollectionViewSource in the constructor and exposes it through the read-only Items property.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports System.Windows.Data

Partial Public Class GroupedComboBox

    Public Event SelectedItemChanged(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Any change to SelectedItem, from a binding or from code, reaches PropertyChangedCallback and
    ''' raises SelectedItemChanged. Assigning a value equal to the current one does not call back,
    ''' because the dependency property system only reports real changes.
    ''' </summary>
    Public Shared ReadOnly SelectedItemProperty As DependencyProperty = DependencyProperty.Register(NameOf(SelectedItem),
                                                                                                    GetType(Object),
                                                                                                    GetType(GroupedComboBox),
                                                                                                    New PropertyMetadata(Nothing, AddressOf PropertyChangedCallback))

    ''' <summary>
    ''' Registered with no default value. The constructor assigns a new instance to each control, so
    ''' instances never share one view source.
    ''' </summary>
    Public Shared ReadOnly ItemsProperty As DependencyProperty = DependencyProperty.Register(NameOf(Items),
                                                                                            GetType(CollectionViewSource),
                                                                                            GetType(GroupedComboBox),
                                                                                            New PropertyMetadata(Nothing))


    Public Property SelectedItem As Object
        Get
            Return GetValue(SelectedItemProperty)
        End Get
        Set(value As Object)
            SetValue(SelectedItemProperty, value)
        End Set
    End Property


    Public ReadOnly Property Items As CollectionViewSource
        Get
            Return CType(GetValue(ItemsProperty), CollectionViewSource)
        End Get
    End Property


    ''' <summary>
    ''' The metadata needs a shared callback, so this casts the owning object back to
    ''' GroupedComboBox to raise its instance event.
    ''' </summary>
    Private Shared Sub PropertyChangedCallback(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        CType(d, GroupedComboBox).RaiseSelectedItemChangedEvent()
    End Sub

    Private Sub RaiseSelectedItemChangedEvent()
        RaiseEvent SelectedItemChanged(Me, EventArgs.Empty)
    End Sub

    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        [SetValue](ItemsProperty, New CollectionViewSource)
    End Sub
End Class
