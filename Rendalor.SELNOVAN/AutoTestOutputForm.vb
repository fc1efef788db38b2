Option Strict On
Option Explicit On

Imports System.ComponentModel

''' <summary>
''' Progress window for an auto test. A user close only hides it, so the same instance keeps its
''' text and can be shown again.
''' </summary>
Public Class AutoTestOutputForm

    Private mPaddleTimer As Timer
    Private mPaddleIndex As Integer
    Private mPaddleStates() As String = New String() {"|", "/", "-", "\"}

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' A Windows Forms timer raises Tick on the UI thread, so the tick handler can change
        ' OutputTextBox directly. At 50 ms a full turn of the four paddle states takes 200 ms.
        mPaddleTimer = New System.Windows.Forms.Timer
        mPaddleTimer.Interval = 50
        mPaddleIndex = 0

        ' Handler to be executed when the timer event occurs.
        AddHandler mPaddleTimer.Tick, AddressOf PaddleTimerTickEventHandlingMethod
    End Sub

    Private Sub AutoTestOutputForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Prevent auto test being closed by the user.
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Visible = False
            e.Cancel = True
        End If
    End Sub

    ' Structure to hold the text and bold state.
    Private Structure FormattedText
        Public text As String
        Public bold As Boolean
        Public colour As Color
    End Structure

    ' Parse text and format @ text as bold.
    Private Function FormatText(ByVal text As String) As List(Of FormattedText)
        ' FormattedText is a structure to hold the text and whether it is meant to be bold
        ' or not. RichTextBoxInfo is a list of these structures, in order, and this function
        ' returns this list.
        Dim RichTextBoxInfo As New List(Of FormattedText)


        Dim lastRecord As Integer
        lastRecord = 0

        While lastRecord = 0
            ' Get index of @.
            Dim i As Integer = text.IndexOf("@"c)

            If i = -1 Then
                ' If @ is not in the text, write a normal unformatted section.
                lastRecord = 1 'There are no more @
                Dim aLastRecord As New FormattedText                   'Declare structure
                aLastRecord.text = text                                'Put the rest of the text into Info.text
                aLastRecord.bold = False                               'Indicate no arguments in this case will ever request BOLD
                aLastRecord.colour = Color.Black
                RichTextBoxInfo.Add(aLastRecord)                       'Add structure to list
            Else
                ' If @ is in the text, write the unformated text leading up to it.
                Dim aPart As New FormattedText                         'Declare structure
                ' When the text starts with @, this adds an empty plain section.
                aPart.text = text.Substring(0, i)                      'Put the first part of the text into Info.text
                aPart.bold = False                                     'Indicate normal font to follow
                aPart.colour = Color.Black
                RichTextBoxInfo.Add(aPart)                             'Add structure to list

                ' Remove the first part.
                text = text.Remove(0, i)

                ' Get the enclosed string   
                Dim openBracket As Integer
                Dim closeBracket As Integer
                Dim modifiers As String

                openBracket = text.IndexOf("["c)
                closeBracket = text.IndexOf("]"c)
                Dim BracketString As String = text.Substring(openBracket + 1, closeBracket - (openBracket + 1))
                modifiers = text.Substring(1, openBracket - 1)       'Take the characters between the "@" and "[".
                ' Modifiers reset for every tag, so formatting never carries over to the next tag.
                ' If several colour letters are given, the last one wins.
                aPart.bold = False                                   'Set off bold
                aPart.colour = Color.Black
                Dim s As Char
                For Each s In modifiers                              'Interpret each character as a modifier.
                    Select Case s
                        Case "E"c
                            aPart.bold = True                        'Set on bold
                        Case "B"c
                            aPart.colour = Color.Blue                'Set on blue text
                        Case "R"c
                            aPart.colour = Color.Red                 'Set on red text
                        Case "G"c
                            aPart.colour = Color.Green               'Set on green text
                    End Select
                Next

                aPart.text = BracketString
                RichTextBoxInfo.Add(aPart)                           'Add structure to list

                ' Remove bolded part.
                text = text.Remove(0, closeBracket + 1)

                ' Stops when a tag ends the text, so no empty trailing section is added.
                If text.Length = 0 Then
                    lastRecord = 1
                End If
            End If
        End While
        Return RichTextBoxInfo
    End Function

    ' Event handler called when the paddle timeout occurs.
    ' The paddle is a single character displayed at the end of the current line.
    Private Sub PaddleTimerTickEventHandlingMethod(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The index cycles 0 to 3. The first tick after StartPaddle shows "/".
        Me.mPaddleIndex += 1
        If (mPaddleIndex = mPaddleStates.Length) Then
            mPaddleIndex = 0
        End If

        ' Remove the current paddle character from the end of the current line.
        OutputTextBox.Select(OutputTextBox.TextLength - 1, 1)
        ' Write a new paddle state.
        OutputTextBox.SelectedText = mPaddleStates(Me.mPaddleIndex)
    End Sub

    ' Start the paddle.
    Public Sub StartPaddle()
        Me.mPaddleIndex = 0
        Me.mPaddleTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Call only while the text ends in a paddle character. Whatever the last character is gets
    ''' removed.
    ''' </summary>
    Public Sub StopPaddle()
        Me.mPaddleTimer.Enabled = False
        ' Remove the current paddle character from the end of the current line.
        OutputTextBox.Text = OutputTextBox.Text.Remove(OutputTextBox.Text.Length - 1, 1)
    End Sub

    ' Method to output formatted text.
    Public Sub UpdateProgressScroll(ByVal text As String)
        'Parse this text and format it according to @ text.
        Dim RichTextInfo = FormatText(text)
        ' Convert current @ formatting to rich text.
        Dim formatting As FontStyle
        For Each RichTextSection As FormattedText In RichTextInfo
            If RichTextSection.bold = True Then
                formatting = FontStyle.Bold
            Else
                formatting = FontStyle.Regular
            End If
            ' Replace the text with the formatted text.
            OutputTextBox.SelectionFont = New System.Drawing.Font(OutputTextBox.SelectionFont.Name, OutputTextBox.SelectionFont.Size, formatting)
            OutputTextBox.SelectionColor = RichTextSection.colour
            OutputTextBox.AppendText(RichTextSection.text)
        Next

        ' Keeps the newest line in view. Refresh repaints straight away, so the text shows before
        ' control returns to the message loop.
        OutputTextBox.ScrollToCaret()
        OutputTextBox.Refresh()
    End Sub

    ' Empty the current contents of the output window.
    Public Sub ClearProgressScroll()
        OutputTextBox.Clear()
    End Sub

End Class
