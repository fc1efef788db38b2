Option Strict On
Option Explicit On
Option Infer Off

#Region " Imports "

Imports System.IO
Imports Rendalor.SELNOVAN.MT8855x.TestSet
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio

#End Region

Public Class CalibrationForm

#Region " Private Constants "

    Private Const mMicrophoneCalibrationFormTitle As String = "Microphone Calibration"
    Private Const mSpeakerCalibrationFormTitle As String = "Speaker Calibration"
    Private Const mSpeakerCalibrationFileFilter As String = "Speaker Calibration Files (*.scm)|*.scm"
    Private Const mMicrophoneCalibrationFileFilter As String = "Microphone Calibration Files (*.mcm)|*.mcm"
    Private Const mNewCalibrationFileName As String = "NewCalibrationFile"
    ''' <summary>
    ''' Used in both directions: 1.5 kHz is saved as 1500, and 500 Hz is plotted at 0.5 on the kHz
    ''' axis.
    ''' </summary>
    Private Const mkHztoHzScaleFactor As Integer = 1000
    ''' <summary>
    ''' Also used as the Hz item of FrequencyUnitsColumn in the Designer. Renaming it changes both
    ''' the dropdown and every unit test in this class.
    ''' </summary>
    Private Const mDataGridViewHzUnitText As String = "Hz"
    Private Const mDataGridViewkHzUnitText As String = "kHz"
    Private Const mDataGridViewFrequencyColumnIndex As Integer = 0
    Private Const mDataGridViewFrequencyUnitsColumnIndex As Integer = 1
    Private Const mDataGridViewResponseColumnIndex As Integer = 2
    ''' <summary>
    ''' Must match the label text set in the Designer, since both represent "no path".
    ''' </summary>
    Private Const mNoCalibrationFileSelectedText As String = "No File Selected"

#End Region

#Region " Class Variables "

    Private mCalibrationDataCopyRow As DataGridViewRow
    Private mCalibrationFilePath As String
    Private mCalibrationMode As MT8855.CalibrationMode
    Private mGraph As Graphs.SeriesGraph
    Private mGraphSeries As Graphs.Series
    ''' <summary>
    ''' These labels sit inside the fixed X axis range of 0.02 to 20 kHz, which is 20 Hz to 20 kHz.
    ''' </summary>
    Private mLogScaleLabelCollection() As Double = New Double() {0.02, 0.05, 0.1, 0.2, 0.5, 1, 2, 5, 10, 20}
    Private mCalDataModified As Boolean = False

#End Region

#Region " Class Properties "

    Public ReadOnly Property CalibrationFilePath() As String
        Get
            Return Me.mCalibrationFilePath
        End Get
    End Property

#End Region

