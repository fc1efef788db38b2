<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DutBluetoothInfoListDisplayForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DutBluetoothInfoListDisplayForm))
        Me.ActionButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.DutBluetoothInfoListBox = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'ActionButton
        '
        Me.ActionButton.ForeColor = System.Drawing.Color.Black
        Me.ActionButton.Location = New System.Drawing.Point(109, 194)
        Me.ActionButton.Name = "ActionButton"
        Me.ActionButton.Size = New System.Drawing.Size(97, 22)
        Me.ActionButton.TabIndex = 5
        Me.ActionButton.Text = "Connect"
        Me.ActionButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.ForeColor = System.Drawing.Color.Black
        Me.CloseButton.Location = New System.Drawing.Point(212, 194)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(77, 22)
        Me.CloseButton.TabIndex = 4
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'DutBluetoothInfoListBox
        '
        Me.DutBluetoothInfoListBox.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DutBluetoothInfoListBox.FormattingEnabled = True
        Me.DutBluetoothInfoListBox.ItemHeight = 15
        Me.DutBluetoothInfoListBox.Location = New System.Drawing.Point(11, 11)
        Me.DutBluetoothInfoListBox.Name = "DutBluetoothInfoListBox"
        Me.DutBluetoothInfoListBox.Size = New System.Drawing.Size(278, 154)
        Me.DutBluetoothInfoListBox.TabIndex = 6
        '
        'DutBluetoothInfoListDisplayForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(300, 230)
        Me.ControlBox = False
        Me.Controls.Add(Me.DutBluetoothInfoListBox)
        Me.Controls.Add(Me.ActionButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DutBluetoothInfoListDisplayForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Title"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ActionButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents DutBluetoothInfoListBox As System.Windows.Forms.ListBox
End Class
