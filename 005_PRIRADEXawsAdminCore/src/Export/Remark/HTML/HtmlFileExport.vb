' Writes one remark to an HTML file. Export hands the remark to HtmlStringExport with a callback;
' when that callback receives the finished HTML, it writes the HTML to the path given to the
' constructor and then signals the caller through the completion delegate.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports PRIRADEX.aws.Admin.Core.Export.Remark

Namespace Export.Remark.HTML
Public Class HtmlFileExport
    Implements IRemarkExport

    Public Delegate Sub ExportCompletedDelegate()

    Private ReadOnly _exportPath As String
    Private ReadOnly _exportCompletedCallback As ExportCompletedDelegate

    Public Sub New(exportPath As String, exportCompletedCallback As ExportCompletedDelegate)
        _exportPath = exportPath
        _exportCompletedCallback = exportCompletedCallback
    End Sub


    Public Sub Export(remark As PRIRADEX.aws.Admin.Core.Remark, contentToRemarkExport As RemarkExportContent, contentId As Guid?, culture As CultureInfo, timezone As TimeZoneInfo, Optional customTemplateType As Object = Nothing) Implements IRemarkExport.Export
        Dim htmlStringExport As HtmlStringExport = New HtmlStringExport(Sub(htmlContent As String)
                                                                            ' False opens the file for overwrite, so any
                                                                            ' existing file at the path is replaced. The text is
                                                                            ' written as UTF-8, and the writer is closed before
                                                                            ' the completion callback runs.
                                                                            Using sw As StreamWriter = New StreamWriter(_exportPath, False, Encoding.UTF8)
                                                                                sw.Write(htmlContent)
                                                                            End Using
                                                                            _exportCompletedCallback.Invoke()
                                                                        End Sub, False)
        htmlStringExport.Export(remark, contentToRemarkExport, contentId, culture, timezone, customTemplateType)
    End Sub
End Class
End Namespace
