Imports System.IO
Imports System.Threading

Namespace Publish.Xml

    ''' <summary>
    ''' Moves the live file aside instead of deleting it. The moved copies carry the .ibicu
    ''' extension and are removed at the start of the next publish.
    ''' </summary>
    Friend Class FilePublishMoveCreate
        Inherits FilePublishBase

#Region " Attributes "

        Private Const RENAME_FILE_EXTENSION As String = ".ibicu"

#End Region

#Region " Methods "

#Region " Constructors "

        Public Sub New(ByVal endpoint As Endpoints.FileEndpoint)
            MyBase.New(endpoint)
        End Sub


#End Region

        ''' <summary>
        ''' Uses the renaming method to update the remark group/client user file.
        ''' </summary>
        ''' <param name="publishPath">The full path name to the live default client user file</param>
        ''' <param name="writeFile">The method to call to store the client user file as a stream to the 
        ''' temporary location.</param>
        Protected Overrides Sub OnPublish(ByVal publishPath As String, ByVal writeFile As Action(Of String))
            Dim tempPublishPath As String = AddTempSuffix(publishPath)

            'First we will do a little cleanup of files renamed by previous publishes.

            TryDeletePreviousRenamedFiles(publishPath)

            writeFile.Invoke(tempPublishPath)
            RenameOriginalRenameTempPublishFile(tempPublishPath, publishPath)
        End Sub

        Private Sub RenameOriginalRenameTempPublishFile(ByVal tempPublishPath As String, ByVal publishPath As String)

            Dim start As Date = Date.UtcNow()

            ' First, rename the default_client_user.xml file to default_client_user.timestamp.ibicu
            Dim newName = FindNextPossibleFileName(publishPath)
            ' The aside name is chosen once, before the retries, so every retry targets the same
            ' name.
            While File.Exists(publishPath)
                Try
                    File.Move(publishPath, newName)
                Catch ex As Exception
                    If Helper.IsTimeoutElapsed(start, _endpoint.PublishTimeout) Then
                        Throw
                    End If
                    Thread.Sleep(EXCEPTION_SLEEP_TIME_IN_MILLISECONDS)
                End Try
            End While

            start = Date.UtcNow()
            ' Same rule as above: any exception is retried until PublishTimeout elapses.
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

        ''' <summary>
        ''' Builds "dir\name.stamp.ibicu" and adds ".1", ".2" and so on while that name is taken.
        ''' "hh" is a 12-hour clock, so stamps twelve hours apart are identical, and the counter
        ''' keeps the names distinct.
        ''' </summary>
        Private Shared Function FindNextPossibleFileName(ByVal filePath As String) As String

            Dim fileDirectory = Path.GetDirectoryName(filePath)
            Dim fileNameWithoutExtension = Path.GetFileNameWithoutExtension(filePath)
            Dim timestamp = DateTime.UtcNow.ToString("yyyyMMddhhmmss")

            Dim next_increment = 0
            Dim next_name = fileDirectory & "\" & fileNameWithoutExtension & "." & timestamp & RENAME_FILE_EXTENSION

            While File.Exists(next_name)
                next_increment += 1
                next_name = fileDirectory & "\" & fileNameWithoutExtension & "." & timestamp & "." & next_increment & RENAME_FILE_EXTENSION
            End While

            Return next_name
        End Function

        ''' <summary>
        ''' Deletes every *.ibicu file in the directory, not only those derived from this file name.
        ''' All errors are swallowed so that cleanup never stops a publish.
        ''' </summary>
        Private Shared Sub TryDeletePreviousRenamedFiles(ByVal publishPath As String)
            Try
                Dim clnt_dir = Path.GetDirectoryName(publishPath)
                Dim wildcard = "*" & RENAME_FILE_EXTENSION

                Dim ibicu_files As String() = Directory.GetFiles(clnt_dir, wildcard)
                For Each v As String In ibicu_files
                    Try
                        File.Delete(v)
                    Catch ex As Exception
                        'this file will be retried during the next publishing activity
                    End Try
                Next
            Catch ex As Exception
                'any errors will result in the files being deleted in a subsequent activity
            End Try

        End Sub

#End Region

    End Class

End Namespace
