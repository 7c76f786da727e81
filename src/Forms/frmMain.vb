#Region "Imports"

Imports Syncfusion.Windows.Forms
Imports Syncfusion.Windows.Forms.Chart
Imports Syncfusion.Drawing
Imports System.Threading

#End Region

Namespace Forms
Public Class frmMain

    ''' <summary>
    ''' Holds a graph of PLC-Points
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure PlotPoints
        ''' <summary>
        ''' Encoder-Data
        ''' </summary>
        ''' <remarks></remarks>
        Public xPoints As ArrayList
        ''' <summary>
        ''' Weight recordings
        ''' </summary>
        ''' <remarks></remarks>
        Public yPoints As ArrayList

        ''' <summary>
        ''' Stores the passed lists by reference, so callers must not clear or reuse them
        ''' afterwards. FillPoints passes clones for that reason.
        ''' </summary>
        Public Sub New(ByVal xPoints As ArrayList, ByVal yPoints As ArrayList)
            Me.xPoints = xPoints
            Me.yPoints = yPoints
        End Sub
    End Structure

    ''' <summary>
    ''' The recording timepause between two active recordings in milliseconds.
    ''' </summary>
    ''' <remarks></remarks>
    Const WAIT_BETWEEN_RECORDINGS As Integer = 3000

    ''' <summary>
    ''' The update Intervall of the graph control in milliseconds.
    ''' </summary>
    ''' <remarks></remarks>
    Const UPDATE_INTERVALL As Integer = 300

    ''' <summary>
    ''' Represents the numbers of readings in seconds.
    ''' </summary>
    ''' <remarks></remarks>
    Const SPS_ARRAY_SIZE As Integer = 2000

    ''' <summary>
    ''' Holds the recording data
    ''' </summary>
    ''' <remarks></remarks>
    Private arrayListModel As Chart.ArraylistModel

    ''' <summary>
    ''' A thread that just retur the current loaded data to the graph
    ''' </summary>
    ''' <remarks></remarks>
    Private reloadThread As Thread

    ''' <summary>
    ''' Holds a list of repeatedly reading PLC-Data
    ''' </summary>
    ''' <remarks></remarks>
    Private dataSource As List(Of PlotPoints)

    ''' <summary>
    ''' The delegate object to invoke
    ''' </summary>
    ''' <remarks></remarks>
    Private invokeErrorDelegate As ErrorDelegate

    ''' <summary>
    ''' Stopps the GUI update loop in case of no demo is running
    ''' </summary>
    ''' <remarks></remarks>
    Private cancelReload As Boolean

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Created before InitializeControlSettings, which attaches it to the series. It gets the
        ' form so chart updates can be invoked on the UI thread.
        arrayListModel = New Chart.ArraylistModel(Me)

        'Initialize the chart
        InitializeControlSettings()

    End Sub

    Private Delegate Sub ErrorDelegate(ByVal message As String)

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Started on Load, when the window handle exists, because the model raises its Changed
        ' event through Invoke on this form.
        StartRecoding()
    End Sub

    ''' <summary>
    ''' The initialisation of the chart control
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeControlSettings()

        'Add a new series for the upcoming readings
        Dim series As ChartSeries = ccPLCData.Model.NewSeries("PLC-Data")

        'Set the chart color palette
        ccPLCData.Palette = ChartColorPalette.Colorful

        'Set the chart title
        ccPLCData.Text = "Recording"

        'Set the chart font
        ccPLCData.Font = New Font("Arial", 12, FontStyle.Regular, GraphicsUnit.Point)

        'Some interior settings
        ccPLCData.ChartInterior = New BrushInfo(GradientStyle.None, System.Drawing.Color.Black, System.Drawing.Color.White)

        'Hide all partial labels
        ccPLCData.ChartArea.HidePartialLabels = True

        'For a lot sames it's better to set this fale
        ccPLCData.Indexed = False

        'to get a nice background
        ccPLCData.ChartAreaShadow = False

        'Some series settings
        series.Text = series.Name
        series.Type = ChartSeriesType.FastLine
        series.Style.DisplayShadow = False
        series.Style.DisplayText = True

        'Attach the list as model to the series
        series.SeriesModelImpl = arrayListModel
        ccPLCData.Series.Add(series)

        'Set the Tiltes
        ccPLCData.PrimaryXAxis.Title = "X"
        ccPLCData.PrimaryYAxis.Title = "Y"

        'Fixed chart scaling
        ccPLCData.PrimaryXAxis.RangeType = ChartAxisRangeType.Set
        ccPLCData.PrimaryYAxis.RangeType = ChartAxisRangeType.Set
        ccPLCData.PrimaryXAxis.RangePaddingType = ChartAxisRangePaddingType.None
        ccPLCData.PrimaryYAxis.RangePaddingType = ChartAxisRangePaddingType.None
        ' X runs from 0 to SPS_ARRAY_SIZE with a tick every 250, matching the x values 0 to 1999
        ' that FillPoints produces.
        ccPLCData.PrimaryXAxis.Range = New MinMaxInfo(0, SPS_ARRAY_SIZE, 250)
        ccPLCData.PrimaryYAxis.Range = New MinMaxInfo(0, 9000, 1000)

        'For a lot sames it's better to set this fale
        ccPLCData.Indexed = False
        ccPLCData.CalcRegions = False

        'Diable autmatic style selection
        series.EnableStyles = False
        series.Style.DisplayShadow = False

        'Drop unused series points
        ccPLCData.DropSeriesPoints = True

    End Sub

    ''' <summary>
    ''' Start recording data from the PLC with graphic illustration
    ''' </summary>
    ''' <returns>True if the process of recording starts, otherwise false</returns>
    ''' <remarks></remarks>
    Public Function StartRecoding() As Boolean
        Try
            ' Stops any previous worker first so only one thread fills the model.
            StopRecording()
            'Clear the data
            arrayListModel.Clear()
            ' Reset only after the old thread is gone, otherwise that thread would keep running
            ' with the cleared flag.
            cancelReload = False

            ' Loads data in the background
            reloadThread = New Thread(AddressOf ReloadData)
            reloadThread.Name = "Reload thread"
            reloadThread.Start()
            Return True
        Catch ex As System.Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stops recording pallet data from the PLC with graphic illustration
    ''' </summary>
    ''' <returns>True if the process of the recording has stopped, otherwise false</returns>
    ''' <remarks></remarks>
    Public Function StopRecording() As Boolean
        Try
            cancelReload = True
            StopReloadThread()
            Return True
        Catch ex As System.Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stops the current reloadThread
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StopReloadThread()
        If Not (reloadThread Is Nothing) Then
            ' Waits at most WAIT_BETWEEN_RECORDINGS (3000 ms) for the worker to leave its loop,
            ' then aborts it.
            If Not reloadThread.Join(WAIT_BETWEEN_RECORDINGS) Then
                reloadThread.Abort()
            End If
            reloadThread = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Reloads and refreshs the chart control
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReloadData()
        Try
            While Not cancelReload AndAlso Not Me.Disposing AndAlso Not Me.IsDisposed
                'Load some x=daten remark: in the running PLC system this marks the encoder-data
                FillPoints()

                ' 16 batches at UPDATE_INTERVALL give about 16 × 300 ms = 4.8 s of drawing per
                ' pass.
                For index = 0 To dataSource.Count - 1

                    ' Checked before every batch, so a stop takes effect within one interval.
                    If cancelReload OrElse Me.Disposing Then
                        Return
                    End If

                    'Load some y-data
                    arrayListModel.AddRange(dataSource(index).xPoints, dataSource(index).yPoints)
                    Thread.Sleep(UPDATE_INTERVALL)
                Next index

                Dim start As System.DateTime = Now
                ' Polls every 20 ms instead of one 3000 ms sleep, so a stop is noticed within
                ' about 20 ms and the Join in StopReloadThread does not run out.
                Do
                    If cancelReload OrElse Me.Disposing Then
                        Return
                    End If
                    Thread.Sleep(20)
                Loop While Now.Subtract(start).TotalMilliseconds <= WAIT_BETWEEN_RECORDINGS
                'if the reading is finished remove all data
                arrayListModel.Clear()

            End While
        Catch ex As Exception
            ' Any failure ends the loop, and the message is shown on the UI thread.
            InvokeErrorOccured(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Initialized and fills the buufer to hold demo data
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FillPoints()
        Dim yPointIndex As Integer = 0
        'Create a randomizer
        Dim random As New Random()
        ' Int16 is enough because the value never exceeds 16 × 125 = 2000.
        Dim xPointIndex As Int16 = 0
        Dim xPoints As New ArrayList
        Dim yPoints As New ArrayList

        'If not modell is created itfs first created and filled by data.
        If (dataSource Is Nothing) Then
            dataSource = New List(Of PlotPoints)
        Else
            'Otherwise the the old data are freed
            dataSource.Clear()
        End If

        ' SPS_ARRAY_SIZE \ 125 = 16 batches of 125 points. Batch 1 holds x 0 to 124 and batch 16
        ' holds x 1875 to 1999.
        For index As Integer = 1 To SPS_ARRAY_SIZE \ 125

            'Free all sub-ArrayLists.
            xPoints.Clear()
            yPoints.Clear()

            'Fill a sub ArrayList with data
            For subIndex As Integer = xPointIndex To index * 125 - 1
                xPoints.Add(Convert.ToDouble(subIndex))
                ' Each y value is wrapped in a one-element Double array, the type that GetY of the
                ' model casts to.
                yPoints.Add(New Double() {Convert.ToDouble(yPointIndex)})
                ' Y only rises, by 1 to 7 per point, because the upper bound of Next is exclusive.
                ' With an average step of 4, the last of 2000 points lands near 8000.
                yPointIndex += random.Next(1, 8)
            Next

            'Set the module data
            dataSource.Add(New PlotPoints(CType(xPoints.Clone(), ArrayList), CType(yPoints.Clone(), ArrayList)))
            'Set the next xPointIndex === index * 125
            xPointIndex = CShort(index * 125)
        Next

    End Sub

    Private Sub InvokeErrorOccured(ByVal message As String)

        ' Invoke cannot run without a window handle, so in that case the message is dropped.
        If Me.IsHandleCreated Then
            If (invokeErrorDelegate Is Nothing) Then
                invokeErrorDelegate = New ErrorDelegate(AddressOf ErrorOccured)
            End If
            ' Marshals to the UI thread, where StopRecording and MsgBox must run. It does not wait,
            ' so the worker ends before StopRecording joins it.
            Me.BeginInvoke(invokeErrorDelegate, New Object() {message})
        End If
    End Sub
    Private Sub ErrorOccured(ByVal message As String)
        ' Stops recording before the dialog so no further batches are drawn behind it.
        StopRecording()
        MsgBox(message, MsgBoxStyle.Critical)
    End Sub

End Class
End Namespace