#Region " Class Constructors "

    ''' <summary>
    ''' The path may be empty or Nothing. Nothing is loaded here; loading waits for Load so the host
    ''' can attach event handlers first.
    ''' </summary>
    Public Sub New(ByVal calibrationMode As MT8855.CalibrationMode, ByVal calibrationFilePath As String)

        MyBase.New()

        Me.InitializeComponent()

        Me.mCalibrationMode = calibrationMode
        Me.mCalibrationFilePath = calibrationFilePath

        ' Any mode other than Microphone gets the speaker title. The file dialogs set a filter
        ' only for the two named modes.
        If Me.mCalibrationMode = MT8855.CalibrationMode.Microphone Then
            Me.Text = CalibrationForm.mMicrophoneCalibrationFormTitle
        Else
            Me.Text = CalibrationForm.mSpeakerCalibrationFormTitle
        End If

        Me.CalibrationDataGridView.AllowUserToResizeRows = False
        Me.CalibrationDataGridView.BackgroundColor = Color.FromKnownColor(KnownColor.Control)
        Me.CalibrationDataGridView.BorderStyle = BorderStyle.Fixed3D
        Me.CalibrationDataGridView.ContextMenuStrip = Nothing
        Me.CalibrationDataGridView.ScrollBars = ScrollBars.Vertical
        Me.CalibrationDataGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        Me.SetCalFilePathLabel.Text = Me.mCalibrationFilePath

        ' In VB, a Nothing string equals "", so this test covers both an empty and a missing path.
        If Me.SetCalFilePathLabel.Text = "" Then
            Me.SetCalFilePathLabel.Text = CalibrationForm.mNoCalibrationFileSelectedText
        End If

        'Create graph
        mGraph = New Graphs.SeriesGraph

        ' Remove any default markers or series.
        mGraph.DataSeries.Clear()
        mGraph.Markers.Clear()

        With mGraph
            .AllowZoom = False
            .BackColor = Color.Ivory
            .ContextMenu = New ContextMenu

            ' Show multiple lines for markers (amplitude, frequency)
            .UseMultiLineMarkerValues = True

            ' Hide the key on the graph
            .DisplayKey = False
            .Dock = DockStyle.Fill
            .FontGraticle = New Font("Arial", 8)
            .FontMarkerReadout = New Font("Arial", 8)
            .LimitXScaleToZero = False
            .Location = New Point(0, 0)
            .ShowPoints = False
            .TabIndex = 0
            .MarkDarkAxis = False
        End With

        ' Create a Response marker and add it to the collection of Markers.
        Dim markerR As Graphs.Marker = New Graphs.Marker
        markerR.MoveMode = Graphs.Marker.MoveModeType._xy
        markerR.Colour = Color.Black
        markerR.Name = "A"
        mGraph.Markers.Add(markerR)

        ' Set up the X axis (Frequency).  Note that the scale is fixed, as Frequency ranges must
        ' be selected in the module, not here.
        mGraph.X_Axis = New Graphs.Axis("Frequency ", 0.02, 20, 1, Graphs.Axis.ScaleType.Logarithmic)
        ' Set the x-axis units to kHz
        mGraph.X_Axis.Units = CalibrationForm.mDataGridViewkHzUnitText
        mGraph.X_Axis.AxisFont = New Font("Arial", 8)
        mGraph.X_Axis.AutoLabel = False
        mGraph.X_Axis.LabelCollection = Me.mLogScaleLabelCollection

        ' Set up the Response Y-axis.
        mGraph.Y_Axis = New Graphs.Axis("Response ", 20, -20, -5, Graphs.Axis.ScaleType.Linear)
        mGraph.Y_Axis.Units = "dB"
        mGraph.Y_Axis.AxisFont = New Font("Arial", 8)

        ' Create a series and add it to the collection of series.  There is only
        ' one series displayed on the graph. 
        ' By default the series for this graph is displayed in Red.
        mGraphSeries = New Graphs.Series(Color.Red, 20, "Response")
        mGraphSeries.DisplayDetails = True
        mGraph.DataSeries.Add(mGraphSeries)

        ' Because the graph marker Y-axis is Response, it cannot be updated until after the
        ' mGraph object has been created.  This is because marker can't move along the Y-axis,
        ' until a specific frequency is established.
        markerR.Position = 1

        ' Add the graph to its panel.
        Me.GraphControlPanel.Controls.Add(mGraph)

        Me.mCalDataModified = False

    End Sub

#End Region

