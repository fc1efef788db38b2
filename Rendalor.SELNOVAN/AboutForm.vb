''' <summary>
''' Fills an about dialog with the application's version text, the attached test set's details plus
''' one line per enabled option, the part number, and italic styling for each case-matched
''' "Bluetooth" in the trademark text. All of this work happens in the constructor after
''' InitializeComponent, because the controls must exist first. OK just closes the form.
''' </summary>
Public Class AboutForm


    Private Const mBlueAudioPartNumber As String = "MX885501A"
    ''' <summary>
    ''' Initializes global values of form
    ''' </summary>
    ''' <param name="blueAudioVersionInfo">Version Information for BlueAudio Application</param>
    ''' <param name="activeMt8855VersionInfo">Version Information TestSet currently attached (if any)</param>
    ''' <remarks>Full version will be set so user can get details on request</remarks>
    Public Sub New(ByVal blueAudioVersionInfo As String, ByVal activeMt8855VersionInfo As TestSetVersionInfo, ByVal enabledOptions As System.Collections.Generic.List(Of UInt16))

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        BlueAudioVersionInfoTextBox.Text = blueAudioVersionInfo

        If activeMt8855VersionInfo.Attached Then
            ' There are seven slots: indices 0 to 4 hold fixed details, and 5 to 6 hold the
            ' options section, which may grow the array.
            Dim mt8855Info(6) As String
            mt8855Info(0) = String.Format("Serial Number:{0}{1}", vbTab, activeMt8855VersionInfo.SerialNumber)
            mt8855Info(1) = String.Format("System:{0}{1}", vbTab & vbTab, activeMt8855VersionInfo.SystemVersion)
            mt8855Info(2) = String.Format("ARM:{0}{1}", vbTab & vbTab, activeMt8855VersionInfo.ArmVersion)
            mt8855Info(3) = String.Format("Bluetooth Radio:{0}{1}", vbTab, activeMt8855VersionInfo.BluetoothRadioVersion)
            mt8855Info(4) = String.Format("Bluetooth Address:{0}{1}", vbTab, activeMt8855VersionInfo.BluetoothAddress)

            If enabledOptions.Count > 0 Then
                Dim optionDescription As String
                Dim enabledOptionList As String
                Dim firstTime As Boolean = True
                ' Option lines start at index 5. Only the first line carries the "Options:" label,
                ' so later lines begin with just the tabs.
                Dim currentLine As Integer = 5
                For Each Value As UInt16 In enabledOptions
                    If firstTime Then
                        enabledOptionList = "Options:"
                        firstTime = False
                    Else
                        enabledOptionList = String.Empty
                    End If
                    optionDescription = TestSetOptions.GetDescription(Value)
                    ' The array grows one slot at a time past index 6. For example, three options
                    ' land at 5, 6 and 7, and the array ends with eight entries.
                    If currentLine > mt8855Info.GetUpperBound(0) Then
                        ReDim Preserve mt8855Info(currentLine)
                    End If
                    mt8855Info(currentLine) = String.Format("{0}{1}{2} ({3})", enabledOptionList, vbTab & vbTab, Value, optionDescription)
                    currentLine = currentLine + 1
                Next
            Else
                mt8855Info(5) = String.Format("Options:{0}None installed", vbTab & vbTab, activeMt8855VersionInfo.SystemVersion)
                ' Index 6 is set here, leaving no unset entry in the array given to Lines.
                mt8855Info(6) = String.Empty
            End If
            ActiveMt8855VersionInfoTextBox.Lines = mt8855Info
        Else
            ActiveMt8855VersionInfoTextBox.Text = "No MT8855A Connected"
        End If
        PartNumberLabel.Text = String.Format("BlueAudio Part Number: {0}", mBlueAudioPartNumber)

        ' Bluetooth SIG requires use of Bluetooth in italics
        Const italicTarget As String = "Bluetooth"
        Dim startIndex As Integer = TrademarkRichTextBox.TextLength
        Dim start As Integer = 0
        Dim lastBluetooth As Integer = TrademarkRichTextBox.Text.LastIndexOf(italicTarget)
        Dim italicStyle As New Font(TrademarkRichTextBox.Font, FontStyle.Italic)
        ' Each pass selects the next case-matched occurrence from start to the end of the text and
        ' italicizes it. Start then moves one past that occurrence's first character. The loop
        ' stops once start passes the last occurrence.
        Do While start < lastBluetooth
            TrademarkRichTextBox.Find(italicTarget, start, startIndex, RichTextBoxFinds.MatchCase)
            TrademarkRichTextBox.SelectionFont = italicStyle
            start = TrademarkRichTextBox.Text.IndexOf(italicTarget, start) + 1
        Loop

    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
