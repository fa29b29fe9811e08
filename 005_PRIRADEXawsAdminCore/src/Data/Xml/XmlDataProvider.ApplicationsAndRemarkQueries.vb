' Reads and writes application definitions and remark data in the XML document held in _xmlDoc,
' serving the IDataProvider contract. Every data-file operation follows the same bracket:
' OpenXmlFile(False) loads the document, LINQ to XML walks from <root> to the wanted element,
' writes call SaveXmlFile, and a Finally block calls CloseXmlFileIfNotAdmin so the close runs even
' when a lookup throws. CreateApplication turns an Application into the <application> element that
' AddApplication and EditApplication insert. Remarks live under <remarkGroups> in three lists
' (remarks, removedRemarks, archivedRemarks), while impacts sit in a separate <impacts> branch
' keyed by group ID.
Namespace Data.Xml
    ''' <summary>
    ''' A XML implementation for data providers.
    ''' </summary>
    Partial Friend Class XmlDataProvider
        Implements IDataProvider

#Region " Applications "
        ''' <summary>
        ''' Builds an ApplicationGroup from its element; the id attribute must hold a parseable GUID
        ''' or the Guid constructor throws, and the applications list is empty when the group has no
        ''' application references.
        ''' </summary>
        Private Function RetrieveApplicationGroup(applicationGroup As XElement) As ApplicationGroup
            Return New ApplicationGroup(
                id:=New Guid(applicationGroup.@id),
                name:=applicationGroup.Elements("name").Value,
                description:=applicationGroup.Elements("description").Value.UnescapeLineBreaks,
                applications:=(From xApplication In applicationGroup.Elements("applications").Elements("application") Select RetrieveApplicationReference(xApplication)).ToList
            )
        End Function

        ''' <summary>
        ''' ToList runs the query inside the Try, before the Finally closes the file; returning the
        ''' deferred query would enumerate it after the close. A missing applicationPool path yields
        ''' an empty list rather than an error.
        ''' </summary>
        Friend Function GetApplications() As List(Of Application) Implements IDataProvider.GetApplications
            '   Get all the applications from the Xml file.
            Try
                OpenXmlFile(False)

                '   Read all the applications from the xml data file.
                Return (From xApplication In _xmlDoc.Elements("root").Elements("applicationPool").Elements("applications").Elements("application") _
                        Where xApplication IsNot Nothing Select RetrieveApplication(xApplication)).ToList

            Finally
                ' Runs whether the query succeeds or throws, so the open/close pair stays
                ' balanced.
                CloseXmlFileIfNotAdmin()

            End Try
        End Function

        Friend Sub AddApplication(application As Application) Implements IDataProvider.AddApplication
            Try
                OpenXmlFile(False)

                ' First requires the <applications> container to exist and throws otherwise. The
                ' new element is appended with no ID check, so adding the same ID twice leaves two
                ' elements, and Edit and Remove then only reach the first.
                _xmlDoc.Elements("root").Elements("applicationPool").Elements("applications").First.Add(CreateApplication(application))

                ' Persists the change while the document is still open; if saving throws, the
                ' Finally still closes it.
                SaveXmlFile()

            Finally
                CloseXmlFileIfNotAdmin()

            End Try
        End Sub

        Friend Sub EditApplication(application As Application) Implements IDataProvider.EditApplication
            Try
                OpenXmlFile(False)

                ' IDs are matched as strings using Guid.ToString, the same form CreateApplication
                ' writes, so the comparison is case-sensitive. The application must already exist:
                ' with no match FirstOrDefault gives Nothing and ReplaceWith fails. Replacing the
                ' whole element keeps its position in the list.
                _xmlDoc.Elements("root").Elements("applicationPool").Elements("applications").Elements("application").
                    FirstOrDefault(Function(xApp) xApp.Attribute("id").Value = application.ID.ToString).
                    ReplaceWith(CreateApplication(application))

                SaveXmlFile()

            Finally
                CloseXmlFileIfNotAdmin()

            End Try
        End Sub

        Friend Sub RemoveApplication(application As Application) Implements IDataProvider.RemoveApplication
            Try
                OpenXmlFile(False)

                Dim xApp = _xmlDoc.Elements("root").Elements("applicationPool").Elements("applications").Elements("application").
                    FirstOrDefault(Function(xApp0) xApp0.Attribute("id").Value = application.ID.ToString)

                ' A missing application is ignored, but the file is still saved below.
                If xApp IsNot Nothing Then xApp.Remove()

                SaveXmlFile()

            Finally
                CloseXmlFileIfNotAdmin()

            End Try
        End Sub

        ''' <summary>
        ''' Serializes an application to XML in a fixed child order: name, description with escaped
        ''' line breaks, blockProcessTermination, then executables and titles. Both containers are
        ''' always created, even when empty, so readers and the loops below can rely on them.
        ''' </summary>
        Friend Function CreateApplication(application As Application) As XElement
            Dim uxApplication As XElement

            '   Create the root <application> element.
            uxApplication = New XElement("application",
                                         New XAttribute("id", application.ID.ToString),
                                         New XElement("name", application.Name),
                                         New XElement("description", application.Description.EscapeLineBreaks),
                                         New XElement("blockProcessTermination", application.BlockProcessTermination),
                                         New XElement("executables"),
                                         New XElement("titles"))

            ' Inside this With block, .Elements refers to uxApplication, the element built just
            ' above.
            With uxApplication

                '   Add the required Executables, if there are any.
                For Each executable In application.Executables.Values
                    ' Each executable keeps its ID attribute; the file match stores its comparison
                    ' type as the enum name alongside the value.
                    Dim xExecutable = New XElement("executable",
                                               New XAttribute("id", executable.ID.ToString),
                                               New XElement("description", executable.Description.EscapeLineBreaks),
                                               New XElement("file",
                                                            New XAttribute("comparisonType", executable.File.ComparisonType.ToString),
                                                            executable.File.Value))

                    ' The path is optional and is omitted entirely when Nothing, so readers must
                    ' treat a missing <path> as no path rule.
                    If executable.Path IsNot Nothing Then
                        xExecutable.Add(
                            New XElement("path",
                                         New XAttribute("comparisonType", executable.Path.ComparisonType.ToString),
                                         executable.Path.Value))
                    End If

                    ' Version bounds are written with ToString only when set, so either bound may
                    ' be absent.
                    If executable.MinVersion IsNot Nothing Then xExecutable.Add(New XElement("minVersion", executable.MinVersion.ToString))
                    If executable.MaxVersion IsNot Nothing Then xExecutable.Add(New XElement("maxVersion", executable.MaxVersion.ToString))

                    ' First cannot fail here because the executables container was created in the
                    ' constructor above.
                    .Elements("executables").First.Add(xExecutable)

                Next

                ' Window titles follow the same pattern, each with its ID, escaped description and
                ' a text element carrying the comparison type.
                For Each title In application.WindowTitles.Values
                    Dim xWindowTitle = New XElement("title",
                                                    New XAttribute("id", title.ID.ToString),
                                                    New XElement("description", title.Description.EscapeLineBreaks),
                                                    New XElement("text",
                                                                 New XAttribute("comparisonType", title.ComparisonType.ToString),
                                                                 title.Value))

                    .Elements("titles").First.Add(xWindowTitle)

                Next

            End With

            Return uxApplication

        End Function


        ''' <summary>
        ''' Reads from Applications.List by ID instead of the XML document, so it needs no
        ''' open/close bracket.
        ''' </summary>
        Private Function GetApplication(id As Guid) As Application
            Return Applications.List(id)
        End Function
