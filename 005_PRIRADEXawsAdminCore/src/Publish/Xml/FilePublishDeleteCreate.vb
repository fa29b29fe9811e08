' Publishes a file endpoint by writing the new content to a temporary path, deleting the live file
' and renaming the temporary file into its place. Each of the two steps retries after a sleep
' until the endpoint's publish timeout elapses, and then rethrows the last exception.
Imports System.IO
Imports System.Threading

Namespace Publish.Xml

    Friend Class FilePublishDeleteCreate
        Inherits FilePublishBase


#Region " Methods "

#Region " Constructors "

        Public Sub New(ByVal endpoint As Endpoints.FileEndpoint)
            MyBase.New(endpoint)
        End Sub

#End Region

        Protected Overrides Sub OnPublish(ByVal publishPath As String, ByVal writeFile As Action(Of String))
            Dim tempPublishPath As String = AddTempSuffix(publishPath)

            ' Writing the temporary file first means the live file is deleted only after the
            ' complete new content exists.
            writeFile.Invoke(tempPublishPath)
            DeleteOriginalRenameTempPublishFile(tempPublishPath, publishPath)
        End Sub

        Private Sub DeleteOriginalRenameTempPublishFile(ByVal tempPublishPath As String, ByVal publishPath As String)
            Dim start As Date
            start = Date.UtcNow()
            ' The loop ends only when no file is left at the live path. Only IOException is
            ' retried; any other exception from Delete propagates at once.
            While File.Exists(publishPath)
                Try
                    File.Delete(publishPath)
                Catch ioEx As IOException
                    If Helper.IsTimeoutElapsed(start, _endpoint.PublishTimeout) Then
                        Throw
                    End If
                    Thread.Sleep(EXCEPTION_SLEEP_TIME_IN_MILLISECONDS)
                End Try
            End While

            start = Date.UtcNow()
            ' Any exception is retried here, and the loop stops as soon as a file exists at the
            ' live path.
            While Not File.Exists(publishPath)
                Try
                    File.Move(tempPublishPath, publishPath)
                Catch ex As Exception
                    If Helper.IsTimeoutElapsed(start, _endpoint.PublishTimeout) Then
                        Throw
                    End If
                    Thread.Sleep(EXCEPTION_SLEEP_TIME_IN_MILLISECONDS)
                End Try
            End While
        End Sub

#End Region

    End Class

End Namespace
