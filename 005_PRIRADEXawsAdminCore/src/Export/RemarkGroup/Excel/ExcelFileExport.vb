' Exports a remark group to an Excel workbook through COM automation. Export starts a hidden Excel
' instance and adds a sheet named after the group. It writes a bold header row of captions, then
' one row per remark, turns the filled range into a styled table, auto-fits the columns and saves
' the workbook. The caller's cancel delegate is asked before the sheet is added and before each
' row, and a cancel leaves Export without saving. The Finally block releases the COM objects still
' held, quits Excel and restores the thread culture, which is switched to en-US for the whole run.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports MsExcel = Microsoft.Office.Interop.Excel
Imports PRIRADEX.aws.Admin.Core.Export.RemarkGroup

Namespace Export.RemarkGroup.Excel
Public Class ExcelFileExport
    Implements IRemarkGroupExport

    ''' <summary>
    ''' Returning True stops the export; the workbook is then discarded without being saved.
    ''' </summary>
    Public Delegate Function UserCancelDelegated() As Boolean

    Private ReadOnly _checkUserCanceled As UserCancelDelegated
    Private ReadOnly _excelSavePath As String

    ''' <summary>
    ''' Excel limits worksheet names to 31 characters, so longer group names are cut to this length.
    ''' </summary>
    Private Const ExcelSheetNameMaxLength As Integer = 31

    Public Sub New(excelSavePath As String, checkUserCanceled As UserCancelDelegated)
        _excelSavePath = excelSavePath
        _checkUserCanceled = checkUserCanceled
    End Sub

    Public Sub Export(remarks As List(Of PRIRADEX.aws.Admin.Core.Remark), remarkGroup As PRIRADEX.aws.Admin.Core.RemarkGroup, culture As CultureInfo, timezone As TimeZoneInfo, captions As IRemarkGroupExport.Resources,
                      presentationTypes As IRemarkGroupExport.PresentationType, remarkTypes As IRemarkGroupExport.RemarkType, remarkContentTypes As IRemarkGroupExport.RemarkContentType) Implements IRemarkGroupExport.Export

        ' Every COM object is kept in a local declared outside the Try so the Finally block can
        ' release whatever was obtained before a failure or a cancel.
        Dim objExcel As MsExcel.Application = Nothing
        Dim objWorkbook As MsExcel.Workbook = Nothing
        Dim objWorkbooks As MsExcel.Workbooks = Nothing
        Dim objWorksheet As MsExcel.Worksheet = Nothing
        Dim objWorksheets As MsExcel.Sheets = Nothing
        Dim objListObject As MsExcel.ListObjects = Nothing
        Dim objRange As MsExcel.Range = Nothing
        ' The caller's culture is saved here and put back in the Finally block, even when Excel
        ' cannot be started.
        Dim ci As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
            Try
                ' Excel is created from a fixed COM class ID. Any failure here is rethrown as an
                ' ExcelException marked ExcelNotInstalled, with the original exception kept as the
                ' inner exception.
                objExcel = Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("00024500-0000-0000-C000-000000000046")))
            Catch ex As Exception
                Throw New ExcelException(ExcelException.ExMsg.ExcelNotInstalled, "67AF", Utils.ExceptionHandling.ErrorSeverity.Higher, ex)
            End Try
            objExcel.Visible = False
            objExcel.ScreenUpdating = False
            objExcel.UserControl = False

            objWorkbooks = objExcel.Workbooks
            objWorkbook = objWorkbooks.Add
            If objWorkbooks IsNot Nothing Then
                Marshal.ReleaseComObject(objWorkbooks)
            End If

            objWorksheets = objWorkbook.Sheets
            ' Columns are handled as character codes: 65 is "A", and each header or cell step adds
            ' one. The header ends at 84, "T", giving 20 columns.
            Dim zeile As Integer = 1 'Zeile im Excel-Sheet
            Dim spalte As Integer = 65 'Spalte im Excel-Sheet
            Dim tagSpalte As Integer = spalte

            ' A cancel before any content exists exits at once. The Finally block still runs,
            ' quits Excel and saves nothing.
            If Not _checkUserCanceled.Invoke() Then
                ' Sheets.Add makes the new sheet the active one, which is the sheet taken as
                ' ActiveSheet below. The returned reference is released right away because only
                ' the active sheet is used.
                Dim addedSheet As Object = objWorksheets.Add
                If addedSheet IsNot Nothing Then
                    Marshal.FinalReleaseComObject(addedSheet)
                End If
            Else
                Exit Sub
            End If


            objWorksheet = objWorkbook.ActiveSheet
            Dim sheetName As String = remarkGroup.Name
            ' A 40-character group name keeps its first 31 characters; names of 31 characters or
            ' fewer are used unchanged.
            objWorksheet.Name = If(sheetName.Length > ExcelSheetNameMaxLength, sheetName.Substring(0, ExcelSheetNameMaxLength), sheetName)
            ' sheet and objWorksheet refer to the same worksheet, so cells written through sheet
            ' appear on the named sheet.
            Dim sheet As MsExcel.Worksheet = objWorksheet
            SetCellValue(sheet, spalte, zeile, captions.Reason)
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.StartTime)
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.EndTime)
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.PresentationType)
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.Enabled)
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.Type)
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.Applications)
            spalte += 1
            ' tagSpalte keeps the Message column (72, "H"). The auto-fit step below leaves this
            ' column out and fits the columns on either side of it.
            SetCellValue(sheet, spalte, zeile, captions.Message)
            tagSpalte = spalte
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.Notice)
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.Affected)
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.Displayed)
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.Read)
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.CreatedBy)
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.CreatedAt)
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.ModifiedBy)
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.ModifiedAt)
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.ExternalId)
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.Origin)
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.Tags)
            spalte += 1
            SetCellValue(sheet, spalte, zeile, captions.ContentType)

            ' The header range runs from A1 to the last header column, "T1", and is set bold. Its
            ' Font object is released right after use.
            objRange = objWorksheet.Range("A1", String.Format("{0}1", Chr(spalte)))
            Dim objFont As MsExcel.Font = objRange.Font
            objFont.Bold = True
            If objFont IsNot Nothing Then
                Marshal.FinalReleaseComObject(objFont)
                objFont = Nothing
            End If

            For Each remark As PRIRADEX.aws.Admin.Core.Remark In remarks
                ' Each remark checks for a cancel first. A cancel mid-way exits, and the rows
                ' already written are discarded with the unsaved workbook.
                If Not _checkUserCanceled.Invoke() Then
                    zeile += 1
                    spalte = 65
                    ' A missing time zone falls back to the local zone; after the first row the
                    ' parameter is no longer Nothing.
                    If timezone Is Nothing Then
                        timezone = TimeZoneInfo.Local
                    End If
                    Dim presentationTypeText As String = GetPresentationType(remark.PresentationType, presentationTypes)
                    Dim remarkTypeText As String = GetRemarkType(remark.Type, remarkTypes)
                    ' The localized reason is used only when a culture is given and the reason has
                    ' a text for it. Otherwise the default text is written.
                    SetCellValue(sheet, spalte, zeile, If(culture IsNot Nothing AndAlso remark.Reason.Contains(culture), remark.Reason.GetLocalization(culture), remark.Reason.Default))
                    spalte += 1
                    ' Times are brought to UTC and then into the target zone. For a zone at UTC+2
                    ' without daylight saving, a start of 08:00 UTC is written as 10:00.
                    SetCellValue(sheet, spalte, zeile, TimeZoneInfo.ConvertTimeFromUtc(remark.StartTime.ToUniversalTime(), timezone).GetDateAndTimeString)
                    spalte += 1
                    SetCellValue(sheet, spalte, zeile, TimeZoneInfo.ConvertTimeFromUtc(remark.CurrentEndTime.ToUniversalTime(), timezone).GetDateAndTimeString)
                    spalte += 1
                    SetCellValue(sheet, spalte, zeile, presentationTypeText)
                    spalte += 1
                    SetCellValue(sheet, spalte, zeile, If(remark.Enabled, "x", String.Empty))
                    spalte += 1
                    SetCellValue(sheet, spalte, zeile, remarkTypeText)
                    spalte += 1
                    ' The Applications column is filled only for application-specific remarks; for
                    ' other types that cell stays empty.
                    If remark.Type = RemarkType.ApplicationSpecific Then
                        ' The HashSet merges directly selected applications with those reached
                        ' through application groups, so an application listed both ways appears
                        ' once. Names are joined with ", " in set order, without sorting.
                        Dim appNames As HashSet(Of String) = New HashSet(Of String)()
                        'apps from single select
                        For Each app In remark.Applications.Values
                            If Not appNames.Contains(app.Name) Then
                                appNames.Add(app.Name)
                            End If
                        Next
                        'apps of app groups
                        For Each appGroup In remark.ApplicationGroups.Values
                            For Each app In appGroup.Applications.Values
                                If Not appNames.Contains(app.Name) Then
                                    appNames.Add(app.Name)
                                End If
                            Next
                        Next

                        Dim appsSB As StringBuilder = New StringBuilder()
                        For Each name As String In appNames
                            If appsSB.Length <> 0 Then
                                appsSB.Append(", ")
                            End If
                            appsSB.Append(name)
                        Next

                        SetCellValue(sheet, spalte, zeile, appsSB.ToString())
                    End If
                    Dim message As String = If(culture IsNot Nothing AndAlso remark.Message.Contains(culture), remark.Message.GetLocalization(culture), remark.Message.Default)
                    ' The column counter advances here rather than inside the If above, so the
                    ' message lands in column "H" whether or not applications were written.
                    spalte += 1
                    ' The localized message is converted from XML to plain text and then has its
                    ' variables resolved against this remark before it is written.
                    SetCellValue(sheet, spalte, zeile, VariableResolver.Resolve(TextConverter.XmlToPlainText(message, True), remark, Nothing, True))
                    spalte += 1
                    SetCellValue(sheet, spalte, zeile, remark.Notice)
                    spalte += 1
                    ' Counts are shown only when a confirmation is required and an impact with
                    ' RemarkImpact exists. Negative counts and all other cases are written
                    ' as "-", so an AffectedCount of -1 shows "-".
                    Dim isConfirmation As Boolean = Not remark.RequiredConfirmation = ConfirmationType.None
                    ' The impact is looked up only when a confirmation is required. Otherwise it
                    ' stays Nothing and the three count cells show "-".
                    Dim impact As RemarkImpact = If(isConfirmation, Impacts.GetRemarkImpact(remark.RemarkGroup.ID, remark.Id), Nothing)
                    isConfirmation = isConfirmation AndAlso impact IsNot Nothing AndAlso impact.RemarkImpact IsNot Nothing 'catch missing remark impact with message + notice (TFS bug 8351 error case 4)
                    SetCellValue(sheet, spalte, zeile, If(isConfirmation AndAlso impact.RemarkImpact.AffectedCount >= 0, impact.RemarkImpact.AffectedCount.ToString(), "-"))
                    spalte += 1
                    SetCellValue(sheet, spalte, zeile, If(isConfirmation AndAlso impact.RemarkImpact.DisplayedCount >= 0, impact.RemarkImpact.DisplayedCount.ToString(), "-"))
                    spalte += 1
                    SetCellValue(sheet, spalte, zeile, If(isConfirmation AndAlso impact.RemarkImpact.ReadCount >= 0, impact.RemarkImpact.ReadCount.ToString(), "-"))
                    spalte += 1
                    SetCellValue(sheet, spalte, zeile, remark.CreatedBy)
                    spalte += 1
                    ' Without a creation date the cell stays empty, but the counter still advances
                    ' so the later values keep their columns.
                    If remark.CreationDate IsNot Nothing Then
                        SetCellValue(sheet, spalte, zeile, TimeZoneInfo.ConvertTimeFromUtc(remark.CreationDate.Value.ToUniversalTime(), timezone).GetDateAndTimeString)
                    End If
                    spalte += 1
                    SetCellValue(sheet, spalte, zeile, remark.ModifiedBy)
                    spalte += 1
                    SetCellValue(sheet, spalte, zeile, TimeZoneInfo.ConvertTimeFromUtc(remark.ModificationDate.ToUniversalTime(), timezone).GetDateAndTimeString)
                    spalte += 1
                    SetCellValue(sheet, spalte, zeile, remark.ExternalId)
                    spalte += 1
                    SetCellValue(sheet, spalte, zeile, remark.Origin)
                    spalte += 1
                    'Tags schreiben
                    SetCellValue(sheet, spalte, zeile, If(Not remark.Tags.Any(), String.Empty, String.Join(", ", remark.Tags.Values.OfType(Of Tag).OrderBy(Function(tag) tag))))
                    spalte += 1

                    ' The content type is the last column. The counter is left at 84 here, and the
                    ' table range and auto-fit below rely on that value.
                    SetCellValue(sheet, spalte, zeile, GetRemarkContentType(remark.ContentType, remarkContentTypes))
                Else
                    Exit Sub
                End If
            Next

            objListObject = objWorksheet.ListObjects
            ' The table covers the header plus one row per written remark. For 3 remarks this is
            ' "$A$1:$T$4", and with none it covers only the header. Row 1 becomes the table
            ' header. The table takes the full group name, even when the sheet name was cut; a
            ' name that Excel does not accept for tables leaves the table with its default name.
            Dim objTable As MsExcel.ListObject = objListObject.AddEx(MsExcel.XlListObjectSourceType.xlSrcRange, objWorksheet.Range(String.Format("$A$1:${0}${1}", Chr(spalte), zeile), Type.Missing), Nothing, MsExcel.XlYesNoGuess.xlYes)
            Try
                objTable.Name = remarkGroup.Name
            Catch ex As COMException
            End Try
            ' TableStyleMedium9 is one of Excel's built-in table styles. The ListObject is
            ' released once its name and style are set.
            objTable.TableStyle = "TableStyleMedium9"
            Marshal.FinalReleaseComObject(objTable)

            ' Auto-fits columns A to G, the ones before Message; with tagSpalte at 72 the range is
            ' "A:G".
            Dim bereich As String = String.Format("A:{0}", Chr(tagSpalte - 1))
            Dim objColumns As MsExcel.Range = objWorksheet.Columns(bereich)
            Dim objEntireColumn As MsExcel.Range = objColumns.EntireColumn
            objEntireColumn.AutoFit()
            ReleaseMsExcelRange(objEntireColumn)
            ReleaseMsExcelRange(objColumns)

            Dim bereichMedium As String = String.Format("{0}:{1}", Chr(tagSpalte + 1), Chr(spalte))
            objColumns = objWorksheet.Columns(bereichMedium)
            objEntireColumn = objColumns.EntireColumn
            objEntireColumn.AutoFit()
            ReleaseMsExcelRange(objEntireColumn)
            ReleaseMsExcelRange(objColumns, False)
            If Not objListObject Is Nothing Then
                Runtime.InteropServices.Marshal.ReleaseComObject(objListObject)
                objListObject = Nothing
            End If

            ' Each release helper sets its variable to Nothing, which turns the same calls in the
            ' Finally block into no-ops after a normal run.
            ReleaseMsExcelRange(objRange, True)
            ReleaseWorksheet(objWorksheet)
            ReleaseWorksheet(sheet)

            ' Alerts are turned off so SaveAs does not stop on a prompt, such as one asking to
            ' overwrite an existing file.
            objExcel.DisplayAlerts = False

            Dim fullname As String = _excelSavePath
            ' A relative save path is resolved against this process's current directory before it
            ' is passed to Excel.
            If Not Path.IsPathRooted(fullname) Then
                fullname = Path.GetFullPath(_excelSavePath)
            End If

            objWorkbook.SaveAs(fullname)
            objExcel.DisplayAlerts = True

            ' Screen updating and user control are restored only after a successful save; after a
            ' cancel or an error, Excel is quit in Finally instead.
            objExcel.ScreenUpdating = True
            objExcel.UserControl = True
        Finally

            ' Runs after success, error and cancel alike. References are released from the
            ' innermost object out to the Application before Excel is quit.
            If Not objListObject Is Nothing Then
                Runtime.InteropServices.Marshal.FinalReleaseComObject(objListObject)
                objListObject = Nothing
            End If

            ReleaseMsExcelRange(objRange, True)
            ReleaseWorksheet(objWorksheet)

            If Not objWorksheets Is Nothing Then
                Runtime.InteropServices.Marshal.FinalReleaseComObject(objWorksheets)
                objWorksheets = Nothing
            End If

            If Not objWorkbook Is Nothing Then
                Runtime.InteropServices.Marshal.FinalReleaseComObject(objWorkbook)
                objWorkbook = Nothing
            End If

            If Not objWorkbooks Is Nothing Then
                Runtime.InteropServices.Marshal.FinalReleaseComObject(objWorkbooks)
                objWorkbooks = Nothing
            End If

            If Not objExcel Is Nothing Then
                ' Alerts are switched off before Quit, so an unsaved workbook left by a cancel or
                ' an error closes without a save prompt.
                objExcel.DisplayAlerts = False
                objExcel.Quit()
                Runtime.InteropServices.Marshal.FinalReleaseComObject(objExcel)
            End If

            objExcel = Nothing
            ' The culture is restored last, after all Excel calls have finished under en-US.
            Thread.CurrentThread.CurrentCulture = ci
        End Try
    End Sub

    ''' <summary>
    ''' The address is the column letter from Chr plus the row number; column 72 in row 3 gives
    ''' "H3". Chr gives a single letter, so this covers columns A to Z, and the 20 columns used here
    ''' run from A to T.
    ''' </summary>
    Private Sub SetCellValue(worksheet As MsExcel._Worksheet, spalte As Integer, zeile As Integer, value As String)
        worksheet.Range(Chr(spalte) & zeile, Type.Missing).Value = value
    End Sub

    ''' <summary>
    ''' Maps a presentation type to its caption text; a value not listed here is written as "n/a".
    ''' </summary>
    Private Function GetPresentationType(ByVal presentationTyp As PresentationType, presentationTypes As IRemarkGroupExport.PresentationType) As String
        Select Case presentationTyp
            Case PresentationType.Fullscreen
                Return presentationTypes.Fullscreen

            Case PresentationType.Insertion
                Return presentationTypes.Insertion

            Case PresentationType.Silent
                Return presentationTypes.Silent

            Case Else
                Return "n/a"
        End Select
    End Function

    ''' <summary>
    ''' Maps a remark type to its caption text; a value not listed here is written as "n/a".
    ''' </summary>
    Private Function GetRemarkType(ByVal remarkType As RemarkType, remarkTypes As IRemarkGroupExport.RemarkType) As String
        Select Case remarkType
            Case RemarkType.ApplicationSpecific
                Return remarkTypes.ApplicationSpecific

            Case RemarkType.General
                Return remarkTypes.General

            Case Else
                Return "n/a"
        End Select
    End Function

    ''' <summary>
    ''' Maps a content type to its caption text; a value not listed here is written as "n/a".
    ''' </summary>
    Private Function GetRemarkContentType(ByVal contentType As RemarkContentType, contentTypes As IRemarkGroupExport.RemarkContentType) As String
        Select Case contentType
            Case RemarkContentType.Default
                Return contentTypes.Default

            Case RemarkContentType.Information
                Return contentTypes.Information

            Case RemarkContentType.Change
                Return contentTypes.Change

            Case RemarkContentType.Incident
                Return contentTypes.Incident

            Case RemarkContentType.Alarm
                Return contentTypes.Alarm

            Case Else
                Return "n/a"
        End Select
    End Function

    ''' <summary>
    ''' ByRef lets the caller's variable be set to Nothing, so a later call with the same variable
    ''' does nothing.
    ''' </summary>
    Private Sub ReleaseWorksheet(ByRef currentWorksheet As MsExcel.Worksheet)
        If currentWorksheet IsNot Nothing Then
            Runtime.InteropServices.Marshal.FinalReleaseComObject(currentWorksheet)
            currentWorksheet = Nothing
        End If
    End Sub

    ''' <summary>
    ''' When setObjectToNothing is False, the COM object is released but the caller's variable keeps
    ''' its reference.
    ''' </summary>
    Private Sub ReleaseMsExcelRange(ByRef currentRange As MsExcel.Range, Optional setObjectToNothing As Boolean = True)
        If currentRange IsNot Nothing Then
            Runtime.InteropServices.Marshal.FinalReleaseComObject(currentRange)
            If setObjectToNothing Then
                currentRange = Nothing
            End If
        End If
    End Sub
End Class
End Namespace
