Imports System.IO
Imports System.Windows.Forms
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.UI

' Mono's WinForms (one X11 driver per application domain) and the program's single user.config
' are not made for several program domains at once: the tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests whose program starts end with each test.
''' </summary>
Public MustInherit Class ProgramTests
    Implements IDisposable

    Protected ReadOnly _program As New ProgramDomains

    Public Sub Dispose() Implements IDisposable.Dispose
        _program.Dispose()
    End Sub
End Class

''' <summary>
''' One program start: creates the data source as the program does when none exists and keeps it
''' open in admin mode.
''' </summary>
Public Class ProgramSession
    Inherits MarshalByRefObject

    Public Overridable Sub Open(folder As String)
        ApplicationSettings.TenantPath = folder
        ApplicationSettings.IsAdminModeEnabled = True
        Dim opened = DataSource.GetDataSource(Provider.ProviderType.Xml).Open(True,
                                                                           Sub(e) e.DataSource.Create(),
                                                                           Sub(e) Throw New InvalidOperationException("locked"),
                                                                           Sub(e) Throw New InvalidOperationException("corrupt"),
                                                                           Sub(e) Throw New InvalidOperationException("obsolete"),
                                                                           Sub(e) Throw New InvalidOperationException("inaccessible"),
                                                                           Nothing)
        If Not opened Then Throw New InvalidOperationException("The data source did not open.")
    End Sub

    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function
End Class

''' <summary>
''' The main window's part for a view: a plain form that hosts one content view.
''' </summary>
Friend Class TestContainer
    Implements IContentContainer

    Private ReadOnly _form As New Form With {.Size = New Drawing.Size(1000, 700), .ShowInTaskbar = False}
    Private ReadOnly _clipboard As New ClipboardManager

    ''' <summary>
    ''' Shows the form with the content in it, as frmMain's ChangeContent does, and waits until the
    ''' content has loaded.
    ''' </summary>
    Public Sub Show(content As ContentBase)
        _form.Show()
        RegisterContent(content)
        _form.Controls.Add(content)
        content.SignalShowing()
        WaitForLoading(content)
    End Sub

    Public Sub RegisterContent(content As IContent)
        content.ContentContainer = Me
    End Sub

    Public Shared Sub WaitForLoading(content As IContent)
        ' The load runs on a worker and ends on the UI thread; a second pass catches reloads.
        For pass = 1 To 2
            If Not Dialogs.PumpUntil(Function() content.LoadingMessage Is Nothing, 20000) Then Throw New TimeoutException("The view did not load.")
            Dialogs.PumpUntil(Function() False, 150)
        Next
    End Sub

    ''' <summary>
    ''' Runs the option with that title as the main window's action link does.
    ''' </summary>
    Public Shared Sub RunOption(content As ContentBase, title As String)
        Dim [option] = content.Options.Values.Single(Function(o) o.Title = title)
        If Not [option].Enabled Then Throw New InvalidOperationException("Option disabled: " & title)
        content.Invoke([option].CodeBehind)
        WaitForLoading(content)
    End Sub

    Public Shared Function IsEnabled(content As ContentBase, title As String) As Boolean
        Return content.Options.Values.Single(Function(o) o.Title = title).Enabled
    End Function

    Public ReadOnly Property Clipboard As Clipboard(Of ClipboardContext) Implements IContentContainer.Clipboard
        Get
            Return _clipboard
        End Get
    End Property

    Public ReadOnly Property Form As Form Implements IContentContainer.Form
        Get
            Return _form
        End Get
    End Property

    Public ReadOnly Property IsRefreshPending As Boolean Implements IContentContainer.IsRefreshPending
        Get
            Return False
        End Get
    End Property

    Public Sub ContentShown(content As IContent) Implements IContentContainer.ContentShown
    End Sub

    Public Sub ContentClosed(content As IContent) Implements IContentContainer.ContentClosed
    End Sub

    Public Sub ContentRequest(id As Guid) Implements IContentContainer.ContentRequest
    End Sub

    Public Function ShowQuestionDialog(message As String, Optional field1 As String = Nothing) As DialogResult Implements IContentContainer.ShowQuestionDialog
        Return DialogResult.Yes
    End Function

    Public Sub AddRemarkGroup(remarkGroup As RemarkGroup) Implements IContentContainer.AddRemarkGroup
    End Sub

    Public Sub EditRemarkGroup(remarkGroup As RemarkGroup) Implements IContentContainer.EditRemarkGroup
    End Sub

    Public Sub AddMobileRemarkGroup(remarkGroup As MobileRemarkGroup) Implements IContentContainer.AddMobileRemarkGroup
    End Sub

    Public Sub EditMobileRemarkGroup(remarkGroup As MobileRemarkGroup) Implements IContentContainer.EditMobileRemarkGroup
    End Sub

    Public Sub AddCategoryGroup(remarkGroup As MobileRemarkGroup, categoryGroup As CategoryGroup) Implements IContentContainer.AddCategoryGroup
    End Sub

    Public Sub RefreshCategoryGroup(categoryGroup As CategoryGroup) Implements IContentContainer.RefreshCategoryGroup
    End Sub

    Public Sub Close()
        _form.Close()
        _form.Dispose()
    End Sub
End Class

''' <summary>
''' Drives modal dialogs: while the code under test shows them, each step acts on the next visible
''' dialog of its type (from the message loop, so a step may open further dialogs).
''' </summary>
Friend Module Dialogs

    Friend Class DialogStep
        Public Property Type As Type
        Public Property Act As Action(Of Form)
    End Class

    Public Function [On](Of T As Form)(act As Action(Of T)) As DialogStep
        Return New DialogStep With {.Type = GetType(T), .Act = Sub(form) act(DirectCast(form, T))}
    End Function

    ''' <summary>
    ''' Runs show; returns when it returns. Fails when a step's dialog never came or a step threw;
    ''' dialogs still open after the timeout are closed so the test ends.
    ''' </summary>
    Public Sub Drive(show As Action, ParamArray steps As DialogStep())
        Dim index = 0
        Dim failure As Exception = Nothing
        Dim handled As New HashSet(Of Form)
        Dim watch = Stopwatch.StartNew()
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    If watch.ElapsedMilliseconds > 30000 Then
                        For Each openForm In System.Windows.Forms.Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                            openForm.Close()
                        Next
                        Return
                    End If
                    If index >= steps.Length Then Return
                    Dim current = steps(index)
                    Dim dialog = System.Windows.Forms.Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) current.Type.IsInstanceOfType(f) AndAlso f.Visible AndAlso Not handled.Contains(f))
                    If dialog Is Nothing Then Return
                    handled.Add(dialog)
                    index += 1
                    dialog.BeginInvoke(Sub()
                                           Try
                                               current.Act.Invoke(dialog)
                                           Catch ex As Exception
                                               If failure Is Nothing Then failure = ex
                                               dialog.DialogResult = DialogResult.Abort
                                           End Try
                                       End Sub)
                End Sub
            timer.Start()
            show()
            timer.Stop()
        End Using
        If failure IsNot Nothing Then Throw New Exception("A dialog step failed: " & failure.Message, failure)
        If index < steps.Length Then Throw New Exception("This dialog was not shown: " & steps(index).Type.Name)
    End Sub

    ''' <summary>
    ''' Clicks as the user does, after the control is shown.
    ''' </summary>
    Public Sub Click(button As Button)
        If Not button.Enabled Then Throw New InvalidOperationException(button.Name & " is disabled.")
        button.PerformClick()
    End Sub

    Public Function PumpUntil(condition As Func(Of Boolean), timeoutMs As Integer) As Boolean
        Dim watch = Stopwatch.StartNew()
        While Not condition()
            If watch.ElapsedMilliseconds > timeoutMs Then Return False
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        Return True
    End Function

    ''' <summary>
    ''' Shows a dialog modelessly, as the user sees it, for a test that fills it directly.
    ''' </summary>
    Public Function Shown(Of T As Form)(dialog As T) As T
        dialog.ShowInTaskbar = False
        dialog.Show()
        System.Windows.Forms.Application.DoEvents()
        Return dialog
    End Function
End Module
