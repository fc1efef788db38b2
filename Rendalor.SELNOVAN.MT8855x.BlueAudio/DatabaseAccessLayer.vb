' Stores automatic test plan reports in a db4o object database file and reads them back for
' display. One container handle, mDB, is opened by the constructor or the Filename setter and
' closed by Dispose or a file change, and closes, reopens and writes are serialized on a shared
' lock object. Each save runs on its own new worker thread. Reading takes two steps: RunQuery
' keeps a filtered result set in mRecords, then GetReportList summarizes it and GetReport fetches
' one entry by the index recorded in those summaries. Report objects are configured with zero
' activation depth, so both readers activate each object fully before using its fields.
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports Db4objects.Db4o
Imports Db4objects.Db4o.Events
Imports Db4objects.Db4o.Query
Imports System.Threading
Imports Rendalor.SELNOVAN.MT8855x
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.DatabaseAccessLayer
Public Class DatabaseAccessLayer
    Implements System.IDisposable

    Public Enum DatabaseMeasFilterType
        NA = 0
        Passed = 1
        Failed = 2
    End Enum

    ''' <summary>
    ''' Summary row for one stored report. Idx is the report's position in the current result set
    ''' and is the value GetReport expects, so a row can still be opened after the list is
    ''' re-sorted.
    ''' </summary>
    Public Class ReportHeader
        Implements System.IComparable(Of ReportHeader)
        Public StartDate As DateTime
        Public DUTBlueToothAddress As String
        Public LimitCheckStatus As TestSet.MT8855.MeasurementResultLimitCheckStatus
        Public TestSet As String
        Public Idx As Integer

        Public Function CompareTo(ByVal other As ReportHeader) As Integer Implements System.IComparable(Of ReportHeader).CompareTo
            ' The other header's date is compared to this one's, which reverses the usual order: a
            ' header starting at 10:00 sorts before one starting at 09:00, so List.Sort puts the
            ' newest report first.
            Return other.StartDate.CompareTo(Me.StartDate)
        End Function
    End Class

    ''' <summary>
    ''' Query criteria handed unchanged to DBQueryReports by RunQuery: a date range, whether passed
    ''' and failed reports are wanted, a device address and one flag per measurement type.
    ''' </summary>
    Public Structure DatabaseQueryFilter
        Public FromDate As DateTime
        Public ToDate As DateTime
        Public QueryPassed As Boolean
        Public QueryFailed As Boolean

        Public DUTBlueToothAddress As String
        Public Level As Boolean
        Public THD As Boolean
        Public THDN As Boolean
        Public SINAD As Boolean
        Public StereoPhase As Boolean
        Public StereoSeparation As Boolean
        Public PESQ As Boolean

    End Structure

    ''' <summary>
    ''' Empty type whose single instance, held in the lock field, serves only as the SyncLock
    ''' monitor for container access.
    ''' </summary>
    Public Class DBLock

    End Class

    Private mDatabaseConfiguration As DatabaseQueryFilter
    Private lock As DBLock = New DBLock
    ''' <summary>
    ''' Result set from the latest successful RunQuery; cleared whenever the file is changed.
    ''' </summary>
    Private mRecords As IObjectSet
    Private registry As IEventRegistry
    ''' <summary>
    ''' Open db4o container, or Nothing when opening failed, a file switch failed, or the object was
    ''' disposed.
    ''' </summary>
    Private mDB As IObjectContainer
    Private mFilename As String
    Private mDisposedValue As Boolean = False

    ' Properties
    Property Filename() As String
        Get
            Return mFilename
        End Get
        Set(ByVal Value As String)
            ' The old container is closed under the lock, so a store running on a worker thread
            ' cannot use it mid-close; the new file is then opened after the lock has been
            ' released.
            SyncLock lock
                If mDB IsNot Nothing Then
                    mDB.Close()
                    mDB = Nothing
                End If
            End SyncLock
            Try
                mDB = Db4oFactory.OpenFile(Value)
                mFilename = Value
            Catch e As Exception

                ' On failure both the name and the handle are cleared, so DatabaseOpenStatus
                ' reports False, and the caller receives the open error as the inner exception.
                mFilename = Nothing
                mDB = Nothing
                Throw New Exception("Unable to open the new database file", e)
            Finally
                ' Runs on success and failure alike: cached results belong to the previous
                ' container, and their indexes must not be resolved against the new file.
                mRecords = Nothing
            End Try
        End Set
    End Property

    Public Sub New(ByVal filename As String)

        ' Configuration macros.
        Db4oFactory.Configure().ObjectClass(New AutoTestPlanReport()).CascadeOnUpdate(True)
        ' These calls set db4o's global configuration for the AutoTestPlanReport class before the
        ' file is opened. Updates cascade through the whole object graph, while activation depth
        ' is pinned to zero, so query results come back unloaded until Activate is called.
        Db4oFactory.Configure().ObjectClass(New AutoTestPlanReport()).UpdateDepth(Int32.MaxValue)
        Db4oFactory.Configure().ObjectClass(New AutoTestPlanReport()).CascadeOnActivate(False)
        Db4oFactory.Configure().ObjectClass(New AutoTestPlanReport()).MinimumActivationDepth(0)
        Db4oFactory.Configure().ObjectClass(New AutoTestPlanReport()).MaximumActivationDepth(0)

        ' Store the filename and try to open the file - it's ok if the database doesn't exist, db4o will create it.
        mFilename = filename
        Try
            ' A locked file or an invalid path is caught here and leaves mDB Nothing instead of
            ' failing construction; callers detect this through DatabaseOpenStatus.
            mDB = Db4oFactory.OpenFile(mFilename)
        Catch ex As Ext.DatabaseFileLockedException
        Catch ex2 As ArgumentException
        End Try

    End Sub

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Repeat calls do nothing, and with disposing False no container work is done.
        If mDisposedValue = False Then
            If disposing = True Then
                ' Free the singlular database handle & destroy the instance.
                SyncLock lock
                    If mDB IsNot Nothing Then
                        ' Commit before Close so that stores already made are written before the
                        ' handle is released.
                        mDB.Commit()
                        mDB.Close()
                        mDB = Nothing
                    End If
                End SyncLock
            End If
        End If
        mDisposedValue = True
    End Sub

    ' db4o Methods
    Private Sub StoreObject(ByVal obj As Object)
        ' This early exit skips the cast when no database is open. The check is repeated inside
        ' the lock because Filename or Dispose may clear mDB between the two checks.
        If mDB Is Nothing Then Return
        Dim report As AutoTestPlanReport
        Try
            ' Runs as a thread start routine, so the argument arrives as Object, and anything
            ' other than an AutoTestPlanReport is rejected with a wrapped exception.
            report = CType(obj, AutoTestPlanReport)
        Catch ex As InvalidCastException
            Throw New Exception("Unable to cast object to type AutoTestPlanReport", ex)
        End Try
        Try
            SyncLock lock
                If mDB Is Nothing Then Return
                mDB.Store(report)
            End SyncLock
        Catch ex As Ext.Db4oException
            ' Exceptions from this method are raised on the worker thread started by
            ' storeTestResult, not in that method's caller.
            Throw New Exception("Unable to store the Auto Test Plan Report object in the db4o database", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when no container is open or the query throws, and in that case the previous
    ''' mRecords is kept. On success the matches built by DBQueryReports from the filter replace
    ''' mRecords, which GetReportList and GetReport then read.
    ''' </summary>
    Public Function RunQuery(ByVal DatabaseConfiguration As DatabaseQueryFilter) As Boolean

        Dim ReturnCode As Boolean = True

        'If kernel ref to db4o container is invalid then return
        If mDB Is Nothing Then Return False

        Try
            ' Run the query
            mRecords = mDB.Query(New DBQueryReports(DatabaseConfiguration, mDB))
        Catch e As Exception
            ReturnCode = False
        End Try

        Return (ReturnCode)
    End Function

    Public Sub storeTestResult(ByRef report As AutoTestPlanReport)
        ' Each call starts a separate thread, so the caller is not blocked and concurrent stores
        ' wait on the lock inside StoreObject.
        Dim t As New Thread(New ParameterizedThreadStart(AddressOf StoreObject))
        t.Start(report)
    End Sub

    ''' <summary>
    ''' Rebuilds the list from mRecords, so RunQuery must have succeeded first. Headers are inserted
    ''' at the front and then sorted newest first.
    ''' </summary>
    Public Sub GetReportList(ByRef ReportHeaderList As List(Of ReportHeader))

        Dim i As Integer
        Dim AutoTestPlanReportObject As AutoTestPlanReport
        Dim ReportSummary As ReportHeader

        ReportHeaderList = New List(Of ReportHeader)

        For i = 0 To mRecords.Count - 1
            AutoTestPlanReportObject = CType(mRecords.Item(i), AutoTestPlanReport)
            ' Needed because the class's activation depth is zero: without this call the nested
            ' device and test set objects read below would still be unloaded.
            mDB.Activate(AutoTestPlanReportObject, Int32.MaxValue)
            ReportSummary = New ReportHeader
            ReportSummary.LimitCheckStatus = AutoTestPlanReportObject.limitCheckStatus
            ReportSummary.StartDate = AutoTestPlanReportObject.StartTime
            ReportSummary.DUTBlueToothAddress = AutoTestPlanReportObject.dutInformation.bluetoothAddress
            ReportSummary.TestSet = AutoTestPlanReportObject.testSetInformation.serialNumber
            ReportSummary.Idx = i
            ReportHeaderList.Insert(0, ReportSummary)
        Next

        ReportHeaderList.Sort()

    End Sub

    ''' <summary>
    ''' idx is a position in mRecords, as recorded in ReportHeader.Idx. An out-of-range index or a
    ''' missing result set is caught and returns False; on success report holds the fully activated
    ''' object.
    ''' </summary>
    Public Function GetReport(ByVal idx As Integer, ByRef report As AutoTestPlanReport) As Boolean

        Dim returnCode As Boolean = True 'ok

        'If kernel ref to db4o container is invalid then return
        If mDB Is Nothing Then Return False

        Try
            report = CType(mRecords.Item(idx), AutoTestPlanReport)
            mDB.Activate(report, Int32.MaxValue)
            returnCode = True
        Catch e As Exception
            returnCode = False
        End Try
        Return returnCode

    End Function
    Public Function DatabaseOpenStatus() As Boolean
        ' True while a container handle is held.
        Return mDB Is Nothing = False
    End Function
#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
