' Stand-in for the Excel primary interop assembly: the COM interfaces and enums that
' PRIRADEX.aws.Admin.Core's ExcelFileExport calls, declarations only. The COM server behind them is
' Microsoft Excel, which is not available here; creating it (Marshal.GetTypeFromCLSID) fails as on a
' machine without Excel.

Public Enum XlListObjectSourceType
    xlSrcExternal = 0
    xlSrcRange = 1
    xlSrcXml = 2
    xlSrcQuery = 3
    xlSrcModel = 4
End Enum

Public Enum XlYesNoGuess
    xlGuess = 0
    xlYes = 1
    xlNo = 2
End Enum

Public Interface Application
    Property Visible As Boolean
    Property ScreenUpdating As Boolean
    Property UserControl As Boolean
    Property DisplayAlerts As Boolean
    ReadOnly Property Workbooks As Workbooks
    Sub Quit()
End Interface

Public Interface Workbooks
    Function Add(Optional Template As Object = Nothing) As Workbook
End Interface

Public Interface Workbook
    ReadOnly Property Sheets As Sheets
    ReadOnly Property ActiveSheet As Object
    ''' <summary>
    ''' Takes only Filename in this stub, while Excel's Workbook.SaveAs also accepts optional
    ''' FileFormat, Password and further arguments.
    ''' </summary>
    Sub SaveAs(Optional Filename As Object = Nothing)
End Interface

Public Interface Sheets
    Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing, Optional Count As Object = Nothing, Optional Type As Object = Nothing) As Object
End Interface

Public Interface _Worksheet
    Property Name As String
    ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
    ReadOnly Property Columns As Range
    ReadOnly Property ListObjects As ListObjects
End Interface

Public Interface Worksheet
    Inherits _Worksheet
End Interface

Public Interface Range
    Property Value As Object
    ReadOnly Property Font As Font
    ReadOnly Property EntireColumn As Range
    Default ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
    Function AutoFit() As Object
End Interface

Public Interface Font
    Property Bold As Object
End Interface

Public Interface ListObjects
    Default ReadOnly Property Item(Index As Object) As ListObject
    Function AddEx(Optional SourceType As XlListObjectSourceType = XlListObjectSourceType.xlSrcRange, Optional Source As Object = Nothing, Optional LinkSource As Object = Nothing, Optional XlListObjectHasHeaders As XlYesNoGuess = XlYesNoGuess.xlGuess) As ListObject
End Interface

Public Interface ListObject
    Property Name As String
    Property TableStyle As Object
End Interface
