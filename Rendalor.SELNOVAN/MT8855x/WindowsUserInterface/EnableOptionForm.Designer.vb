Namespace MT8855x.WindowsUserInterface
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EnableOptionForm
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
    Private WithEvents ConfigureOptionGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents EnableCodeTextBox As System.Windows.Forms.TextBox
    Private WithEvents OptionNumberTextBox As System.Windows.Forms.TextBox
    Private WithEvents EnableButton As System.Windows.Forms.Button
    Private WithEvents EnableCodeLabel As System.Windows.Forms.Label
    Private WithEvents OptionNumberLabel As System.Windows.Forms.Label
    Private WithEvents TextBoxErrorProvider As System.Windows.Forms.ErrorProvider

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EnableOptionForm))
        Me.ConfigureOptionGroupBox = New System.Windows.Forms.GroupBox()
        Me.EnableCodeTextBox = New System.Windows.Forms.TextBox()
        Me.OptionNumberTextBox = New System.Windows.Forms.TextBox()
        Me.EnableButton = New System.Windows.Forms.Button()
        Me.EnableCodeLabel = New System.Windows.Forms.Label()
        Me.OptionNumberLabel = New System.Windows.Forms.Label()
        Me.TextBoxErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.EnabledOptionsGroupBox = New System.Windows.Forms.GroupBox()
        Me.EnabledOptionsTextBox = New System.Windows.Forms.TextBox()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.ConfigureOptionGroupBox.SuspendLayout()
        CType(Me.TextBoxErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EnabledOptionsGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'ConfigureOptionGroupBox
        '
        Me.ConfigureOptionGroupBox.Controls.Add(Me.EnableCodeTextBox)
        Me.ConfigureOptionGroupBox.Controls.Add(Me.OptionNumberTextBox)
        Me.ConfigureOptionGroupBox.Controls.Add(Me.EnableButton)
        Me.ConfigureOptionGroupBox.Controls.Add(Me.EnableCodeLabel)
        Me.ConfigureOptionGroupBox.Controls.Add(Me.OptionNumberLabel)
        Me.ConfigureOptionGroupBox.Location = New System.Drawing.Point(13, 76)
        Me.ConfigureOptionGroupBox.Name = "ConfigureOptionGroupBox"
        Me.ConfigureOptionGroupBox.Size = New System.Drawing.Size(184, 110)
        Me.ConfigureOptionGroupBox.TabIndex = 1
        Me.ConfigureOptionGroupBox.TabStop = False
        Me.ConfigureOptionGroupBox.Text = "Configure Option"
        '
        'EnableCodeTextBox
        '
        Me.EnableCodeTextBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.EnableCodeTextBox.Location = New System.Drawing.Point(94, 47)
        Me.EnableCodeTextBox.Name = "EnableCodeTextBox"
        Me.EnableCodeTextBox.Size = New System.Drawing.Size(75, 21)
        Me.EnableCodeTextBox.TabIndex = 1
        '
        'OptionNumberTextBox
        '
        Me.OptionNumberTextBox.Location = New System.Drawing.Point(94, 20)
        Me.OptionNumberTextBox.Name = "OptionNumberTextBox"
        Me.OptionNumberTextBox.Size = New System.Drawing.Size(75, 21)
        Me.OptionNumberTextBox.TabIndex = 0
        '
        'EnableButton
        '
        Me.EnableButton.Location = New System.Drawing.Point(94, 73)
        Me.EnableButton.Name = "EnableButton"
        Me.EnableButton.Size = New System.Drawing.Size(75, 23)
        Me.EnableButton.TabIndex = 2
        Me.EnableButton.Text = "Enable"
        Me.EnableButton.UseVisualStyleBackColor = True
        '
        'EnableCodeLabel
        '
        Me.EnableCodeLabel.AutoSize = True
        Me.EnableCodeLabel.Location = New System.Drawing.Point(6, 50)
        Me.EnableCodeLabel.Name = "EnableCodeLabel"
        Me.EnableCodeLabel.Size = New System.Drawing.Size(69, 13)
        Me.EnableCodeLabel.TabIndex = 4
        Me.EnableCodeLabel.Text = "Enable code:"
        '
        'OptionNumberLabel
        '
        Me.OptionNumberLabel.AutoSize = True
        Me.OptionNumberLabel.Location = New System.Drawing.Point(6, 23)
        Me.OptionNumberLabel.Name = "OptionNumberLabel"
        Me.OptionNumberLabel.Size = New System.Drawing.Size(82, 13)
        Me.OptionNumberLabel.TabIndex = 3
        Me.OptionNumberLabel.Text = "Option number:"
        '
        'TextBoxErrorProvider
        '
        Me.TextBoxErrorProvider.ContainerControl = Me
        '
        'EnabledOptionsGroupBox
        '
        Me.EnabledOptionsGroupBox.Controls.Add(Me.EnabledOptionsTextBox)
        Me.EnabledOptionsGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.EnabledOptionsGroupBox.Name = "EnabledOptionsGroupBox"
        Me.EnabledOptionsGroupBox.Size = New System.Drawing.Size(185, 58)
        Me.EnabledOptionsGroupBox.TabIndex = 0
        Me.EnabledOptionsGroupBox.TabStop = False
        Me.EnabledOptionsGroupBox.Text = "Enabled Options for <serial num>"
        '
        'EnabledOptionsTextBox
        '
        Me.EnabledOptionsTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.EnabledOptionsTextBox.CausesValidation = False
        Me.EnabledOptionsTextBox.Location = New System.Drawing.Point(7, 21)
        Me.EnabledOptionsTextBox.Multiline = True
        Me.EnabledOptionsTextBox.Name = "EnabledOptionsTextBox"
        Me.EnabledOptionsTextBox.ReadOnly = True
        Me.EnabledOptionsTextBox.Size = New System.Drawing.Size(167, 33)
        Me.EnabledOptionsTextBox.TabIndex = 0
        Me.EnabledOptionsTextBox.TabStop = False
        Me.EnabledOptionsTextBox.Text = "32" & Global.Microsoft.VisualBasic.ChrW(9) & "PESQ Measurements" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "33" & Global.Microsoft.VisualBasic.ChrW(9) & "ASTS Files" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(107, 192)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 2
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'EnableOptionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(209, 219)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ConfigureOptionGroupBox)
        Me.Controls.Add(Me.EnabledOptionsGroupBox)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EnableOptionForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Enable Option"
        Me.ConfigureOptionGroupBox.ResumeLayout(False)
        Me.ConfigureOptionGroupBox.PerformLayout()
        CType(Me.TextBoxErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EnabledOptionsGroupBox.ResumeLayout(False)
        Me.EnabledOptionsGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents EnabledOptionsGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents EnabledOptionsTextBox As System.Windows.Forms.TextBox
    Private WithEvents CloseButton As System.Windows.Forms.Button
End Class
End Namespace
