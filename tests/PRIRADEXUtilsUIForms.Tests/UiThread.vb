Imports System.Threading

' The controls share one X11 connection under Mono: tests run one after the other.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test code on an STA thread with a WinForms message loop, as the program does.
''' </summary>
Friend Module UiThread

    Public Sub Run(action As Action)
        Dim failure As Exception = Nothing
        Dim thread As New Thread(Sub()
                                     Try
                                         action()
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                 End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        If Not thread.Join(TimeSpan.FromSeconds(60)) Then Throw New TimeoutException("The UI thread did not finish.")
        If failure IsNot Nothing Then Throw New Exception("UI thread failed: " & failure.Message, failure)
    End Sub

    ''' <summary>
    ''' Pumps messages until the condition holds; False after the timeout.
    ''' </summary>
    Public Function PumpUntil(condition As Func(Of Boolean), Optional timeoutMs As Integer = 5000) As Boolean
        Dim watch = Stopwatch.StartNew()
        While Not condition()
            If watch.ElapsedMilliseconds > timeoutMs Then Return False
            Application.DoEvents()
            Thread.Sleep(5)
        End While
        Return True
    End Function

    Public Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True).Single(), T)
    End Function
End Module
