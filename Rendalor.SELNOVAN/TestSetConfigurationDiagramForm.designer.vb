<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestSetConfigurationDiagramForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TestSetConfigurationDiagramForm))
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.DiagramOptionsToolstrip = New System.Windows.Forms.ToolStrip
        Me.HeadsetTypeComboBox = New System.Windows.Forms.ToolStripComboBox
        Me.ConfigurationDiagramPictureBox = New System.Windows.Forms.PictureBox
        Me.DiagramOptionsToolstrip.SuspendLayout()
        CType(Me.ConfigurationDiagramPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "Hands-Free.png")
        Me.ImageList.Images.SetKeyName(1, "Module testing small.bmp")
        Me.ImageList.Images.SetKeyName(2, "Music player or phone test.png")
        Me.ImageList.Images.SetKeyName(3, "Stereo Headset testing.png")
        Me.ImageList.Images.SetKeyName(4, "NoImage.PNG")
        '
        'DiagramOptionsToolstrip
        '
        Me.DiagramOptionsToolstrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.DiagramOptionsToolstrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HeadsetTypeComboBox})
        Me.DiagramOptionsToolstrip.Location = New System.Drawing.Point(0, 0)
        Me.DiagramOptionsToolstrip.Name = "DiagramOptionsToolstrip"
        Me.DiagramOptionsToolstrip.Size = New System.Drawing.Size(784, 25)
        Me.DiagramOptionsToolstrip.TabIndex = 6
        Me.DiagramOptionsToolstrip.Text = "ToolStrip1"
        '
        'HeadsetTypeComboBox
        '
        Me.HeadsetTypeComboBox.Items.AddRange(New Object() {"Display Mono Headset", "Display Stereo Headset"})
        Me.HeadsetTypeComboBox.Name = "HeadsetTypeComboBox"
        Me.HeadsetTypeComboBox.Size = New System.Drawing.Size(141, 25)
        Me.HeadsetTypeComboBox.ToolTipText = "Choose whether mono microphone measurements should be illustrated  by a mono  or s" & _
            "tereo headset."
        '
        'ConfigurationDiagramPictureBox
        '
        Me.ConfigurationDiagramPictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConfigurationDiagramPictureBox.Location = New System.Drawing.Point(0, 25)
        Me.ConfigurationDiagramPictureBox.Name = "ConfigurationDiagramPictureBox"
        Me.ConfigurationDiagramPictureBox.Size = New System.Drawing.Size(784, 512)
        Me.ConfigurationDiagramPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ConfigurationDiagramPictureBox.TabIndex = 7
        Me.ConfigurationDiagramPictureBox.TabStop = False
        '
        'TestSetConfigurationDiagramForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(784, 537)
        Me.Controls.Add(Me.ConfigurationDiagramPictureBox)
        Me.Controls.Add(Me.DiagramOptionsToolstrip)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TestSetConfigurationDiagramForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configuration Diagram"
        Me.DiagramOptionsToolstrip.ResumeLayout(False)
        Me.DiagramOptionsToolstrip.PerformLayout()
        CType(Me.ConfigurationDiagramPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents DiagramOptionsToolstrip As System.Windows.Forms.ToolStrip
    Friend WithEvents HeadsetTypeComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ConfigurationDiagramPictureBox As System.Windows.Forms.PictureBox
End Class
