<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphicalMeasurementResultForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GraphicalMeasurementResultForm))
        Me.GraphConfigurationContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ConfigureMarkersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparatorConfigureMarkersXAxisScale = New System.Windows.Forms.ToolStripSeparator
        Me.XAxisScaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.XAxisScaleLinearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.XAxisScaleLogarithmicToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.YAxisScaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.YAxisAutoScaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.YAxisConfigureScaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.LoadRefToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DisplayGoldenTraceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.LoadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveLeftDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveRightDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.SaveSpeakerCalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAsRightChannelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.SaveMeasurementResultDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveMeasurementResultDataImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.PrintMeasurementResultDataImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LinearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LogarithmicToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GraphConfigurationContextMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'GraphConfigurationContextMenuStrip
        '
        Me.GraphConfigurationContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfigureMarkersToolStripMenuItem, Me.ToolStripSeparatorConfigureMarkersXAxisScale, Me.XAxisScaleToolStripMenuItem, Me.ToolStripSeparator2, Me.YAxisScaleToolStripMenuItem, Me.ToolStripSeparator1, Me.LoadRefToolStripMenuItem, Me.ToolStripSeparator4, Me.SaveSpeakerCalToolStripMenuItem, Me.ToolStripSeparator6, Me.SaveMeasurementResultDataToolStripMenuItem, Me.SaveMeasurementResultDataImageToolStripMenuItem, Me.ToolStripSeparator3, Me.PrintMeasurementResultDataImageToolStripMenuItem})
        Me.GraphConfigurationContextMenuStrip.Name = "GraphConfigurationContextMenuStrip"
        Me.GraphConfigurationContextMenuStrip.ShowImageMargin = False
        Me.GraphConfigurationContextMenuStrip.Size = New System.Drawing.Size(143, 216)
        '
        'ConfigureMarkersToolStripMenuItem
        '
        Me.ConfigureMarkersToolStripMenuItem.Name = "ConfigureMarkersToolStripMenuItem"
        Me.ConfigureMarkersToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.ConfigureMarkersToolStripMenuItem.Text = "Configure Markers"
        '
        'ToolStripSeparatorConfigureMarkersXAxisScale
        '
        Me.ToolStripSeparatorConfigureMarkersXAxisScale.Name = "ToolStripSeparatorConfigureMarkersXAxisScale"
        Me.ToolStripSeparatorConfigureMarkersXAxisScale.Size = New System.Drawing.Size(139, 6)
        '
        'XAxisScaleToolStripMenuItem
        '
        Me.XAxisScaleToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.XAxisScaleLinearToolStripMenuItem, Me.XAxisScaleLogarithmicToolStripMenuItem})
        Me.XAxisScaleToolStripMenuItem.Name = "XAxisScaleToolStripMenuItem"
        Me.XAxisScaleToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.XAxisScaleToolStripMenuItem.Text = "X Axis Scale"
        '
        'XAxisScaleLinearToolStripMenuItem
        '
        Me.XAxisScaleLinearToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.XAxisScaleLinearToolStripMenuItem.Name = "XAxisScaleLinearToolStripMenuItem"
        Me.XAxisScaleLinearToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.XAxisScaleLinearToolStripMenuItem.Text = "Linear"
        '
        'XAxisScaleLogarithmicToolStripMenuItem
        '
        Me.XAxisScaleLogarithmicToolStripMenuItem.Name = "XAxisScaleLogarithmicToolStripMenuItem"
        Me.XAxisScaleLogarithmicToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.XAxisScaleLogarithmicToolStripMenuItem.Text = "Logarithmic"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(139, 6)
        '
        'YAxisScaleToolStripMenuItem
        '
        Me.YAxisScaleToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.YAxisAutoScaleToolStripMenuItem, Me.YAxisConfigureScaleToolStripMenuItem})
        Me.YAxisScaleToolStripMenuItem.Name = "YAxisScaleToolStripMenuItem"
        Me.YAxisScaleToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.YAxisScaleToolStripMenuItem.Text = "Y Axis Scale"
        '
        'YAxisAutoScaleToolStripMenuItem
        '
        Me.YAxisAutoScaleToolStripMenuItem.Name = "YAxisAutoScaleToolStripMenuItem"
        Me.YAxisAutoScaleToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.YAxisAutoScaleToolStripMenuItem.Text = "AutoScale"
        '
        'YAxisConfigureScaleToolStripMenuItem
        '
        Me.YAxisConfigureScaleToolStripMenuItem.Name = "YAxisConfigureScaleToolStripMenuItem"
        Me.YAxisConfigureScaleToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.YAxisConfigureScaleToolStripMenuItem.Text = "Configure"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(139, 6)
        '
        'LoadRefToolStripMenuItem
        '
        Me.LoadRefToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DisplayGoldenTraceToolStripMenuItem, Me.ToolStripSeparator5, Me.LoadToolStripMenuItem, Me.SaveLeftDataToolStripMenuItem, Me.SaveRightDataToolStripMenuItem})
        Me.LoadRefToolStripMenuItem.Name = "LoadRefToolStripMenuItem"
        Me.LoadRefToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.LoadRefToolStripMenuItem.Text = "Golden Trace"
        '
        'DisplayGoldenTraceToolStripMenuItem
        '
        Me.DisplayGoldenTraceToolStripMenuItem.Name = "DisplayGoldenTraceToolStripMenuItem"
        Me.DisplayGoldenTraceToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.DisplayGoldenTraceToolStripMenuItem.Text = "Display"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(200, 6)
        '
        'LoadToolStripMenuItem
        '
        Me.LoadToolStripMenuItem.Name = "LoadToolStripMenuItem"
        Me.LoadToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.LoadToolStripMenuItem.Text = "Open..."
        '
        'SaveLeftDataToolStripMenuItem
        '
        Me.SaveLeftDataToolStripMenuItem.Name = "SaveLeftDataToolStripMenuItem"
        Me.SaveLeftDataToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.SaveLeftDataToolStripMenuItem.Text = "Save As (Left Channel)..."
        '
        'SaveRightDataToolStripMenuItem
        '
        Me.SaveRightDataToolStripMenuItem.Name = "SaveRightDataToolStripMenuItem"
        Me.SaveRightDataToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.SaveRightDataToolStripMenuItem.Text = "Save As (Right Channel)..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(139, 6)
        '
        'SaveSpeakerCalToolStripMenuItem
        '
        Me.SaveSpeakerCalToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveAsToolStripMenuItem, Me.SaveAsRightChannelToolStripMenuItem})
        Me.SaveSpeakerCalToolStripMenuItem.Name = "SaveSpeakerCalToolStripMenuItem"
        Me.SaveSpeakerCalToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.SaveSpeakerCalToolStripMenuItem.Text = "Speaker Calibration"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save As (Left Channel)..."
        '
        'SaveAsRightChannelToolStripMenuItem
        '
        Me.SaveAsRightChannelToolStripMenuItem.Name = "SaveAsRightChannelToolStripMenuItem"
        Me.SaveAsRightChannelToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.SaveAsRightChannelToolStripMenuItem.Text = "Save As (Right Channel)..."
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(139, 6)
        '
        'SaveMeasurementResultDataToolStripMenuItem
        '
        Me.SaveMeasurementResultDataToolStripMenuItem.Name = "SaveMeasurementResultDataToolStripMenuItem"
        Me.SaveMeasurementResultDataToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.SaveMeasurementResultDataToolStripMenuItem.Text = "Export Data As..."
        '
        'SaveMeasurementResultDataImageToolStripMenuItem
        '
        Me.SaveMeasurementResultDataImageToolStripMenuItem.Name = "SaveMeasurementResultDataImageToolStripMenuItem"
        Me.SaveMeasurementResultDataImageToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.SaveMeasurementResultDataImageToolStripMenuItem.Text = "Save Image As..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(139, 6)
        '
        'PrintMeasurementResultDataImageToolStripMenuItem
        '
        Me.PrintMeasurementResultDataImageToolStripMenuItem.Name = "PrintMeasurementResultDataImageToolStripMenuItem"
        Me.PrintMeasurementResultDataImageToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.PrintMeasurementResultDataImageToolStripMenuItem.Text = "Print"
        '
        'LinearToolStripMenuItem
        '
        Me.LinearToolStripMenuItem.Name = "LinearToolStripMenuItem"
        Me.LinearToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.LinearToolStripMenuItem.Text = "Linear"
        '
        'LogarithmicToolStripMenuItem
        '
        Me.LogarithmicToolStripMenuItem.Name = "LogarithmicToolStripMenuItem"
        Me.LogarithmicToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.LogarithmicToolStripMenuItem.Text = "Logarithmic"
        '
        'GraphicalMeasurementResultForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(418, 254)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "GraphicalMeasurementResultForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "GraphicalResultsForm"
        Me.GraphConfigurationContextMenuStrip.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GraphConfigurationContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents YAxisScaleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfigureMarkersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparatorConfigureMarkersXAxisScale As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents XAxisScaleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents YAxisAutoScaleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents YAxisConfigureScaleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XAxisScaleLinearToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XAxisScaleLogarithmicToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinearToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogarithmicToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveMeasurementResultDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveMeasurementResultDataImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintMeasurementResultDataImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadRefToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LoadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveLeftDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveRightDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisplayGoldenTraceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveSpeakerCalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsRightChannelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
End Class