#End Region

#Region " Remark "
        Friend Function GetRemark(remarkGroup As RemarkGroup, remarkId As Guid) As Remark Implements IDataProvider.GetRemark
            Try
                OpenXmlFile(False)

                ' Where keeps every group with the matching ID and Elements flattens their remark
                ' lists, so the first matching remark across all such groups wins.
                Dim xRemark = _xmlDoc.Elements("root").Elements("remarkGroups").Elements("remarkGroup").
                                Where(Function(xrg) xrg.Attribute("id").Value = remarkGroup.ID.ToString).
                                Elements("remarks").Elements("remark").
                                FirstOrDefault(Function(xR) xR.Attribute("id").Value = remarkId.ToString)

                ' A missing group and a missing remark both end here and give Nothing.
                If xRemark Is Nothing Then
                    Return Nothing
                Else
                    Return RetrieveRemark(xRemark, remarkGroup)
                End If

            Finally
                CloseXmlFileIfNotAdmin()

            End Try
        End Function

        ''' <summary>
        ''' The outer query yields one inner sequence per matching group and First takes the first
        ''' group's; if no group has this ID, First throws, unlike GetRemark, which returns Nothing.
        ''' The final ToList forces the inner RetrieveRemark calls while the file is still open.
        ''' </summary>
        Friend Function GetRemarks(locationRef As RemarkGroup) As List(Of Remark) Implements IDataProvider.GetRemarks
            Try
                OpenXmlFile(False)

                Return (From uremarkGroup In _xmlDoc.Elements("root").Elements("remarkGroups").Elements("remarkGroup")
                        Where uremarkGroup.Attribute("id").Value = locationRef.ID.ToString
                        Select From uremark In uremarkGroup.Elements("remarks").Elements("remark")
                               Where uremark IsNot Nothing
                               Select RetrieveRemark(uremark, locationRef)).First.ToList

            Finally
                CloseXmlFileIfNotAdmin()

            End Try
        End Function

        ''' <summary>
        ''' Same shape as GetRemarks but reads the removedRemarks list; a missing group throws, a
        ''' group without that list gives an empty list.
        ''' </summary>
        Friend Function GetRemovedRemarks(locationRef As RemarkGroup) As List(Of Remark) Implements IDataProvider.GetRemovedRemarks
            Try
                OpenXmlFile(False)

                Return (From uremarkGroup In _xmlDoc.Elements("root").Elements("remarkGroups").Elements("remarkGroup")
                        Where uremarkGroup.Attribute("id").Value = locationRef.ID.ToString
                        Select From uremark In uremarkGroup.Elements("removedRemarks").Elements("remark")
                               Where uremark IsNot Nothing
                               Select RetrieveRemark(uremark, locationRef)).First.ToList

            Finally
                CloseXmlFileIfNotAdmin()

            End Try
        End Function

        ''' <summary>
        ''' Same shape again for the archivedRemarks list, with the same behaviour for a missing
        ''' group.
        ''' </summary>
        Friend Function GetArchivedRemarks(locationRef As RemarkGroup) As List(Of Remark) Implements IDataProvider.GetArchivedRemarks
            Try
                OpenXmlFile(False)

                Return (From uremarkGroup In _xmlDoc.Elements("root").Elements("remarkGroups").Elements("remarkGroup")
                        Where uremarkGroup.Attribute("id").Value = locationRef.ID.ToString
                        Select From uremark In uremarkGroup.Elements("archivedRemarks").Elements("remark")
                               Where uremark IsNot Nothing
                               Select RetrieveRemark(uremark, locationRef)).First.ToList

            Finally
                CloseXmlFileIfNotAdmin()

            End Try
        End Function

        ''' <summary>
        ''' Retrieve the RemarkImpact instance of a remark from the Data Provider.
        ''' </summary>
        ''' <param name="remarkGroupId">The remark group ID.</param>
        ''' <param name="remarkId">The Remark ID.</param>
        ''' <returns>The Remark Impact.</returns>
        Public Function GetRemarkImpact(remarkGroupId As Guid, remarkId As Guid) As RemarkImpact Implements IDataProvider.GetRemarkImpact
            ' The lookup has two steps: first the group under <impacts>, then the remarkImpact
            ' inside it.
            Try
                OpenXmlFile(False)

                '   Find the remark group matching the ID.
                Dim xRemarkImpact = _xmlDoc.Elements("root").Elements("impacts").Elements("remarkGroup").
                                            FirstOrDefault(Function(impact As XElement) impact.Attribute("id").Value = remarkGroupId.ToString)
                ' Returns Nothing when the group has no impacts entry at all.
                If xRemarkImpact Is Nothing Then Return Nothing

                '   Find the remark impact matching the ID.
                xRemarkImpact = xRemarkImpact.Elements("remarkImpact").
                                    FirstOrDefault(Function(impact As XElement) impact.Attribute("id").Value = remarkId.ToString)
                ' If no remarkImpact matches, Nothing is passed on to RetrieveRemarkImpact.
                Return RetrieveRemarkImpact(xRemarkImpact)

            Finally
                CloseXmlFileIfNotAdmin()

            End Try
        End Function

        ''' <summary>
        ''' Retrieves the last update for the Remark that is associated with the given group and id
        ''' </summary>
        ''' <param name="remarkGroupId">The remarkgroup ID.</param>
        ''' <param name="remarkId">The Remark ID.</param>
        ''' <returns>The last update of the Remark.</returns>
        Friend Function GetRemarkLastUpdate(remarkGroupId As Guid, remarkId As Guid) As String Implements IDataProvider.GetRemarkLastUpdate
            Try
                OpenXmlFile(False)

                ' Only the active remarks list is searched, so removed or archived remarks report
                ' no last update.
                Dim xRemark = _xmlDoc.Elements("root").Elements("remarkGroups").Elements("remarkGroup").
                                Where(Function(xrg) xrg.Attribute("id").Value = remarkGroupId.ToString).
                                Elements("remarks").Elements("remark").
                                FirstOrDefault(Function(xR) xR.Attribute("id").Value = remarkId.ToString)

                If xRemark Is Nothing Then
                    Return Nothing
                Else
                    ' Returns the raw attribute string without parsing it; the axis property gives
                    ' Nothing when the attribute is absent.
                    Return xRemark.@lastUpdate
                End If

            Finally
                CloseXmlFileIfNotAdmin()

            End Try
        End Function

#End Region

    End Class
End Namespace
