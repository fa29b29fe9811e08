' Composes a bar chart control with a legend label beneath it, and exposes the inner chart's
' settings as its own designer-visible properties. Every property except ChartLegend only forwards
' to BarChart1, so the chart itself owns those values. ChartLegend is kept here and copied into
' lblLegend both at construction and on each set.
Imports System.ComponentModel

''' <summary>
'''   A UserControl which is a BarChart with a label underneath.
''' </summary>
Public Class BarChartWithLegend
    Public Sub New()
        MyBase.New()

        ' Das ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie alle Initialisierungen nach dem Aufruf von InitializeComponent() hinzu.

        ' setup (default) UI
        SetupUI()
    End Sub

    ''' <summary>
    ''' Runs after InitializeComponent, since lblLegend exists only once the designer code has
    ''' created it.
    ''' </summary>
    Private Sub SetupUI()
        ' setup legend
        lblLegend.Text = ChartLegend
    End Sub


    <Category("Appearance")> _
    <Browsable(True)> _
    Public Property ChartLegend As String
        Get
            Return _chartLegend
        End Get
        Set(value As String)
            ' Stored before the refresh because UpdateChartLegend reads the value back through the
            ' ChartLegend getter.
            _chartLegend = value

            ' change legend
            UpdateChartLegend()
        End Set
    End Property
    Private _chartLegend As String

    ''' <summary>
    ''' No local field: reads and writes go straight to BarChart1, so the array is whatever the
    ''' chart currently holds.
    ''' </summary>
    <Browsable(True)>
    <Category("Data")>
    Public Property Values As BarChart.ChartEntry()
        Get
            Return BarChart1.Values
        End Get
        Set(value As BarChart.ChartEntry())
            BarChart1.Values = value
        End Set
    End Property

    <Category("Appearance")> _
    <Browsable(True)> _
    <DefaultValue(GetType(Color), "#6492BF")> _
    Public Property BaseColor As Color
        Get
            Return BarChart1.BaseColor
        End Get
        Set(value As Color)
            BarChart1.BaseColor = value
        End Set
    End Property

    <Category("Appearance")> _
    <Browsable(True)> _
    <DefaultValue(GetType(Color), "#F4F4F4")> _
    Public Property EmptyColor As Color
        Get
            Return BarChart1.EmptyColor
        End Get

        Set(value As Color)
            BarChart1.EmptyColor = value
        End Set
    End Property

    <Category("Appearance")> _
    <Browsable(True)> _
    <DefaultValue(0.5F)> _
    Public Property ColorLighteningPercent As Single
        Get
            Return BarChart1.ColorLighteningPercent
        End Get

        Set(value As Single)
            BarChart1.ColorLighteningPercent = value
        End Set
    End Property

    <Category("Appearance")> _
    <Browsable(True)> _
    <DefaultValue(9)> _
    Public Property ChartHeight As Integer
        Get
            Return BarChart1.ChartHeight
        End Get

        Set(value As Integer)
            BarChart1.ChartHeight = value
        End Set
    End Property

    Private Sub UpdateChartLegend()
        ' update the legend
        lblLegend.Text = ChartLegend
    End Sub
End Class