#Region " Events "

    Public Event CalibrationDataRequested(ByVal sender As Object, ByVal e As CalibrationEventArgs)
    Public Event CalibrationDataUpdated(ByVal sender As Object, ByVal e As CalibrationEventArgs)
    Public Event AutomatedCalibrationStartRequested(ByVal sender As Object, ByVal e As CalibrationEventArgs)
    Public Event AutomatedCalibrationStopRequested(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region " Control Event Handlers "

    Private Sub BrowseCalibrationFileButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseCalibrationFileButton.Click

        ' AndAlso means the prompt only appears when the grid holds unsaved edits.
        If Me.mCalDataModified AndAlso MessageBox.Show("The existing calibration data has been modified and will be lost if overwritten from a file.  Do you wish to continue?", _
                                                       "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' Declare and instantiate an Open File Dialog.
        Dim openFileDialogue As OpenFileDialog = New OpenFileDialog

        ' Set the File filter on the Open File Dialog based on the Calibration Mode.
        Select Case Me.mCalibrationMode

            Case MT8855.CalibrationMode.Microphone
                openFileDialogue.Filter = mMicrophoneCalibrationFileFilter
            Case MT8855.CalibrationMode.Speaker
                openFileDialogue.Filter = mSpeakerCalibrationFileFilter

        End Select

        ' Define the file filter index.
        openFileDialogue.FilterIndex = 1

        ' If the user has clicked OK, enact the following code.
        If openFileDialogue.ShowDialog = DialogResult.OK Then

            ' Set the calibration file path label text.
            Me.SetCalFilePathLabel.Text = openFileDialogue.FileName
            ' Set up the calibration file path to be sent back to the audio test module.
            Me.mCalibrationFilePath = openFileDialogue.FileName
            ' Initialize the Calibration Data Grid.  
            If Me.UpdateCalibrationDataFromFile(Me.mCalibrationFilePath) = False Then
                ' Clearing the path also makes Save Changes refuse, so the failed file cannot be
                ' overwritten from this grid.
                Me.SetCalFilePathLabel.Text = mNoCalibrationFileSelectedText
                Me.mCalibrationFilePath = ""

            Else
                mCalDataModified = False
            End If

        End If

        openFileDialogue = Nothing

    End Sub

    Private Sub CalibrationDataCopyRowButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrationDataCopyRowButton.Click

        If Me.CalibrationDataGridView.SelectedRows.Count > 0 Then
            ' This stores the row object itself, not a snapshot of it. Paste reads that row's
            ' cells at paste time, so edits made after Copy are included.
            Me.mCalibrationDataCopyRow = Me.CalibrationDataGridView.Rows(Me.CalibrationDataGridView.SelectedRows(0).Index)
        Else
            MessageBox.Show("No row is selected.", "Copy Row", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If

    End Sub            'CalibrationDataCopyRowButton_Click

    Private Sub CalibrationDataDeleteRowButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrationDataDeleteRowButton.Click

        If Me.CalibrationDataGridView.SelectedRows.Count > 0 Then
            ' Only the first entry of SelectedRows is removed, even if several rows are selected.
            Me.CalibrationDataGridView.Rows.RemoveAt(Me.CalibrationDataGridView.SelectedRows(0).Index)
            mCalDataModified = True
        Else
            MessageBox.Show("No row is selected.", "Delete Row", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If

    End Sub        'CalibrationDataDeleteRowButton_Click

    Private Sub CalibrationDataAddRowButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrationDataAddRowButton.Click

        If Me.CalibrationDataGridView.SelectedRows.Count > 0 Then
            If Me.CalibrationDataGridView.SelectedRows(0).Index = Me.CalibrationDataGridView.Rows.Count - 1 Then
                Me.CalibrationDataGridView.Rows.Add()
            Else
                ' Insert at the selected index puts the new blank row above the selection. Only a
                ' selected last row gets its new row appended below it.
                Me.CalibrationDataGridView.Rows.Insert(Me.CalibrationDataGridView.SelectedRows(0).Index, 1)
            End If
        Else
            Me.CalibrationDataGridView.Rows.Add()
        End If

        mCalDataModified = True

    End Sub             'CalibrationDataAddRowButton_Click

    Private Sub CalibrationDataPasteRowButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrationDataPasteRowButton.Click

        If Me.CalibrationDataGridView.SelectedRows.Count > 0 Then

            If Not IsNothing(Me.mCalibrationDataCopyRow) Then

                Dim insertRow As String() = New String() {CType(mCalibrationDataCopyRow.Cells.Item(0).Value, String), _
                                                          CType(mCalibrationDataCopyRow.Cells.Item(1).Value, String), _
                                                          CType(mCalibrationDataCopyRow.Cells.Item(2).Value, String)}

                ' This overwrites the selected row rather than inserting a new one. If nothing has
                ' been copied, Paste does nothing and shows no message.
                Me.CalibrationDataGridView.Rows(Me.CalibrationDataGridView.SelectedRows(0).Index).SetValues(insertRow)
                Me.mCalDataModified = True
            End If
        Else
            MessageBox.Show("No row is selected.", "Paste Row", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If

    End Sub        'CalibrationDataPasteRowButton_Click

    Private Sub CalibrationDataGridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles CalibrationDataGridView.CellValueChanged
        mCalDataModified = True
    End Sub

    Private Sub CalibrationDataGridView_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles CalibrationDataGridView.SortCompare
        Try
            Dim numericValue1 As Single = CType(e.CellValue1, Single)
            Dim numericValue2 As Single = CType(e.CellValue2, Single)

            ' The unit text must match the combo column items exactly. The Designer fills that
            ' column from these same constants.
            If CalibrationDataGridView.Rows(e.RowIndex1).Cells(1).Value.ToString = Me.mDataGridViewkHzUnitText Then
                numericValue1 *= CalibrationForm.mkHztoHzScaleFactor
            End If

            If CalibrationDataGridView.Rows(e.RowIndex2).Cells(1).Value.ToString = Me.mDataGridViewkHzUnitText Then
                numericValue2 *= CalibrationForm.mkHztoHzScaleFactor
            End If

            ' Compare the numerical values and assign the sort result to the resulting SortCompareEventArgs.
            e.SortResult = CType(numericValue1 - numericValue2, Integer)

        Catch ex As Exception
            If Not IsNothing(e.CellValue1) And Not IsNothing(e.CellValue2) Then

                ' The value in one of the cells may not be numeric; so use a string sort.
                e.SortResult = String.Compare(e.CellValue1.ToString, e.CellValue2.ToString)

            End If

        End Try

        ' Prevent any more sorting on the original cell values.
        e.Handled = True

    End Sub 'CalibrationDataGridView_SortCompare


    Private Sub CalibrationDataSortRowsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrationDataSortRowsButton.Click
        Me.CalibrationDataGridView.Sort(Me.CalibrationDataGridView.Columns(mDataGridViewFrequencyColumnIndex), ComponentModel.ListSortDirection.Ascending)
    End Sub 'CalibrationDataSortRowsButton_Click

    Private Sub CalibrationForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This raises CalibrationDataRequested, so the host must subscribe before the form is
        ' shown. The return value is ignored here, so a missing file just leaves the grid empty.
        Me.UpdateCalibrationDataFromFile(Me.mCalibrationFilePath)
    End Sub        'CalibrationForm_Load

    Private Sub NewCalibrationFileButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewCalibrationFileButton.Click

        Dim newCalibrationFileSaveFileDialog As SaveFileDialog = New SaveFileDialog
        newCalibrationFileSaveFileDialog.FileName = CalibrationForm.mNewCalibrationFileName

        ' Define the filter for save file.
        Select Case mCalibrationMode
            Case MT8855.CalibrationMode.Microphone
                newCalibrationFileSaveFileDialog.Filter = CalibrationForm.mMicrophoneCalibrationFileFilter
            Case MT8855.CalibrationMode.Speaker
                newCalibrationFileSaveFileDialog.Filter = CalibrationForm.mSpeakerCalibrationFileFilter
        End Select

        ' Define the filter index.
        newCalibrationFileSaveFileDialog.FilterIndex = 1

        ' Activate the Save File Dialog and wait for the user to complete their file selection (or cancel)
        If newCalibrationFileSaveFileDialog.ShowDialog = DialogResult.OK Then
            ' The grid is not cleared. Whatever rows are showing become the contents of the new
            ' file on the next save.
            Me.SetCalFilePathLabel.Text = newCalibrationFileSaveFileDialog.FileName
            ' Set up the calibration file path to be sent back to the audio test module.
            Me.mCalibrationFilePath = newCalibrationFileSaveFileDialog.FileName
        End If

        newCalibrationFileSaveFileDialog = Nothing

    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub         'OKButton_Click

    Protected Sub OnAutomatedCalibrationStartRequested(ByVal e As CalibrationEventArgs)
        RaiseEvent AutomatedCalibrationStartRequested(Me, e)
    End Sub

    Protected Sub OnAutomatedCalibrationStopRequested(ByVal e As EventArgs)
        RaiseEvent AutomatedCalibrationStopRequested(Me, e)
    End Sub

    Protected Sub OnCalibrationDataRequested(ByVal e As CalibrationEventArgs)
        RaiseEvent CalibrationDataRequested(Me, e)
    End Sub

    Protected Sub OnCalibrationDataUpdated(ByVal e As CalibrationEventArgs)
        RaiseEvent CalibrationDataUpdated(Me, e)
    End Sub

    Private Sub SaveChangesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveChangesButton.Click

        If Me.mCalibrationFilePath <> "" Then

            Dim calibrationEventArguments As New CalibrationEventArgs
            calibrationEventArguments.CalibrationFilePath = Me.CalibrationFilePath
            calibrationEventArguments.CalibrationFilePathInvalid = False

            ' Define variables for populating the calibration data.
            Dim calData() As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.CalibrationData = Nothing
            Dim i As Integer = 0


            ' Parse through the calibrationDataGridRows collection and enter the information into a CalibrationData map.    
            For Each gridRows As DataGridViewRow In Me.CalibrationDataGridView.Rows

                If Not IsNothing(gridRows.Cells(mDataGridViewFrequencyColumnIndex)) And Not IsNothing(gridRows.Cells(mDataGridViewFrequencyUnitsColumnIndex)) And Not IsNothing(gridRows.Cells(mDataGridViewResponseColumnIndex)) Then

                    ReDim Preserve calibrationEventArguments.CalibrationData(i)

                    ' Frequencies always go to the host in Hz. A kHz row of "1.5" is sent as
                    ' "1500"; Hz rows are passed on as typed.
                    If CType(gridRows.Cells(mDataGridViewFrequencyUnitsColumnIndex).Value, String) = mDataGridViewkHzUnitText Then

                        Dim frequencyValue As Single
                        frequencyValue = CType(gridRows.Cells(mDataGridViewFrequencyColumnIndex).Value, Single)

                        frequencyValue *= CalibrationForm.mkHztoHzScaleFactor
                        calibrationEventArguments.CalibrationData(i).frequency = CType(frequencyValue, String)
                        frequencyValue = 0

                    Else
                        calibrationEventArguments.CalibrationData(i).frequency = CType(gridRows.Cells(mDataGridViewFrequencyColumnIndex).Value, String)
                    End If

                    calibrationEventArguments.CalibrationData(i).response = CType(gridRows.Cells(mDataGridViewResponseColumnIndex).Value, String)

                    i += 1

                End If

            Next

            ' Update the calibration data.  The updated calibration data will be sent back to the audio test module.
            Me.OnCalibrationDataUpdated(calibrationEventArguments)
            ' The flag is cleared as soon as the event returns. The form gets no report of whether
            ' the host wrote the file.
            Me.mCalDataModified = False
        Else
            MessageBox.Show("No file path has been specified.", "Save Changes", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If

    End Sub         'SaveChangesButton_Click

    Private Sub UndoChangesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoChangesButton.Click

        ' Undo does nothing unless the file exists. A path made with New has no file until it has
        ' been saved.
        If File.Exists(Me.CalibrationFilePath) Then
            If MessageBox.Show("Any changes made will be lost. Are you sure you wish to continue?", "Undo Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                If Me.UpdateCalibrationDataFromFile(Me.mCalibrationFilePath) Then
                    Me.mCalDataModified = False
                End If
            End If
        End If

    End Sub         'UndoChangesButton_Click

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Returns False when the file is missing or a value fails to convert. An exception partway
    ''' through keeps the rows already added. If the host sets CalibrationFilePathInvalid, the
    ''' current rows are kept and the graph is replotted from them.
    ''' </summary>
    Private Function UpdateCalibrationDataFromFile(ByVal calibrationFilePath As String) As Boolean

        ' Update the calibration graph with the calibration file data.
        If File.Exists(calibrationFilePath) Then
            ' Instantiate an instance of Calibration Event Arguments for us to poll out the data.
            Dim calEventArgs As New CalibrationEventArgs
            Dim frequencyValue As Single = 0

            ' Define the Calibration Mode that will be stored in the calibration event arguments.
            If Me.mCalibrationMode = MT8855.CalibrationMode.Microphone Then
                calEventArgs.CalibrationMode = MT8855.CalibrationMode.Microphone
            ElseIf Me.mCalibrationMode = MT8855.CalibrationMode.Speaker Then
                calEventArgs.CalibrationMode = MT8855.CalibrationMode.Speaker
            End If

            ' Polulate with a default and invalid calibration file path.  
            ' Once the update graph handlers are activated on the module, we know whether
            ' the calibration file is valid and whether the calibration data has been 
            calEventArgs.CalibrationFilePath = calibrationFilePath
            calEventArgs.CalibrationFilePathInvalid = False

            ' Pass the Event Arguments to the calibration data graph update.
            Me.OnCalibrationDataRequested(calEventArgs)

            Try


                ' If the calibration data stored within the file is valid, enter the code below to add
                ' all the points into the dat grid view.  

                If Not calEventArgs.CalibrationFilePathInvalid Then

                    ' Clear the DataGridView rows and reinitialize it according to the calibration data.
                    Me.CalibrationDataGridView.Rows.Clear()

                    ' Initialize the calibration data grid.

                    Dim dataIndex As Integer


                    ' Add all the points in the calibration data to the datagrid collection.
                    For dataIndex = 0 To UBound(calEventArgs.CalibrationData)

                        ' Only used for rows of 1000 Hz and above. For example, 2500 Hz becomes
                        ' "2.5" kHz, while 250 Hz stays "250" Hz.
                        frequencyValue = CType(calEventArgs.CalibrationData(dataIndex).frequency, Single) / CalibrationForm.mkHztoHzScaleFactor

                        If CType(calEventArgs.CalibrationData(dataIndex).frequency, Single) < CalibrationForm.mkHztoHzScaleFactor Then
                            Me.CalibrationDataGridView.Rows.Add(calEventArgs.CalibrationData(dataIndex).frequency.Trim, CalibrationForm.mDataGridViewHzUnitText, calEventArgs.CalibrationData(dataIndex).response.Trim)
                        Else
                            Me.CalibrationDataGridView.Rows.Add(CType(frequencyValue, String).Trim, CalibrationForm.mDataGridViewkHzUnitText, calEventArgs.CalibrationData(dataIndex).response.Trim)
                        End If

                    Next
                End If

                Me.UpdateGraphFromDataGrid()

                ' Dereference the calibration event arguments.
                calEventArgs = Nothing

                Return True
            Catch ex As Exception
                MessageBox.Show("Failed to interpret calibration data.  Ensure all calibration points have valid values", "Update Calibration Data", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

                ' Dereference the calibration event arguments.
                calEventArgs = Nothing

                Return False
            End Try

        Else
            ' If the file does not exist, then nothing is entered into the calibration data grid.
            Return False

        End If
    End Function

    Private Sub UpdateGraphButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateGraphButton.Click
        ' Sorting first makes the series points run in ascending frequency, because the plot
        ' follows row order.
        Me.CalibrationDataGridView.Sort(Me.CalibrationDataGridView.Columns(mDataGridViewFrequencyColumnIndex), ComponentModel.ListSortDirection.Ascending)
        Me.UpdateGraphFromDataGrid()
    End Sub


    Private Sub UpdateGraphFromDataGrid()
        Dim pointsCount As Integer = 0

        ' Truncates the series to one point before refilling. With an empty grid, that first point
        ' from the previous plot stays on the series.
        ReDim Preserve mGraphSeries.Points(0)

        Try

            For Each gridRow As DataGridViewRow In CalibrationDataGridView.Rows
                ' The array is grown by one per row, so it ends up exactly one point per row.
                ReDim Preserve mGraphSeries.Points(pointsCount)

                ' X is plotted in kHz to match the axis: kHz values go in as typed, and Hz values
                ' are divided by 1000.
                If CType(gridRow.Cells.Item(mDataGridViewFrequencyUnitsColumnIndex).Value, String) = mDataGridViewkHzUnitText Then
                    mGraphSeries.Points(pointsCount).X = CType(gridRow.Cells.Item(mDataGridViewFrequencyColumnIndex).Value, Single)
                Else
                    mGraphSeries.Points(pointsCount).X = CType(gridRow.Cells.Item(mDataGridViewFrequencyColumnIndex).Value, Single) / CalibrationForm.mkHztoHzScaleFactor
                End If

                mGraphSeries.Points(pointsCount).Y = CType(gridRow.Cells.Item(mDataGridViewResponseColumnIndex).Value, Single)
                pointsCount += 1
            Next

            mGraph.Refresh()

        Catch ex As Exception
            MessageBox.Show("Failed to plot calibration data.  Ensure all calibration points have valid values", "Update Graph", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

        End Try


    End Sub

    Private Sub CalibrationForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' This runs for every close path, including the OK button and the title bar. Answering No
        ' cancels the close, so edits are only kept by Save Changes.
        If mCalDataModified Then
            Dim confirmationResult As DialogResult = MessageBox.Show("The calibration data has been modified. Do you wish to leave the editor without saving?", "Confirmation", _
                                                               MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If confirmationResult <> Windows.Forms.DialogResult.Yes Then
                e.Cancel = True
            End If
        End If
    End Sub

#End Region

End Class
