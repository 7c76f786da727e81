' Stand-in for the chart control of Syncfusion Essential Chart, which no registry here serves. It has
' only the members that PLCDemo calls, and hands the drawing on to ZedGraph.
Imports System.Collections.ObjectModel
Imports ZedGraph

Namespace Syncfusion.Windows.Forms.Chart

    Public Enum ChartColorPalette
        Colorful
    End Enum

    Public Enum ChartOrientation
        Horizontal
    End Enum

    Public Enum ChartAxisRangeType
        [Set]
    End Enum

    Public Enum ChartAxisRangePaddingType
        None
    End Enum

    ''' <summary>
    ''' Minimum, maximum and tick interval of an axis.
    ''' </summary>
    Public Class MinMaxInfo
        Friend ReadOnly Min, Max, Interval As Double

        Public Sub New(ByVal min As Double, ByVal max As Double, ByVal interval As Double)
            Me.Min = min
            Me.Max = max
            Me.Interval = interval
        End Sub
    End Class

    Public Class ChartLegend
        Public Property Font As Font
        Public Property ItemsShadowColor As Color
        Public Property Location As Point
        Public Property Name As String
        Public Property TabIndex As Integer
    End Class

    Public Class ChartToolBar
        Public Property Location As Point
    End Class

    Public Class ChartArea
        Public Property HidePartialLabels As Boolean
    End Class

    Public Class ChartModel
        Public Function NewSeries(ByVal name As String) As ChartSeries
            Return New ChartSeries With {.Name = name}
        End Function
    End Class

    ''' <summary>
    ''' An axis of the chart, whose title and range are those of a ZedGraph axis.
    ''' </summary>
    Public Class ChartAxis
        Private ReadOnly axis As Axis

        Friend Sub New(ByVal axis As Axis)
            Me.axis = axis
        End Sub

        Public Property LabelAligment As StringAlignment
        Public Property Orientation As ChartOrientation
        Public Property RangeType As ChartAxisRangeType
        Public Property RangePaddingType As ChartAxisRangePaddingType

        Public WriteOnly Property Title As String
            Set(ByVal value As String)
                axis.Title.Text = value
            End Set
        End Property

        Public WriteOnly Property Range As MinMaxInfo
            Set(ByVal value As MinMaxInfo)
                axis.Scale.Min = value.Min
                axis.Scale.Max = value.Max
                axis.Scale.MajorStep = value.Interval
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The series of a chart. A series added with a model becomes a line of the graph.
    ''' </summary>
    Public Class ChartSeriesCollection
        Inherits Collection(Of ChartSeries)

        Private ReadOnly owner As ChartControl

        Friend Sub New(ByVal owner As ChartControl)
            Me.owner = owner
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As ChartSeries)
            MyBase.InsertItem(index, item)
            owner.AddLine(item)
        End Sub
    End Class

    Public Class ChartControl
        Inherits UserControl

        Private ReadOnly graph As ZedGraphControl

        Public Sub New()
            graph = New ZedGraphControl With {.Dock = DockStyle.Fill}
            Controls.Add(graph)
            PrimaryXAxis = New ChartAxis(graph.GraphPane.XAxis)
            PrimaryYAxis = New ChartAxis(graph.GraphPane.YAxis)
            Series = New ChartSeriesCollection(Me)
        End Sub

        Public ReadOnly Property Legend As New ChartLegend
        Public ReadOnly Property ToolBar As New ChartToolBar
        Public ReadOnly Property ChartArea As New ChartArea
        Public ReadOnly Property Model As New ChartModel
        Public ReadOnly Property Series As ChartSeriesCollection
        Public ReadOnly Property PrimaryXAxis As ChartAxis
        Public ReadOnly Property PrimaryYAxis As ChartAxis
        Public Property Palette As ChartColorPalette
        Public Property ChartInterior As Syncfusion.Drawing.BrushInfo
        Public Property Indexed As Boolean
        Public Property ChartAreaShadow As Boolean
        Public Property CalcRegions As Boolean
        Public Property DropSeriesPoints As Boolean

        ''' <summary>
        ''' The title over the graph.
        ''' </summary>
        Public Overrides Property Text As String
            Get
                Return graph.GraphPane.Title.Text
            End Get
            Set(ByVal value As String)
                graph.GraphPane.Title.Text = value
                graph.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Draws the series as a line, whose points are read again from the series model each
        ''' time the model changes.
        ''' </summary>
        Friend Sub AddLine(ByVal series As ChartSeries)
            Dim points As New PointPairList
            graph.GraphPane.AddCurve(series.Text, points, Color.Blue, SymbolType.None)
            AddHandler series.SeriesModelImpl.Changed,
                Sub(sender, e)
                    Dim model As IChartSeriesModel = series.SeriesModelImpl
                    points.Clear()
                    For index As Integer = 0 To model.Count - 1
                        If Not model.GetEmpty(index) Then points.Add(model.GetX(index), model.GetY(index)(0))
                    Next
                    graph.AxisChange()
                    graph.Invalidate()
                End Sub
        End Sub
    End Class

End Namespace
