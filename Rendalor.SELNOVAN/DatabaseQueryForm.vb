Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

''' <summary>
''' Dialog that edits a shared DatabaseQuery and leaves the database work to the host, which handles
''' DatabaseQueryUpdated and DatabaseDisplayReport and passes results back through
''' UpdateDatabaseQueryResults.
''' </summary>
Public Class DatabaseQueryForm

    ''' <summary>
    ''' Held by reference. ReadDialog writes into this same object, so the caller sees every change
    ''' the dialog makes.
    ''' </summary>
    Private mDatabaseQuery As DatabaseQuery
    Private mDBQueryStopWatch As New Stopwatch

#Region "Properties"

    Public ReadOnly Property DatabaseQuery As DatabaseQuery
        Get
            Return mDatabaseQuery
        End Get
    End Property

#End Region

#Region "Constructors"

    Public Sub New(ByVal dbQuery As DatabaseQuery, ByVal filename As String)
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mDatabaseQuery = dbQuery

        ' Update the form
        WriteDialog()
        Me.Text = String.Format("Report Database: {0}", filename)
        Me.DBInfoToolStripStatusLabel.Text = "Ready."

    End Sub
#End Region

#Region "Events"

    Public Event DatabaseQueryUpdated(ByVal sender As Object, ByVal e As DatabaseQueryUpdatedEventArgs)
    Public Event DatabaseDisplayReport(ByVal sender As Object, ByVal e As DatabaseDisplayReportEventArgs)

#End Region

#Region "Methods"

    Private Sub WriteDialog()

        ' Dates
        Me.FromDateTextBox.Text = mDatabaseQuery.FromDate
        Me.ToDateTextBox.Text = mDatabaseQuery.ToDate

        ' Status
        If mDatabaseQuery.QueryPassed Then
            ' If both flags are set, checking Failed afterwards clears Passed through
            ' FailedCheckBox_CheckedChanged, so only Failed stays checked.
            Me.PassedCheckBox.Checked = True
        End If

        If mDatabaseQuery.QueryFailed Then
            Me.FailedCheckBox.Checked = True
        End If

        If Not mDatabaseQuery.DUTBluetoothAddresses Is Nothing AndAlso mDatabaseQuery.DUTBluetoothAddresses.Count > 0 Then
            ' Push all the addresses into the combo box
            For Each btAddr As String In mDatabaseQuery.DUTBluetoothAddresses
                Me.BluetoothAddressComboBox.Items.Add(btAddr)
            Next
        End If

        ' Set after the items are filled. The saved address need not be one of the list entries.
        Me.BluetoothAddressComboBox.Text = mDatabaseQuery.DUTBluetoothAddress

        ' Measurements
        Me.LevelCheckBox.Checked = mDatabaseQuery.Level()
        Me.THDCheckBox.Checked = mDatabaseQuery.THD()
        Me.THDNCheckBox.Checked = mDatabaseQuery.THDN()
        Me.SINADCheckBox.Checked = mDatabaseQuery.SINAD()
        Me.StereoPhaseCheckBox.Checked = mDatabaseQuery.StereoPhase()
        Me.StereoSeparationCheckBox.Checked = mDatabaseQuery.StereoSeparation()
        Me.PesqCheckBox.Checked = mDatabaseQuery.PESQ()

    End Sub

    Private Function ReadDialog() As DatabaseQuery

        ' Dates
        mDatabaseQuery.FromDate = Me.FromDateTextBox.Text
        mDatabaseQuery.ToDate = Me.ToDateTextBox.Text

        ' Status
        mDatabaseQuery.QueryPassed = Me.PassedCheckBox.Checked
        mDatabaseQuery.QueryFailed = Me.FailedCheckBox.Checked

        ' Bluetooth Address
        mDatabaseQuery.DUTBluetoothAddress = Me.BluetoothAddressComboBox.Text

        ' Measurements
        mDatabaseQuery.Level = Me.LevelCheckBox.Checked
        mDatabaseQuery.THD = Me.THDCheckBox.Checked
        mDatabaseQuery.THDN = Me.THDNCheckBox.Checked
        mDatabaseQuery.SINAD = Me.SINADCheckBox.Checked
        mDatabaseQuery.StereoPhase = Me.StereoPhaseCheckBox.Checked
        mDatabaseQuery.StereoSeparation = Me.StereoSeparationCheckBox.Checked
        mDatabaseQuery.PESQ = Me.PesqCheckBox.Checked

        ' Returns the same instance as mDatabaseQuery, not a copy.
        Return Me.DatabaseQuery
    End Function

    Protected Sub OnDatabaseConfigurationUpdated(ByVal e As DatabaseQueryUpdatedEventArgs)
        RaiseEvent DatabaseQueryUpdated(Me, e)
    End Sub

    Protected Sub OnDatabaseDisplayReport(ByVal e As DatabaseDisplayReportEventArgs)
        RaiseEvent DatabaseDisplayReport(Me, e)
    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    '''  Queries the database for the times specified in the GUI checks.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub QueryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueryButton.Click

        ' Reset and start the StopWatch
        mDBQueryStopWatch.Reset()
        mDBQueryStopWatch.Start()

        ' Disable the refresh button
        Me.QueryButton.Enabled = False

        ' Update the status so the user knows 
        Me.DBInfoToolStripStatusLabel.Text = "Querying Database, please wait..."
        ' Lets the disabled button and the status text repaint before the host runs its handler,
        ' because RaiseEvent blocks until that handler returns.
        Application.DoEvents()

        ' Update the Database Query Class
        Dim DBQuery As DatabaseQuery = Me.ReadDialog
        ' The host handler sets ValidationFailed on these args to report a failed query.
        Dim e2 As DatabaseQueryUpdatedEventArgs = New DatabaseQueryUpdatedEventArgs(DBQuery)

        ' Fire the event to update the query, if it fails stop everything...
        OnDatabaseConfigurationUpdated(e2)

        ' Enable the refresh button
        Me.QueryButton.Enabled = True

        ' Check we have a valid query...
        If e2.ValidationFailed Then
            Me.DBInfoToolStripStatusLabel.Text = "Error: Unable to run query on database"
            MessageBox.Show("Unable to run query on database." & vbCrLf & vbCrLf & "The database file maybe invalid.", "Query Database", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Update the stop watch
        Me.DBInfoToolStripStatusLabel.Text = String.Format("Database query in {0} seconds", Math.Round(mDBQueryStopWatch.ElapsedMilliseconds / 1000, 2))

        ' Save it all off just in case...
        mDatabaseQuery = DBQuery

    End Sub

    Private Sub PushBTAddress(ByVal BTAddr As String)
        ' When the list is Nothing, the address is not recorded at all.
        If Not mDatabaseQuery.DUTBluetoothAddresses Is Nothing AndAlso Not mDatabaseQuery.DUTBluetoothAddresses.Contains(BTAddr) Then
            mDatabaseQuery.DUTBluetoothAddresses.Push(BTAddr)
        End If
    End Sub

    ''' <summary>
    ''' The User double clicked on a row of data, so we can tell the parent form that we want
    ''' to see the report attached to this data...
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DataGridView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView.DoubleClick

        ' Nothing to show if no row is selected
        If DataGridView.CurrentRow Is Nothing Then
            Exit Sub
        End If

        ' Get the data clicked
        Dim idx As Integer = CInt(DataGridView.CurrentRow.Cells(0).Value)
        Dim ev As DatabaseDisplayReportEventArgs = New DatabaseDisplayReportEventArgs(idx)

        ' Fire the event to update the query, if it fails stop everything...
        OnDatabaseDisplayReport(ev)
        ' Set by the host when it cannot find the report for this Idx.
        If ev.ValidationFailed Then
            MessageBox.Show("Could not find that report in the database", "Display Report", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

    Private Sub PassedCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PassedCheckBox.CheckedChanged

        ' Passed and Failed exclude each other, but both may be unchecked. Setting the other box
        ' to False cannot bounce back, since each handler only acts on a check.
        If Me.PassedCheckBox.Checked = True Then
            Me.FailedCheckBox.Checked = False
        End If

    End Sub

    Private Sub FailedCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FailedCheckBox.CheckedChanged
        If Me.FailedCheckBox.Checked Then
            Me.PassedCheckBox.Checked = False
        End If
    End Sub

    Public Sub UpdateDatabaseQueryResults(ByVal DatabaseQueryResults As BindingList(Of DatabaseReportHeader))

        ' Stops the timer that QueryButton_Click started.
        mDBQueryStopWatch.Stop()
        ' Update the GUI
        Me.DataGridView.DataSource = DatabaseQueryResults
        MessageBox.Show("Query has returned " & DatabaseQueryResults.Count & " reports", "Query Database", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    Private Sub DatabaseQueryForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Just want to update the query parameters for future use...
        mDatabaseQuery = ReadDialog()

    End Sub

    ''' <summary>
    ''' Validate the date enterred in the form dd/mm/yyyy
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FromDateTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles FromDateTextBox.Validating

        Dim valid As Boolean = True
        Dim m As Match

        ' Check the syntax of the date...
        valid = valid And Date.TryParse(FromDateTextBox.Text, Globalization.CultureInfo.GetCultureInfo("en-GB"), Globalization.DateTimeStyles.None, Nothing)

        ' Check the format of the date..
        m = Regex.Match(FromDateTextBox.Text, "^(0?[1-9]|[12][0-9]|3[01])[/.](0?[1-9]|1[012])[/.](19|20)\d\d$")
        valid = valid And m.Success

        If Not valid Then
            ' Cancel keeps focus in the box until the date is corrected.
            e.Cancel = True
            MessageBox.Show("Please enter a valid date in the format: dd/mm/yyyy", "From Date", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

    Private Sub ToDateTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ToDateTextBox.Validating

        Dim valid As Boolean = True
        Dim m As Match

        ' Check the syntax of the date...
        valid = valid And Date.TryParse(ToDateTextBox.Text, Globalization.CultureInfo.GetCultureInfo("en-GB"), Globalization.DateTimeStyles.None, Nothing)

        ' Check the format of the date..
        m = Regex.Match(ToDateTextBox.Text, "^(0?[1-9]|[12][0-9]|3[01])[/.](0?[1-9]|1[012])[/.](19|20)\d\d$")
        valid = valid And m.Success

        If Not valid Then
            e.Cancel = True
            MessageBox.Show("Please enter a valid date in the format: dd/mm/yyyy", "To Date", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

    Private Sub BluetoothAddressComboBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles BluetoothAddressComboBox.Validating

        ' Blank text is accepted without checks, so the address can be left empty.
        If BluetoothAddressComboBox.Text = "" Then
            Exit Sub
        End If

        ' We are expecting 12 alphanumeric chars....
        Dim m As Match

        ' Check the format of the address..
        m = Regex.Match(BluetoothAddressComboBox.Text, "^[0-9A-F]{12}$", RegexOptions.IgnoreCase)

        If Not m.Success Then
            e.Cancel = True
            MessageBox.Show("Please enter a valid Bluetooth Address, all 12 characters.", "Bluetooth Address", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' Update the well to Upper case
            BluetoothAddressComboBox.Text = BluetoothAddressComboBox.Text.ToUpper

            ' Push the address onto a stack in DatabaseQuery use to save the data...
            If BluetoothAddressComboBox.Text <> "" Then
                Me.PushBTAddress(BluetoothAddressComboBox.Text)

                ' Check we don't already have this BT Address added...
                If Not BluetoothAddressComboBox.Items.Contains(BluetoothAddressComboBox.Text) Then
                    BluetoothAddressComboBox.Items.Add(BluetoothAddressComboBox.Text)
                End If
            End If

        End If
    End Sub

#End Region

End Class
