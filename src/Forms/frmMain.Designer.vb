Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        StopRecording()
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ccPLCData = New Syncfusion.Windows.Forms.Chart.ChartControl
        Me.SuspendLayout()
        '
        'ccPLCData
        '
        Me.ccPLCData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ccPLCData.Legend.Font = New System.Drawing.Font("Verdana", 10.0!)
        Me.ccPLCData.Legend.ItemsShadowColor = System.Drawing.Color.Gray
        Me.ccPLCData.Legend.Location = New System.Drawing.Point(454, 237)
        Me.ccPLCData.Legend.Name = ""
        Me.ccPLCData.Legend.TabIndex = 3
        Me.ccPLCData.Location = New System.Drawing.Point(0, 0)
        Me.ccPLCData.Name = "ccPLCData"
        Me.ccPLCData.PrimaryXAxis.LabelAligment = System.Drawing.StringAlignment.Center
        Me.ccPLCData.PrimaryXAxis.Orientation = Syncfusion.Windows.Forms.Chart.ChartOrientation.Horizontal
        Me.ccPLCData.PrimaryYAxis.LabelAligment = System.Drawing.StringAlignment.Center
        Me.ccPLCData.Size = New System.Drawing.Size(552, 463)
        Me.ccPLCData.TabIndex = 1
        Me.ccPLCData.Text = "Essential Chart"
        Me.ccPLCData.ToolBar.Location = New System.Drawing.Point(0, 0)
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(552, 463)
        Me.Controls.Add(Me.ccPLCData)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(560, 490)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PLC-Demo"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ccPLCData As Syncfusion.Windows.Forms.Chart.ChartControl

End Class
End Namespace
