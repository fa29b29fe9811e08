Imports System.Globalization
Imports System.IO
Imports Newtonsoft.Json.Linq
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Export.Remark
Imports PRIRADEX.aws.Admin.Core.Export.Remark.HTML
Imports PRIRADEX.aws.Admin.Core.Export.RemarkGroup
Imports PRIRADEX.aws.Admin.Core.Export.RemarkGroup.Excel
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Security
Imports Xunit

''' <summary>
''' The e-mail (HTML), Teams (JSON) and Excel exports of a remark, with the stylesheets shipped in
''' the Resources folder next to the library.
''' </summary>
<Collection("ApplicationSettings")>
Public Class ExportTests

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test sets the shared tenant path and
    ''' loads the licence again. The ApplicationSettings collection keeps these tests from running
    ''' alongside others in that collection.
    ''' </summary>
    Public Sub New()
        ' The Resources folder is copied next to the test assembly; the exports look it up under the
        ' tenant folder first.
        ApplicationSettings.TenantPath = AppDomain.CurrentDomain.BaseDirectory
        LicenceLoader.LoadDesktopClientsLicence()
    End Sub

    ''' <summary>
    ''' Builds a remark with no group. Its reason contains double quotes and its message is markup
    ''' with a LineBreak element, so the tests can check escaping and the line break in each output
    ''' format.
    ''' </summary>
    Private Shared Function CreateRemark(type As RemarkType) As Remark
        Dim remark As Remark = Remark.CreateRemark(Guid.NewGuid(), Nothing)
        remark.Type = type
        remark.Reason.Default = "Mail server ""maintenance"""
        remark.Message.Default = "<Text>The mail server restarts at noon.<LineBreak/>Please save your work.</Text>"
        remark.StartTime = New DateTime(2026, 3, 1, 12, 0, 0)
        remark.EndTime = New DateTime(2026, 3, 1, 13, 0, 0)
        Return remark
    End Function

    <Fact>
    Public Sub HtmlExport_ContainsTitleAndText()
        Dim html As String = Nothing
        ' The export hands its result to the callback instead of returning it, and the lambda
        ' stores it in html.
        Dim export As New HtmlStringExport(Sub(result) html = result, False)

        export.Export(CreateRemark(RemarkType.General), RemarkExportContent.Message, Nothing, New CultureInfo("en-US"), TimeZoneInfo.Utc)

        Assert.NotNull(html)
        ' The quotes of the reason must come out as &quot; entities.
        Assert.Contains("Mail server &quot;maintenance&quot;", html)
        ' The LineBreak element must become a br tag right after the first sentence; matching only
        ' "<br" lets either <br> or <br/> pass.
        Assert.Contains("The mail server restarts at noon.<br", html)
        Assert.Contains("Please save your work.", html)
    End Sub

    <Theory>
    <InlineData(MicrosoftTeamsChannelType.IncomingWebhook)>
    <InlineData(MicrosoftTeamsChannelType.Workflow)>
    Public Sub TeamsExport_IsValidJsonWithTitleAndText(channelType As MicrosoftTeamsChannelType)
        Dim json As String = Nothing
        Dim export As New JsonStringExport(Sub(result) json = result, False)

        export.Export(CreateRemark(RemarkType.General), RemarkExportContent.Message, Nothing, New CultureInfo("en-US"), TimeZoneInfo.Utc, channelType)

        Dim card As JObject = JObject.Parse(json)
        ' Collects every scalar value of the card, so the checks do not depend on where each
        ' channel type puts the title and text; once parsed, the escaped quotes read back as plain
        ' ones.
        Dim texts = card.Descendants().OfType(Of JValue)().Select(Function(v) CStr(v.Value)).ToList()
        Assert.Contains("Mail server ""maintenance""", texts)
        ' Both sentences must sit in one value, so the line break does not split the message
        ' apart.
        Assert.Contains(texts, Function(t) t IsNot Nothing AndAlso t.Contains("The mail server restarts at noon.") AndAlso t.Contains("Please save your work."))
    End Sub

    <Fact>
    Public Sub TeamsExport_CachedForOneChannelTypeIsNotGivenToAnother()
        Dim jsons As New List(Of String)
        Dim export As New JsonStringExport(Sub(result) jsons.Add(result), True)
        Dim remark As Remark = CreateRemark(RemarkType.General)

        ' The same export object gets the same remark twice with only the channel type changed;
        ' equal outputs would mean the first card was handed back for the second type.
        For Each channelType In {MicrosoftTeamsChannelType.IncomingWebhook, MicrosoftTeamsChannelType.Workflow}
            export.Export(remark, RemarkExportContent.Message, Nothing, New CultureInfo("en-US"), TimeZoneInfo.Utc, channelType)
        Next

        Assert.NotEqual(jsons(0), jsons(1))
    End Sub

    <Fact>
    Public Sub ExcelExport_WithoutExcel_ThrowsExcelNotInstalled()
        Dim group As RemarkGroup = RemarkGroup.CreateRemarkGroup(Guid.NewGuid())
        group.Name = "Group"
        Dim target = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".xlsx")
        ' The function passed in answers False, and the test expects the export to fail with
        ' ExcelNotInstalled before anything is written to the target.
        Dim export As IRemarkGroupExport = New ExcelFileExport(target, Function() False)

        Dim ex = Assert.Throws(Of ExcelException)(Sub() export.Export(New List(Of Remark), group, Nothing, TimeZoneInfo.Utc, Nothing, Nothing, Nothing, Nothing))

        Assert.Equal(ExcelException.ExMsg.ExcelNotInstalled, ex.MessageID)
        Assert.False(File.Exists(target))
    End Sub

    <Theory>
    <InlineData("R&D {lab}; closed")>
    <InlineData("Q&A at <help@contoso.example> today")>
    Public Sub MailSubject_KeepsTextAfterAnAmpersand(reason As String)
        ' The reason must come back unchanged: ampersands, braces, semicolons and an address in
        ' angle brackets are not format tags, and the text after the ampersand must not be cut
        ' off.
        Assert.Equal(reason, TextConverter.RemoveFormatTagsInHtml(reason))
    End Sub

End Class
