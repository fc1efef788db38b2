<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.BrowseGroupBox = New System.Windows.Forms.GroupBox()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.FilePathTextBox = New System.Windows.Forms.TextBox()
        Me.LoadButton = New System.Windows.Forms.Button()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.MT8855AGroupBox = New System.Windows.Forms.GroupBox()
        Me.MT8855AFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.FindUnitsButton = New System.Windows.Forms.Button()
        Me.BrowseGroupBox.SuspendLayout()
        Me.MT8855AGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'BrowseGroupBox
        '
        Me.BrowseGroupBox.Controls.Add(Me.BrowseButton)
        Me.BrowseGroupBox.Controls.Add(Me.FilePathTextBox)
        Me.BrowseGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.BrowseGroupBox.Name = "BrowseGroupBox"
        Me.BrowseGroupBox.Size = New System.Drawing.Size(384, 50)
        Me.BrowseGroupBox.TabIndex = 0
        Me.BrowseGroupBox.TabStop = False
        Me.BrowseGroupBox.Text = "Firmware File"
        '
        'BrowseButton
        '
        Me.BrowseButton.Enabled = False
        Me.BrowseButton.Location = New System.Drawing.Point(303, 16)
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.Size = New System.Drawing.Size(75, 23)
        Me.BrowseButton.TabIndex = 1
        Me.BrowseButton.Text = "Browse..."
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'FilePathTextBox
        '
        Me.FilePathTextBox.Location = New System.Drawing.Point(6, 19)
        Me.FilePathTextBox.Name = "FilePathTextBox"
        Me.FilePathTextBox.Size = New System.Drawing.Size(291, 20)
        Me.FilePathTextBox.TabIndex = 0
        '
        'LoadButton
        '
        Me.LoadButton.Enabled = False
        Me.LoadButton.Location = New System.Drawing.Point(12, 299)
        Me.LoadButton.Name = "LoadButton"
        Me.LoadButton.Size = New System.Drawing.Size(384, 38)
        Me.LoadButton.TabIndex = 1
        Me.LoadButton.Text = "Load"
        Me.LoadButton.UseVisualStyleBackColor = True
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "MT8855A.afu"
        Me.OpenFileDialog.Filter = "Galnevio Firmware Update files(*.afu)|*.afu|Arm files (*.hex)|*.hex|BC05 files (*." & _
            "dfu)|*.dfu"
        '
        'MT8855AGroupBox
        '
        Me.MT8855AGroupBox.Controls.Add(Me.MT8855AFlowLayoutPanel)
        Me.MT8855AGroupBox.Controls.Add(Me.FindUnitsButton)
        Me.MT8855AGroupBox.Location = New System.Drawing.Point(12, 68)
        Me.MT8855AGroupBox.Name = "MT8855AGroupBox"
        Me.MT8855AGroupBox.Size = New System.Drawing.Size(384, 225)
        Me.MT8855AGroupBox.TabIndex = 2
        Me.MT8855AGroupBox.TabStop = False
        Me.MT8855AGroupBox.Text = "Select MT8855As to load"
        '
        'MT8855AFlowLayoutPanel
        '
        Me.MT8855AFlowLayoutPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MT8855AFlowLayoutPanel.AutoScroll = True
        Me.MT8855AFlowLayoutPanel.BackColor = System.Drawing.Color.Transparent
        Me.MT8855AFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.MT8855AFlowLayoutPanel.Location = New System.Drawing.Point(6, 29)
        Me.MT8855AFlowLayoutPanel.Name = "MT8855AFlowLayoutPanel"
        Me.MT8855AFlowLayoutPanel.Size = New System.Drawing.Size(372, 190)
        Me.MT8855AFlowLayoutPanel.TabIndex = 2
        Me.MT8855AFlowLayoutPanel.WrapContents = False
        '
        'FindUnitsButton
        '
        Me.FindUnitsButton.Enabled = False
        Me.FindUnitsButton.Location = New System.Drawing.Point(229, 0)
        Me.FindUnitsButton.Name = "FindUnitsButton"
        Me.FindUnitsButton.Size = New System.Drawing.Size(149, 23)
        Me.FindUnitsButton.TabIndex = 1
        Me.FindUnitsButton.Text = "Find Units"
        Me.FindUnitsButton.UseVisualStyleBackColor = True
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(405, 347)
        Me.Controls.Add(Me.LoadButton)
        Me.Controls.Add(Me.MT8855AGroupBox)
        Me.Controls.Add(Me.BrowseGroupBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MT8855A Firmware Loader"
        Me.BrowseGroupBox.ResumeLayout(False)
        Me.BrowseGroupBox.PerformLayout()
        Me.MT8855AGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BrowseGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents FilePathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LoadButton As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MT8855AGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents FindUnitsButton As System.Windows.Forms.Button
    Friend WithEvents MT8855AFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel

End Class
