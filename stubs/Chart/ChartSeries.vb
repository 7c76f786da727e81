' Stand-in for the series and series model types of Syncfusion Essential Chart, which no registry
' here serves. It has only the members that PLCDemo calls.
Imports System.ComponentModel

Namespace Syncfusion.Windows.Forms.Chart

    Public Enum ChartSeriesType
        FastLine
    End Enum

    ''' <summary>
    ''' The points of a series: the chart rereads them when Changed is raised.
    ''' </summary>
    Public Interface IChartSeriesModel
        ReadOnly Property Count As Integer
        Function GetX(ByVal index As Integer) As Double
        Function GetY(ByVal index As Integer) As Double()
        Function GetEmpty(ByVal index As Integer) As Boolean
        Event Changed As ListChangedEventHandler
    End Interface

    Public Class ChartStyleInfo
        Public Property DisplayShadow As Boolean
        Public Property DisplayText As Boolean
    End Class

    Public Class ChartSeries
        Public Property Name As String
        Public Property Text As String
        Public Property Type As ChartSeriesType
        Public Property EnableStyles As Boolean
        Public ReadOnly Property Style As New ChartStyleInfo
        Public Property SeriesModelImpl As IChartSeriesModel
    End Class

End Namespace

Namespace Syncfusion.Drawing

    Public Enum GradientStyle
        None
    End Enum

    ''' <summary>
    ''' How an area is filled: a gradient style between two colours.
    ''' </summary>
    Public Class BrushInfo
        Private ReadOnly style As GradientStyle
        Private ReadOnly foreColor, backColor As Color

        Public Sub New(ByVal style As GradientStyle, ByVal foreColor As Color, ByVal backColor As Color)
            Me.style = style
            Me.foreColor = foreColor
            Me.backColor = backColor
        End Sub
    End Class

End Namespace
