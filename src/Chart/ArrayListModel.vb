#Region "Imports"

Imports System.Reflection
Imports System.Threading
Imports System.ComponentModel

Imports Syncfusion
Imports Syncfusion.Drawing
Imports Syncfusion.Windows.Forms.Chart
Imports System.Windows.Forms
Imports PLCDemo.Forms

#End Region

Namespace Chart
''' <summary>
''' Chart series model over two parallel lists. Entry i of xData and entry i of yData form one
''' point, and every y entry is a Double array.
''' </summary>
Public Class ArraylistModel
    Implements Syncfusion.Windows.Forms.Chart.IChartSeriesModel

    '''
    '''<summary>
    ''' Holds a reference to the main form
    '''</summary>
    '''<remarks>
    ''' To avoid cross thread invokations from the worker threads
    '''</remarks>
    '''
    Dim frmParent As frmMain

    '''
    ''' <summary>
    ''' Holds the x-points of the graph
    ''' </summary>
    '''
    Dim xData As ArrayList

    '''
    ''' <summary>
    ''' Holds the y-points of the graph
    ''' </summary>
    '''
    Dim yData As ArrayList

    Private m_TopCountVal As Integer


    Public Event Changed As System.ComponentModel.ListChangedEventHandler Implements Syncfusion.Windows.Forms.Chart.IChartSeriesModel.Changed


    Public ReadOnly Property Count() As Integer Implements Syncfusion.Windows.Forms.Chart.IChartSeriesModel.Count
        Get
            ' Count is taken from xData alone, so every change must touch both lists, as AddXY,
            ' AddRange and Clear do.
            Count = xData.Count
        End Get
    End Property

    Public Property TopCount() As Integer

        Get
            Return m_TopCountVal
        End Get
        Set(ByVal Value As Integer)
            m_TopCountVal = Value
        End Set

    End Property


    Public Sub New(ByVal parent As frmMain)
        MyBase.New()
        frmParent = parent
        'initializes the ArrayList
        xData = New ArrayList
        yData = New ArrayList
    End Sub

    '''
    ''' <summary>
    ''' Supplies the array of points (Y) for the specified series index.
    ''' </summary>
    '''  
    Public Function GetY(ByVal index As Integer) As Double() Implements Syncfusion.Windows.Forms.Chart.IChartSeriesModel.GetY
        ' Throws InvalidCastException if an entry is not a Double array.
        Return CType(yData(index), Double())
    End Function


    '''
    ''' <summary>
    ''' Supplies the collection of points (X) for the specified series index.
    ''' </summary>
    '''  
    Public Function GetX(ByVal index As Integer) As Double Implements Syncfusion.Windows.Forms.Chart.IChartSeriesModel.GetX
        Return CDbl(xData(index))
    End Function

    '''
    ''' <summary>
    ''' Invokes the RaiseListChanged function if it is invoked from another thread.
    ''' </summary>
    '''  
    Public Sub InvokeRaiseListChanged()
        ' Invoke runs the handler on the UI thread and blocks the caller until it returns. It
        ' needs the form's handle to exist, and when called from the UI thread it runs directly.
        frmParent.Invoke(New MethodInvoker(AddressOf RaiseListChanged))
    End Sub

    '''
    ''' <summary>
    ''' Raises changes to the series if points are added/removed
    ''' </summary>
    '''  
    Private Sub RaiseListChanged()
        ' Reset with index -1 makes the chart reread all points instead of a single item.
        RaiseEvent Changed(Me, New ListChangedEventArgs(ListChangedType.Reset, -1))
    End Sub

    '''
    ''' <summary>
    ''' Used to add points to the series and raise the ListChanged event.
    ''' </summary>
    '''   
    Public Sub AddXY(ByVal xValue As Double, ByVal yValue() As Double)
        If frmParent.InvokeRequired Then
            frmParent.Invoke(New MethodInvoker(Sub() AddXY(xValue, yValue)))
            Return
        End If
        xData.Add(xValue)
        yData.Add(yValue)
        InvokeRaiseListChanged()
    End Sub

    '''
    ''' <summary>
    ''' Used to add range of points to the series and raise the ListChanged event.
    ''' </summary>
    '''   
    Public Sub AddRange(ByVal xValues As ArrayList, ByVal yValues As ArrayList)
        ' The lists change on the form's thread, where the chart reads them.
        If frmParent.InvokeRequired Then
            frmParent.Invoke(New MethodInvoker(Sub() AddRange(xValues, yValues)))
            Return
        End If
        xData.AddRange(xValues)
        yData.AddRange(yValues)
        InvokeRaiseListChanged()
    End Sub

    '''
    ''' <summary>
    ''' Clear all values in the series and raise the ListChanged event.
    ''' </summary>
    '''    
    Public Sub Clear()
        If frmParent.InvokeRequired Then
            frmParent.Invoke(New MethodInvoker(AddressOf Clear))
            Return
        End If
        xData.Clear()
        yData.Clear()
        InvokeRaiseListChanged()
    End Sub


    '''
    ''' <summary>
    ''' Not used. All values that are added to the series are nonempty.
    ''' </summary>
    '''   
    Public Function GetEmpty(ByVal index As Integer) As Boolean Implements Syncfusion.Windows.Forms.Chart.IChartSeriesModel.GetEmpty
        ' No point is ever reported as empty.
        Return False
    End Function

End Class
End Namespace
