Namespace Publish.Xml

    ''' <summary>
    ''' Writes straight to the live path, with no temporary file and no retry loop, unlike the other
    ''' file methods.
    ''' </summary>
    Friend Class FilePublishReplace
        Inherits FilePublishBase


#Region " Methods "

#Region " Constructors "

        Public Sub New(ByVal endpoint As Endpoints.FileEndpoint)
            MyBase.New(endpoint)
        End Sub

#End Region

        ''' <param name="publishPath">The full path name to the live default client user file</param>
        ''' <param name="writeFile">The method to call in order to generate the file as a stream at
        ''' the given location.</param>
        Protected Overrides Sub OnPublish(ByVal publishPath As String, ByVal writeFile As Action(Of String))
            ' The live file is only as complete as writeFile leaves it.
            writeFile.Invoke(publishPath)
        End Sub

#End Region

    End Class

End Namespace
