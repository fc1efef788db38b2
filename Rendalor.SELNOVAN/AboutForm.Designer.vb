Partial Class AboutForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents SplashScreenPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents VersionNumberLabel As System.Windows.Forms.Label
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents BlueAudioVersionInfoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ActiveMt8855VersionInfoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ActiveMT8855VersionInfoLabel As System.Windows.Forms.Label
    Friend WithEvents PesqLicenseTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TrademarkRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents TrademarkLabel As System.Windows.Forms.Label
    Friend WithEvents PartNumberLabel As System.Windows.Forms.Label

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutForm))
        Me.SplashScreenPictureBox = New System.Windows.Forms.PictureBox
        Me.VersionNumberLabel = New System.Windows.Forms.Label
        Me.PartNumberLabel = New System.Windows.Forms.Label
        Me.OKButton = New System.Windows.Forms.Button
        Me.BlueAudioVersionInfoTextBox = New System.Windows.Forms.TextBox
        Me.ActiveMt8855VersionInfoTextBox = New System.Windows.Forms.TextBox
        Me.ActiveMT8855VersionInfoLabel = New System.Windows.Forms.Label
        Me.PesqLicenseTextBox = New System.Windows.Forms.TextBox
        Me.TrademarkRichTextBox = New System.Windows.Forms.RichTextBox
        Me.TrademarkLabel = New System.Windows.Forms.Label
        CType(Me.SplashScreenPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplashScreenPictureBox
        '
        Me.SplashScreenPictureBox.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SplashScreenPictureBox.Image = CType(resources.GetObject("SplashScreenPictureBox.Image"), System.Drawing.Image)
        Me.SplashScreenPictureBox.Location = New System.Drawing.Point(12, 11)
        Me.SplashScreenPictureBox.Name = "SplashScreenPictureBox"
        Me.SplashScreenPictureBox.Size = New System.Drawing.Size(459, 221)
        Me.SplashScreenPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SplashScreenPictureBox.TabIndex = 0
        Me.SplashScreenPictureBox.TabStop = False
        '
        'VersionNumberLabel
        '
        Me.VersionNumberLabel.BackColor = System.Drawing.Color.Transparent
        Me.VersionNumberLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VersionNumberLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VersionNumberLabel.Location = New System.Drawing.Point(9, 267)
        Me.VersionNumberLabel.Name = "VersionNumberLabel"
        Me.VersionNumberLabel.Size = New System.Drawing.Size(196, 18)
        Me.VersionNumberLabel.TabIndex = 2
        Me.VersionNumberLabel.Text = "BlueAudio Version Info:"
        '
        'PartNumberLabel
        '
        Me.PartNumberLabel.Location = New System.Drawing.Point(9, 241)
        Me.PartNumberLabel.Name = "PartNumberLabel"
        Me.PartNumberLabel.Size = New System.Drawing.Size(400, 26)
        Me.PartNumberLabel.TabIndex = 4
        Me.PartNumberLabel.Text = "Part Number: TBD"
        '
        'OKButton
        '
        Me.OKButton.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.Location = New System.Drawing.Point(394, 561)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(77, 22)
        Me.OKButton.TabIndex = 13
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'BlueAudioVersionInfoTextBox
        '
        Me.BlueAudioVersionInfoTextBox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BlueAudioVersionInfoTextBox.Location = New System.Drawing.Point(12, 288)
        Me.BlueAudioVersionInfoTextBox.Multiline = True
        Me.BlueAudioVersionInfoTextBox.Name = "BlueAudioVersionInfoTextBox"
        Me.BlueAudioVersionInfoTextBox.ReadOnly = True
        Me.BlueAudioVersionInfoTextBox.Size = New System.Drawing.Size(185, 110)
        Me.BlueAudioVersionInfoTextBox.TabIndex = 14
        Me.BlueAudioVersionInfoTextBox.Text = "Main Application:" & Global.Microsoft.VisualBasic.ChrW(9) & "9.99.9.999" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "User Interface:" & Global.Microsoft.VisualBasic.ChrW(9) & "9.99.9." & _
            "999" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Class Library:" & Global.Microsoft.VisualBasic.ChrW(9) & "9.99.9.999" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "USB Driver:" & _
            Global.Microsoft.VisualBasic.ChrW(9) & "9.99.9.999" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "PESQ:" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9) & "9.99.9.999" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.BlueAudioVersionInfoTextBox.WordWrap = False
        '
        'ActiveMt8855VersionInfoTextBox
        '
        Me.ActiveMt8855VersionInfoTextBox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ActiveMt8855VersionInfoTextBox.Location = New System.Drawing.Point(203, 288)
        Me.ActiveMt8855VersionInfoTextBox.Multiline = True
        Me.ActiveMt8855VersionInfoTextBox.Name = "ActiveMt8855VersionInfoTextBox"
        Me.ActiveMt8855VersionInfoTextBox.ReadOnly = True
        Me.ActiveMt8855VersionInfoTextBox.Size = New System.Drawing.Size(268, 110)
        Me.ActiveMt8855VersionInfoTextBox.TabIndex = 15
        Me.ActiveMt8855VersionInfoTextBox.Text = "Serial:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "System:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ARM:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Bluetooth Radio:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Bluetooth Address:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "Options:" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9) & "32 (PESQ Measurements)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9) & "33 (ASTS Files)"
        Me.ActiveMt8855VersionInfoTextBox.WordWrap = False
        '
        'ActiveMT8855VersionInfoLabel
        '
        Me.ActiveMT8855VersionInfoLabel.BackColor = System.Drawing.Color.Transparent
        Me.ActiveMT8855VersionInfoLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ActiveMT8855VersionInfoLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ActiveMT8855VersionInfoLabel.Location = New System.Drawing.Point(200, 267)
        Me.ActiveMT8855VersionInfoLabel.Name = "ActiveMT8855VersionInfoLabel"
        Me.ActiveMT8855VersionInfoLabel.Size = New System.Drawing.Size(196, 18)
        Me.ActiveMT8855VersionInfoLabel.TabIndex = 16
        Me.ActiveMT8855VersionInfoLabel.Text = "Active MT8855A Version Info:"
        '
        'PesqLicenseTextBox
        '
        Me.PesqLicenseTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PesqLicenseTextBox.CausesValidation = False
        Me.PesqLicenseTextBox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PesqLicenseTextBox.Location = New System.Drawing.Point(13, 413)
        Me.PesqLicenseTextBox.Multiline = True
        Me.PesqLicenseTextBox.Name = "PesqLicenseTextBox"
        Me.PesqLicenseTextBox.ReadOnly = True
        Me.PesqLicenseTextBox.ShortcutsEnabled = False
        Me.PesqLicenseTextBox.Size = New System.Drawing.Size(459, 48)
        Me.PesqLicenseTextBox.TabIndex = 17
        Me.PesqLicenseTextBox.TabStop = False
        Me.PesqLicenseTextBox.Text = "Software included in this product is protected by copyright" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and by European, US and other patents and is provided " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "under licen" & _
            "se from Psytechnics Limited."
        Me.PesqLicenseTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TrademarkRichTextBox
        '
        Me.TrademarkRichTextBox.AutoWordSelection = True
        Me.TrademarkRichTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.TrademarkRichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TrademarkRichTextBox.CausesValidation = False
        Me.TrademarkRichTextBox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrademarkRichTextBox.Location = New System.Drawing.Point(12, 489)
        Me.TrademarkRichTextBox.Name = "TrademarkRichTextBox"
        Me.TrademarkRichTextBox.ReadOnly = True
        Me.TrademarkRichTextBox.Size = New System.Drawing.Size(459, 66)
        Me.TrademarkRichTextBox.TabIndex = 18
        Me.TrademarkRichTextBox.TabStop = False
        Me.TrademarkRichTextBox.Text = "The Bluetooth word mark and logos are owned by the Bluetooth SIG, Inc. and " & Global.Microsoft.VisualBasic.ChrW(10) & "any use of such marks by Rendalor is under license." & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(10) & "PESQ is" & _
            " a trademark of Psytechnics Limited."
        '
        'TrademarkLabel
        '
        Me.TrademarkLabel.AutoSize = True
        Me.TrademarkLabel.Location = New System.Drawing.Point(9, 472)
        Me.TrademarkLabel.Name = "TrademarkLabel"
        Me.TrademarkLabel.Size = New System.Drawing.Size(193, 14)
        Me.TrademarkLabel.TabIndex = 19
        Me.TrademarkLabel.Text = "Trademark acknowledgements"
        '
        'AboutForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(483, 588)
        Me.Controls.Add(Me.TrademarkLabel)
        Me.Controls.Add(Me.TrademarkRichTextBox)
        Me.Controls.Add(Me.PesqLicenseTextBox)
        Me.Controls.Add(Me.ActiveMT8855VersionInfoLabel)
        Me.Controls.Add(Me.ActiveMt8855VersionInfoTextBox)
        Me.Controls.Add(Me.BlueAudioVersionInfoTextBox)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.PartNumberLabel)
        Me.Controls.Add(Me.VersionNumberLabel)
        Me.Controls.Add(Me.SplashScreenPictureBox)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About BlueAudio"
        CType(Me.SplashScreenPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
