Imports System.Globalization
Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' UI helpers of the program. It extends the Core helper, so Helper.X reaches both.
''' </summary>
Public Class Helper
    Inherits Core.Helper

    ''' <summary>
    ''' Process names of the browsers whose windows the client can match by URL.
    ''' </summary>
    Public Shared ReadOnly SupportedBrowserProcessNames As String() = {"iexplore.exe", "msedge.exe", "chrome.exe", "firefox.exe"}

    ''' <summary>
    ''' True when the screen runs at more than 96 DPI.
    ''' </summary>
    Public Shared Function IsHighDPIMode() As Boolean
        Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            Return g.DpiX > 96
        End Using
    End Function

    ''' <summary>
    ''' The neutral cultures of the system, sorted by display name, without the given ones.
    ''' </summary>
    Public Shared Function GetAvailableSystemLanguages(exceptLanguages As IEnumerable(Of CultureInfo)) As CultureInfo()
        Return CultureInfo.GetCultures(CultureTypes.NeutralCultures).
            Where(Function(c) exceptLanguages Is Nothing OrElse Not exceptLanguages.Contains(c)).
            OrderBy(Function(c) c.DisplayName).ToArray()
    End Function

    ''' <summary>
    ''' The given culture if the UI is available in its language, else English.
    ''' </summary>
    Public Shared Function CheckLanguage(culture As CultureInfo) As CultureInfo
        If Settings.AvailableUILanguages.Any(Function(c) c.TwoLetterISOLanguageName = culture.TwoLetterISOLanguageName) Then
            Return culture
        End If

        Return New CultureInfo("en")
    End Function

    ''' <summary>
    ''' Days, hours and minutes of a duration, e.g. "2 days 1 hour 5 minutes".
    ''' </summary>
    Public Shared Function GenerateDurationString(duration As TimeSpan) As String
        Dim parts As New List(Of String)
        If duration.Days > 0 Then parts.Add(String.Format(If(duration.Days = 1, My.Resources.Helper_DurationString_Day, My.Resources.Helper_DurationString_Days), duration.Days))
        If duration.Hours > 0 Then parts.Add(String.Format(If(duration.Hours = 1, My.Resources.Helper_DurationString_Hour, My.Resources.Helper_DurationString_Hours), duration.Hours))
        If duration.Minutes > 0 OrElse parts.Count = 0 Then parts.Add(String.Format(If(duration.Minutes = 1, My.Resources.Helper_DurationString_Minute, My.Resources.Helper_DurationString_Minutes), duration.Minutes))

        Return String.Join(" ", parts)
    End Function

    ''' <summary>
    ''' The tags of all templates and of all messages of the desktop and mobile groups.
    ''' </summary>
    Public Shared Function GetAllExistingTags() As HashSet(Of Tag)
        Dim result As HashSet(Of Tag) = RemarkTemplates.List.GetExistingTags()
        For Each group As RemarkGroup In RemarkGroups.List.Values
            For Each r As Remark In group.Remarks.Values
                result.UnionWith(r.Tags.Values.Select(Function(t) New Tag(t.Content)))
            Next
        Next
        For Each group As MobileRemarkGroup In MobileRemarkGroups.List.Values
            For Each r As MobileRemark In group.Remarks.Values
                result.UnionWith(r.Tags.Values.Select(Function(t) New Tag(t.Content)))
            Next
        Next

        Return result
    End Function

End Class
