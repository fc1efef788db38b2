Imports Rendalor.SELNOVAN.MT8855x.TestSet
''' <summary>
''' Connects the user interface's database events to the inherited database access layer. Handlers
''' are attached once, in the constructor, and stay attached for the life of this object.
''' </summary>
Public Class DatabaseControl
    Inherits DatabaseAccessLayer


#Region "Fields"

    ' Reference to the user interface object
    Private mUserInterface As UserInterface

    ' Reference to BlueAudio Status object
    Private mBlueAudioStatus As BlueAudioStatus

#End Region

#Region "Constructor"

    Public Sub New(ByVal userInterfaceObj As UserInterface, ByVal blueAudioStatusObj As BlueAudioStatus, ByVal fileName As String)
        MyBase.New(fileName)
        ' Initialize fields
        mUserInterface = userInterfaceObj
        mBlueAudioStatus = blueAudioStatusObj

        ' Add handlers for events coming from user interface
        AddHandlers()
    End Sub

#End Region

#Region "Setup of Event Handling"

    ''' <summary>
    ''' Each UserInterface event now holds a reference to this object, so this object lives at least
    ''' as long as the UserInterface.
    ''' </summary>
    Private Sub AddHandlers()
        'UI Events
        AddHandler mUserInterface.DatabaseFileLoadRequested, AddressOf DatabaseFileLoadRequestedEventHandlingMethod
        AddHandler mUserInterface.DatabaseFileNameRequested, AddressOf DatabaseFileNameRequestedEventHandlingMethod
        AddHandler mUserInterface.DatabaseQueryUpdated, AddressOf DatabaseQueryUpdatedEventHandlingMethod
        AddHandler mUserInterface.DatabaseStatusRequsted, AddressOf DatabaseStatusRequstedEventHandlerMethod
    End Sub

#End Region

#Region " UserInterface Handlers "

    ''' <summary>
    ''' The answer goes back through the event args, so the raiser reads e.DatabaseOpen after
    ''' raising the event.
    ''' </summary>
    Private Sub DatabaseStatusRequstedEventHandlerMethod(ByVal sender As Object, ByVal e As DatabaseStatusEventArgs)
        e.DatabaseOpen = DatabaseOpenStatus()
    End Sub


    ''' <summary>
    ''' Runs a DB Query with the given filter settings
    ''' Call UserInterface.UpdateDatabaseQueryResults() with list of UserInterfaceBase.DatabaseReportHeader objects
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DatabaseQueryUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As DatabaseQueryUpdatedEventArgs)
        ' One list collects invalid settings from both conversions below, so either failure
        ' reports only what that step added.
        Dim lInvalidSettingsList As New List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)

        Dim lQuerySettings As DatabaseAccessLayer.DatabaseQueryFilter = Nothing
        Dim lReports As List(Of DatabaseAccessLayer.ReportHeader) = Nothing
        Dim lQueryResults As System.ComponentModel.BindingList(Of UserInterfaceBase.DatabaseReportHeader) = Nothing

        'Convert UI Configuration into database layer filter object to run the query
        If Convert.UiToDatabaseLayerConfiguration(e.DatabaseConfiguration, lQuerySettings, lInvalidSettingsList) = Convert.ConversionStatus.Failed Then
            mBlueAudioStatus.ReportInvalidSettings(lInvalidSettingsList)
            e.ValidationFailed = True
            Exit Sub
        End If

        'Run the DB query
        Dim lQueryStatus As Boolean = Me.RunQuery(lQuerySettings)
        ' A failed query sets only ValidationFailed. Nothing goes to the status object, and
        ' UpdateDatabaseQueryResults is not called.
        If lQueryStatus = False Then
            'exit
            e.ValidationFailed = True
            Exit Sub
        End If

        'Get list of results back from DB
        Me.GetReportList(lReports)

        'Convert database layer report headers to UI report header objects
        If Convert.DatabaseLayerToUiDatabaseGridList(lReports, lQueryResults, lInvalidSettingsList) = Convert.ConversionStatus.Failed Then
            mBlueAudioStatus.ReportInvalidSettings(lInvalidSettingsList)
            e.ValidationFailed = True
            Exit Sub
        End If

        'Send DB query results to UI
        mUserInterface.UpdateDatabaseQueryResults(lQueryResults)

    End Sub

    ''' <summary>
    ''' An exception from setting Filename is turned into FileRequestFailed instead of reaching the
    ''' user interface.
    ''' </summary>
    Private Sub DatabaseFileLoadRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)

        'User selected Browse for Database File
        Try
            Me.Filename = e.FilePath 'open passed DB filepath
        Catch ex As Exception
            e.FileRequestFailed = True
        End Try


    End Sub
    ''' <summary>
    ''' The caller must check FileRequestFailed before it uses e.FilePath.
    ''' </summary>
    Private Sub DatabaseFileNameRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
        'User Selected Export CSV from DB
        Try
            e.FilePath = Me.Filename
        Catch ex As Exception
            e.FileRequestFailed = True
        End Try
    End Sub

#End Region

End Class
