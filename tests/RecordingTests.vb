Imports System.ComponentModel
Imports System.Threading
Imports PLCDemo.Chart
Imports PLCDemo.Forms
Imports Syncfusion.Windows.Forms.Chart

Public Class RecordingTests

    ''' <summary>
    ''' Runs the test thread's message loop until the condition holds or the time runs out.
    ''' </summary>
    Private Shared Function PumpUntil(ByVal condition As Func(Of Boolean), ByVal milliseconds As Integer) As Boolean
        Dim watch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If condition() Then Return True
            Thread.Sleep(10)
        Loop While watch.ElapsedMilliseconds < milliseconds
        Return condition()
    End Function

    ''' <summary>
    ''' Runs the message loop until the chart has drawn at least the given number of points. The
    ''' worker then sleeps for UPDATE_INTERVALL, so the test can stop it without meeting it in Invoke.
    ''' </summary>
    Private Shared Function PumpUntilDrawn(ByVal model As ArraylistModel, ByVal points As Integer) As Boolean
        Dim drawn = False
        AddHandler model.Changed, Sub(sender, e) drawn = drawn OrElse model.Count >= points
        Return PumpUntil(Function() drawn, 3000)
    End Function

    ''' <summary>
    ''' Shows the main form as the program makes it and returns the series model of its chart,
    ''' once its Load has started the recording and the first batch is drawn.
    ''' </summary>
    Private Shared Function ShowForm(ByRef form As frmMain) As ArraylistModel
        form = New frmMain()
        form.Show()
        Dim chart = form.Controls.OfType(Of ChartControl)().Single()
        Dim model = CType(chart.Series(0).SeriesModelImpl, ArraylistModel)
        Assert.True(PumpUntilDrawn(model, 1))
        Return model
    End Function

    <Fact>
    Public Sub FormStartsRecordingOnLoadAndCloses()
        Dim form As frmMain = Nothing
        ShowForm(form)
        Assert.Equal("PLC-Demo", form.Text)
        Assert.NotNull(form.Icon)
        form.Close()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub ChartReceivesWholeBatchesOfRisingPoints()
        Dim form As frmMain = Nothing
        Dim model = ShowForm(form)
        Try
            Assert.True(PumpUntilDrawn(model, 375))
            Dim count = model.Count
            ' The worker changes the lists only on the form's thread, so they stay still while it is busy.
            Thread.Sleep(700)
            Assert.Equal(count, model.Count)
            Assert.True(PumpUntilDrawn(model, count + 125))
            Assert.Equal(0, count Mod 125)
            Assert.Equal(0.0, model.GetY(0)(0))
            For index = 0 To count - 1
                Assert.Equal(CDbl(index), model.GetX(index))
                If index > 0 Then Assert.InRange(model.GetY(index)(0) - model.GetY(index - 1)(0), 1.0, 7.0)
            Next
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ClosingStopsTheWorker()
        Dim form As frmMain = Nothing
        Dim model = ShowForm(form)
        Dim watch = Stopwatch.StartNew()
        form.Close()
        ' The Join in StopReloadThread did not run out: the worker ended by itself.
        Assert.InRange(watch.ElapsedMilliseconds, 0, 2999)
        Dim count = model.Count
        Assert.False(PumpUntil(Function() model.Count <> count, 700))
    End Sub

    <Fact>
    Public Sub StartRecodingRestartsFromAnEmptyChart()
        Dim form As frmMain = Nothing
        Dim model = ShowForm(form)
        Try
            Assert.True(PumpUntilDrawn(model, 250))
            Dim watch = Stopwatch.StartNew()
            Assert.True(form.StartRecoding())
            Assert.InRange(watch.ElapsedMilliseconds, 0, 2999)
            Assert.InRange(model.Count, 0, 125)
            Assert.True(PumpUntilDrawn(model, 1))
            Assert.True(form.StopRecording())
            Dim count = model.Count
            Assert.False(PumpUntil(Function() model.Count <> count, 700))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub StartRecodingFailsWithoutWindowHandle()
        Using form As New frmMain()
            Assert.False(form.StartRecoding())
        End Using
    End Sub

    <Fact>
    Public Sub ModelKeepsListsInStepAndRaisesResetOnFormThread()
        Dim form As frmMain = Nothing
        Dim model = ShowForm(form)
        Try
            Assert.True(form.StopRecording())
            Dim events As New List(Of Tuple(Of Integer, ListChangedEventArgs))
            AddHandler model.Changed, Sub(sender, e) events.Add(Tuple.Create(Thread.CurrentThread.ManagedThreadId, e))

            model.Clear()
            Assert.Equal(0, model.Count)
            model.AddXY(5, New Double() {7})
            Dim worker As New Thread(Sub() model.AddRange(New ArrayList From {6.0, 7.0}, New ArrayList From {New Double() {8}, New Double() {9}}))
            worker.Start()
            Assert.True(PumpUntil(Function() Not worker.IsAlive, 2000))

            Assert.Equal(3, model.Count)
            Assert.Equal(New Double() {5, 6, 7}, {model.GetX(0), model.GetX(1), model.GetX(2)})
            Assert.Equal(New Double() {7, 8, 9}, {model.GetY(0)(0), model.GetY(1)(0), model.GetY(2)(0)})
            Assert.False(model.GetEmpty(0))
            Assert.Equal(3, events.Count)
            For Each raised In events
                Assert.Equal(Thread.CurrentThread.ManagedThreadId, raised.Item1)
                Assert.Equal(ListChangedType.Reset, raised.Item2.ListChangedType)
                Assert.Equal(-1, raised.Item2.NewIndex)
            Next
        Finally
            form.Close()
        End Try
    End Sub

End Class
