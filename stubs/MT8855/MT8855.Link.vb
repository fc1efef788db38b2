' Stand-in for the MT8855A instrument class library (simulated test set): Bluetooth link, options, debug log, firmware loading.
' Every unit has the simulated devices under test of Duts in range (README). Link jobs (inquiry, connection, listening for
' a DUT) run on a background thread; their events go to the synchronization context of the thread that opened the unit
' (the program's UI thread), or are raised on the job's thread when it had none. Firmware progress is raised on the
' thread that called BootLoad.
Imports System.Threading
Imports System.Runtime.CompilerServices
Imports Rendalor.SELNOVAN.FirmwareUpdate

Namespace Rendalor.SELNOVAN.MT8855x.TestSet
  Partial Public Class MT8855

    Public Const InquiryMaxDiscoveredDevices As Integer = 10

    Public Event BluetoothInquiryUpdate(ByVal sender As MT8855, ByVal e As BluetoothInquiryUpdateEventArgs)
    Public Event BluetoothConnectionUpdate(ByVal sender As MT8855, ByVal e As BluetoothConnectionUpdateEventArgs)
    Public Event DutBluetoothInfoUpdate(ByVal sender As MT8855, ByVal e As DutBluetoothInfoUpdateEventArgs)
    Public Event DutInitiatedConnectionRequest(ByVal sender As MT8855, ByVal e As DutInitiatedConnectionRequestEventArgs)
    Public Event TestSetCommunicationFailure(ByVal sender As MT8855, ByVal e As EventArgs)
    Public Event TestSetStatusReport(ByVal sender As MT8855, ByVal e As TestSetStatusReportEventArgs)
    Public Event ProgFlashProgress(ByVal sender As MT8855, ByVal e As FlashUpdateEventArgs)

#Region "Bluetooth link"
    ''' <summary>A simulated device under test: who it is, the profiles it takes and after how many ms it answers an inquiry.</summary>
    Private Class SimulatedDut
      Public Info As DutBluetoothInfo
      Public ReadOnly AnswerMs As Integer
      Public ReadOnly Profiles As BluetoothProfileType()
      Public Sub New(ByVal address As String, ByVal name As String, ByVal answerMs As Integer, ByVal ParamArray profiles As BluetoothProfileType())
        Info.address = New BluetoothAddress(Convert.ToUInt32(address.Substring(6), 16), Convert.ToByte(address.Substring(4, 2), 16), Convert.ToUInt16(address.Substring(0, 4), 16))
        Info.friendlyName = name
        Info.IsValid = True
        Me.AnswerMs = answerMs : Me.Profiles = profiles
      End Sub
    End Class

    Private Shared ReadOnly Duts As SimulatedDut() = {
      New SimulatedDut("5AD07E000101", "SIM Headset HS-100", 700, BluetoothProfileType.HSP, BluetoothProfileType.HFP, BluetoothProfileType.SCO),
      New SimulatedDut("5AD07E000102", "SIM Car Kit CK-200", 1500, BluetoothProfileType.HFP, BluetoothProfileType.ProfileHFPWideBand, BluetoothProfileType.SCO),
      New SimulatedDut("5AD07E000103", "SIM Stereo Headphones A2-300", 2300, BluetoothProfileType.A2DP, BluetoothProfileType.HSP, BluetoothProfileType.HFP, BluetoothProfileType.SCO),
      New SimulatedDut("5AD07E000104", "SIM Speaker SP-400", 3100, BluetoothProfileType.A2DP)}
    Private Const DutPasscode As String = "0000"
    Private Const HistoryLength As Integer = 10
    Private Shared ReadOnly RestStates As BluetoothConnectionState() = {BluetoothConnectionState.Disconnected, BluetoothConnectionState.Listening}
    Private Shared ReadOnly LinkStates As BluetoothConnectionState() = {BluetoothConnectionState.Connecting, BluetoothConnectionState.PairInitiate, BluetoothConnectionState.Paired, BluetoothConnectionState.Ringing, BluetoothConnectionState.Connected}

    Private ReadOnly mLinkLock As New Object()
    Private ReadOnly mLinkContext As SynchronizationContext = SynchronizationContext.Current
    Private mLinkState As BluetoothConnectionState = BluetoothConnectionState.Disconnected
    ''' <summary>Number of the link job now running; a new number abandons the old job.</summary>
    Private mLinkJob As Integer
    Private mInquiryResults As New List(Of DutBluetoothInfo)
    Private mDut As DutBluetoothInfo
    ''' <summary>The DUT waiting for AcceptConnectionFromDut.</summary>
    Private mDutRequest As SimulatedDut

    Private Sub PostLinkEvent(ByVal raise As Action)
      If mLinkContext Is Nothing Then raise() Else mLinkContext.Post(Sub(o) raise(), Nothing)
    End Sub

    ''' <summary>Logs the command; False when no hardware is behind the unit. A unit closed under the caller also reports a communication failure.</summary>
    Private Function LinkReady(ByVal command As String) As Boolean
      LogCommand(command)
      If mConnected Then Return True
      If mSerial <> "N/A" Then PostLinkEvent(Sub() RaiseEvent TestSetCommunicationFailure(Me, EventArgs.Empty))
      Return False
    End Function

    ''' <summary>When the link is in one of the states from (Nothing: any), abandons the running job, puts the link in state and runs job on a background thread.</summary>
    Private Function StartLinkJob(ByVal from As BluetoothConnectionState(), ByVal state As BluetoothConnectionState, ByVal job As Action(Of Integer)) As Boolean
      Dim run As Integer
      SyncLock mLinkLock
        If from IsNot Nothing AndAlso Array.IndexOf(from, mLinkState) < 0 Then Return False
        mLinkJob += 1 : run = mLinkJob
        mLinkState = state
        mDutRequest = Nothing
        Monitor.PulseAll(mLinkLock)
      End SyncLock
      Dim t As New Thread(Sub() job(run))
      t.IsBackground = True
      t.Start()
      Return True
    End Function

    ''' <summary>Waits ms inside job run; False when the job has been abandoned meanwhile.</summary>
    Private Function LinkWait(ByVal run As Integer, ByVal ms As Integer) As Boolean
      Dim until As Date = Date.UtcNow.AddMilliseconds(ms)
      SyncLock mLinkLock
        Do While mLinkJob = run
          Dim left As Double = (until - Date.UtcNow).TotalMilliseconds
          If left <= 0 Then Return True
          Monitor.Wait(mLinkLock, CInt(Math.Ceiling(left)))
        Loop
      End SyncLock
      Return False
    End Function

    ''' <summary>Puts the link of job run in state and reports it; False when the job has been abandoned.</summary>
    Private Function LinkTo(ByVal run As Integer, ByVal state As BluetoothConnectionState, Optional ByVal report As Boolean = True) As Boolean
      SyncLock mLinkLock
        If run <> mLinkJob Then Return False
        mLinkState = state
      End SyncLock
      If report Then PostLinkEvent(Sub() RaiseEvent BluetoothConnectionUpdate(Me, New BluetoothConnectionUpdateEventArgs(state)))
      Return True
    End Function

    Private Sub InquiryTo(ByVal status As BluetoothInquiryStatus)
      PostLinkEvent(Sub() RaiseEvent BluetoothInquiryUpdate(Me, New BluetoothInquiryUpdateEventArgs(status)))
    End Sub

    ''' <summary>Audio/video devices take A2DP, telephony devices HSP or HFP.</summary>
    Private Shared Function PassesFilter(ByVal d As SimulatedDut, ByVal filter As BluetoothInquiryFilter) As Boolean
      Select Case filter
        Case BluetoothInquiryFilter.AudioVideo : Return Array.IndexOf(d.Profiles, BluetoothProfileType.A2DP) >= 0
        Case BluetoothInquiryFilter.Telephony : Return Array.IndexOf(d.Profiles, BluetoothProfileType.HSP) >= 0 OrElse Array.IndexOf(d.Profiles, BluetoothProfileType.HFP) >= 0
      End Select
      Return True
    End Function

    ''' <summary>Back to rest. When the configuration allows it, the unit listens and a simulated DUT (the last one connected, else the
    ''' first that takes the profile) asks to connect 3 s later; the request lapses after the connection timeout.</summary>
    Private Sub Rest(ByVal run As Integer)
      Dim s As InstrumentSettings = Current
      Dim listen As Boolean = s.bluetoothConfig.allowDutInitiatedConnection AndAlso s.bluetoothConfig.bluetoothConnectionEnabled
      If Not LinkTo(run, If(listen, BluetoothConnectionState.Listening, BluetoothConnectionState.Disconnected), False) OrElse Not listen Then Return
      Dim d As SimulatedDut = Array.Find(Duts, Function(x) Array.IndexOf(x.Profiles, s.CurrentBluetoothProfileConfig.profileType) >= 0)
      If s.bluetoothConnectionHistory.Count > 0 Then d = If(Array.Find(Duts, Function(x) x.Info.address.ToString() = s.bluetoothConnectionHistory(0).address.ToString()), d)
      If d Is Nothing OrElse Not LinkWait(run, 3000) Then Return
      SyncLock mLinkLock
        If run <> mLinkJob Then Return
        mDutRequest = d
      End SyncLock
      PostLinkEvent(Sub() RaiseEvent DutInitiatedConnectionRequest(Me, New DutInitiatedConnectionRequestEventArgs(d.Info.address)))
      If LinkWait(run, s.bluetoothConfig.connectionTimeout * 1000) Then
        SyncLock mLinkLock
          If mDutRequest Is d Then mDutRequest = Nothing
        End SyncLock
      End If
    End Sub

    ''' <summary>Abandons inquiry, connection or listening and returns the state the link was in; report tells a link that was up
    ''' (or being made) Disconnected and an inquiry Cancelled.</summary>
    Private Function DropLink(ByVal report As Boolean) As BluetoothConnectionState
      Dim was As BluetoothConnectionState
      SyncLock mLinkLock
        was = mLinkState
        mLinkJob += 1
        mLinkState = BluetoothConnectionState.Disconnected
        mDutRequest = Nothing
        Monitor.PulseAll(mLinkLock)
      End SyncLock
      If report AndAlso Array.IndexOf(LinkStates, was) >= 0 Then PostLinkEvent(Sub() RaiseEvent BluetoothConnectionUpdate(Me, New BluetoothConnectionUpdateEventArgs(BluetoothConnectionState.Disconnected)))
      If report AndAlso was = BluetoothConnectionState.Inquiring Then InquiryTo(BluetoothInquiryStatus.Cancelled)
      Return was
    End Function

    Private Sub OnPreset()
      StopMeasurements()
      DropLink(True)
    End Sub

    ''' <summary>A caller still waiting for an inquiry or connection to end hears that the unit has gone.</summary>
    Private Sub OnClose()
      Dim was As BluetoothConnectionState = DropLink(False)
      If Array.IndexOf(RestStates, was) < 0 AndAlso was <> BluetoothConnectionState.Connected Then PostLinkEvent(Sub() RaiseEvent TestSetCommunicationFailure(Me, EventArgs.Empty))
    End Sub

    ''' <summary>A new configuration: Bluetooth off drops the link; at rest the unit starts or stops listening for a DUT.</summary>
    Private Sub OnSettingsApplied()
      If Not mConnected Then Return
      Dim c As BluetoothConfiguration = Current.bluetoothConfig
      If Not c.bluetoothConnectionEnabled Then
        If mLinkState <> BluetoothConnectionState.Disconnected Then DropLink(True)
      ElseIf (c.allowDutInitiatedConnection) <> (mLinkState = BluetoothConnectionState.Listening) Then
        StartLinkJob(RestStates, If(c.allowDutInitiatedConnection, BluetoothConnectionState.Listening, BluetoothConnectionState.Disconnected), AddressOf Rest)
      End If
    End Sub

    Public Function PerformInquiry() As StatusCode
      If Not LinkReady("PerformInquiry") Then Return StatusCode.NoTestSet
      Dim c As BluetoothConfiguration = Current.bluetoothConfig
      If Not c.bluetoothConnectionEnabled OrElse Not StartLinkJob(RestStates, BluetoothConnectionState.Inquiring, Sub(run) Inquire(run, c)) Then Return StatusCode.ActionFailed
      Return StatusCode.Success
    End Function

    ''' <summary>The devices that pass the filter answer in turn, until the wait time is over or the most responses are in.</summary>
    Private Sub Inquire(ByVal run As Integer, ByVal c As BluetoothConfiguration)
      SyncLock mLinkLock
        mInquiryResults = New List(Of DutBluetoothInfo)
      End SyncLock
      InquiryTo(BluetoothInquiryStatus.Starting)
      InquiryTo(BluetoothInquiryStatus.InProgress)
      Dim waitMs As Integer = c.maxInquiryTimeout * 1000, elapsed As Integer, found As Integer
      For Each d As SimulatedDut In Duts
        If d.AnswerMs > waitMs OrElse found >= Math.Min(c.maxInquiryResponses, InquiryMaxDiscoveredDevices) Then Exit For
        If Not PassesFilter(d, c.inquiryFilter) Then Continue For
        If Not LinkWait(run, d.AnswerMs - elapsed) Then Return
        elapsed = d.AnswerMs
        SyncLock mLinkLock
          If run <> mLinkJob Then Return
          mInquiryResults.Add(d.Info)
        End SyncLock
        found += 1
        Dim info As DutBluetoothInfo = d.Info
        PostLinkEvent(Sub() RaiseEvent DutBluetoothInfoUpdate(Me, New DutBluetoothInfoUpdateEventArgs(info)))
        InquiryTo(BluetoothInquiryStatus.DeviceFound)
      Next
      If found < Math.Min(c.maxInquiryResponses, InquiryMaxDiscoveredDevices) AndAlso Not LinkWait(run, waitMs - elapsed) Then Return
      If Not LinkTo(run, BluetoothConnectionState.Disconnected, False) Then Return
      InquiryTo(If(found > 0, BluetoothInquiryStatus.Complete, BluetoothInquiryStatus.InquirySuccessWithNoResults))
      Rest(run)
    End Sub

    Public Function CancelInquiry() As StatusCode
      If Not LinkReady("CancelInquiry") Then Return StatusCode.NoTestSet
      If Not StartLinkJob(New BluetoothConnectionState() {BluetoothConnectionState.Inquiring}, BluetoothConnectionState.Disconnected,
                          Sub(run)
                            InquiryTo(BluetoothInquiryStatus.Cancelled)
                            Rest(run)
                          End Sub) Then Return StatusCode.ActionFailed
      Return StatusCode.Success
    End Function

    Public ReadOnly Property InquiryResults() As List(Of DutBluetoothInfo)
      Get
        SyncLock mLinkLock
          Return New List(Of DutBluetoothInfo)(mInquiryResults)
        End SyncLock
      End Get
    End Property

    ''' <summary>Starts connecting to the DUT at address (empty: the configured DUT address) with the configured profile; the
    ''' outcome comes as BluetoothConnectionUpdate.</summary>
    Public Function ConnectToDut(ByVal address As BluetoothAddress, ByVal friendlyName As String) As StatusCode
      If Not LinkReady("ConnectToDut") Then Return StatusCode.NoTestSet
      If Not Current.bluetoothConfig.bluetoothConnectionEnabled Then Return StatusCode.ActionFailed
      If address.Equals(New BluetoothAddress()) Then address = Current.bluetoothConfig.dutAddress
      Dim info As DutBluetoothInfo
      info.address = address : info.friendlyName = friendlyName : info.IsValid = True
      Dim d As SimulatedDut = Array.Find(Duts, Function(x) x.Info.address.ToString() = address.ToString())
      If Not StartLinkJob(RestStates, BluetoothConnectionState.Connecting, Sub(run) Connect(run, info, d)) Then Return StatusCode.ActionFailed
      Return StatusCode.Success
    End Function

    ''' <summary>Pages the DUT (d Nothing: nobody answers), pairs when enabled, rings on a voice profile when asked, and connects.</summary>
    Private Sub Connect(ByVal run As Integer, ByVal info As DutBluetoothInfo, ByVal d As SimulatedDut)
      SyncLock mLinkLock
        mDut = info
      End SyncLock
      If Not LinkTo(run, BluetoothConnectionState.Connecting) Then Return
      Dim s As InstrumentSettings = Current
      Dim failure As BluetoothConnectionState = BluetoothConnectionState.None
      If d Is Nothing Then
        If Not LinkWait(run, s.bluetoothConfig.pagingTimeout * 1000) Then Return
        failure = BluetoothConnectionState.PageTimeout
      ElseIf Array.IndexOf(d.Profiles, s.CurrentBluetoothProfileConfig.profileType) < 0 Then
        If Not LinkWait(run, 1000) Then Return
        failure = BluetoothConnectionState.ProfileNotSupported
      Else
        info = d.Info
        SyncLock mLinkLock
          If run = mLinkJob Then mDut = info
        End SyncLock
        PostLinkEvent(Sub() RaiseEvent DutBluetoothInfoUpdate(Me, New DutBluetoothInfoUpdateEventArgs(info)))
        If s.bluetoothConfig.pairingEnabled Then
          If Not LinkWait(run, 300) OrElse Not LinkTo(run, BluetoothConnectionState.PairInitiate) OrElse Not LinkWait(run, 700) Then Return
          If s.bluetoothConfig.passcode <> DutPasscode Then failure = BluetoothConnectionState.PairFailure Else LinkTo(run, BluetoothConnectionState.Paired)
        End If
        If failure = BluetoothConnectionState.None Then
          If s.CurrentBluetoothProfileConfig.ringRequired AndAlso s.CurrentBluetoothProfileConfig.profileType <> BluetoothProfileType.A2DP Then
            If Not LinkTo(run, BluetoothConnectionState.Ringing) OrElse Not LinkWait(run, 2000) Then Return
          End If
          If Not LinkWait(run, 800) Then Return
          SyncLock mLock
            Dim h As List(Of DutBluetoothInfo) = mSettings.bluetoothConnectionHistory
            h.RemoveAll(Function(x) x.address.ToString() = info.address.ToString())
            h.Insert(0, info)
            If h.Count > HistoryLength Then h.RemoveAt(HistoryLength)
          End SyncLock
          LinkTo(run, BluetoothConnectionState.Connected)
          Return
        End If
      End If
      If LinkTo(run, failure) Then Rest(run)
    End Sub

    Public Function DisconnectFromDut() As StatusCode
      If Not LinkReady("DisconnectFromDut") Then Return StatusCode.NoTestSet
      If Not StartLinkJob(LinkStates, BluetoothConnectionState.Disconnected,
                          Sub(run)
                            If LinkTo(run, BluetoothConnectionState.Disconnected) Then Rest(run)
                          End Sub) Then Return StatusCode.ActionFailed
      Return StatusCode.Success
    End Function

    ''' <summary>Answers the DutInitiatedConnectionRequest; accepted, the unit connects to that DUT.</summary>
    Public Sub AcceptConnectionFromDut(ByVal accept As Boolean)
      If Not LinkReady("AcceptConnectionFromDut") Then Return
      Dim d As SimulatedDut
      SyncLock mLinkLock
        d = mDutRequest
        mDutRequest = Nothing
      End SyncLock
      If d IsNot Nothing AndAlso accept Then StartLinkJob(New BluetoothConnectionState() {BluetoothConnectionState.Listening}, BluetoothConnectionState.Connecting, Sub(run) Connect(run, d.Info, d))
    End Sub

    Public ReadOnly Property ConnectionState() As BluetoothConnectionState
      Get
        Return mLinkState
      End Get
    End Property

    ''' <summary>The DUTs connected before, the last one first.</summary>
    Public ReadOnly Property ConnectionHistory() As List(Of DutBluetoothInfo)
      Get
        SyncLock mLock
          Return New List(Of DutBluetoothInfo)(mSettings.bluetoothConnectionHistory)
        End SyncLock
      End Get
    End Property

    ''' <summary>The DUT connected, or last connected to or paged.</summary>
    Public ReadOnly Property DutBluetoothInformation() As DutBluetoothInfo
      Get
        SyncLock mLinkLock
          Return mDut
        End SyncLock
      End Get
    End Property

    Public Sub SetBluetoothConnectionEnable(ByVal enable As Boolean)
      LogCommand("SetBluetoothConnectionEnable")
      Dim s As InstrumentSettings = Current
      s.bluetoothConfig.bluetoothConnectionEnabled = enable
      Apply(s, New List(Of InvalidSettingInfo), 0)
    End Sub

    Public Sub SetPassThroughEnable(ByVal enable As Boolean)
      LogCommand("SetPassThroughEnable")
      Dim s As InstrumentSettings = Current
      s.bluetoothConfig.passThroughEnabled = enable
      Apply(s, New List(Of InvalidSettingInfo), 0)
    End Sub

    Public ReadOnly Property PassThroughModeEnabled() As Boolean
      Get
        Return Current.bluetoothConfig.passThroughEnabled
      End Get
    End Property
#End Region

#Region "Options"
    Public Function GetEnabledOptions(ByRef options As List(Of UShort)) As StatusCode
      If Not LinkReady("GetEnabledOptions") Then Return StatusCode.NoTestSet
      options = New List(Of UShort)(mEnabledOptions)
      Return StatusCode.Success
    End Function

    ''' <summary>The licence check stays in force: no enable code is accepted.</summary>
    Public Function EnableOption(ByVal optionNumber As UInt16, ByVal enableCode As UInt32) As StatusCode
      If Not LinkReady("EnableOption") Then Return StatusCode.NoTestSet
      Return StatusCode.FAIL_OPT
    End Function

    Public Function DisableOption(ByVal optionNumber As UInt16) As StatusCode
      If Not LinkReady("DisableOption") Then Return StatusCode.NoTestSet
      If Not mEnabledOptions.Remove(optionNumber) Then Return StatusCode.OptionAlreadyDisabledByUser
      Return StatusCode.Success
    End Function

    Public Function DisableAllOptions() As StatusCode
      If Not LinkReady("DisableAllOptions") Then Return StatusCode.NoTestSet
      mEnabledOptions.Clear()
      Return StatusCode.Success
    End Function
#End Region

#Region "Debug log"
    ' The unit's log buffer holds the last 65535 bytes; with logging on, each command given to the unit adds a line at the
    ' Summary level (filter bit 1).
    Private Const SummaryLevel As UShort = 1
    Private ReadOnly mDebugLog As New List(Of Byte)
    Private mDebugLogOn As Boolean
    Private mDebugLogFilter As UShort = SummaryLevel

    Private Sub LogCommand(ByVal command As String)
      If Not mDebugLogOn OrElse (mDebugLogFilter And SummaryLevel) = 0 Then Return
      SyncLock mDebugLog
        mDebugLog.AddRange(Text.Encoding.ASCII.GetBytes(String.Format("{0:HH:mm:ss.fff} {1} {2}{3}", Date.Now, mSerial, command, vbCrLf)))
        If mDebugLog.Count > UShort.MaxValue Then mDebugLog.RemoveRange(0, mDebugLog.Count - UShort.MaxValue)
      End SyncLock
    End Sub

    Public Property DebugLogState() As Boolean
      Get
        Return mDebugLogOn
      End Get
      Set(ByVal value As Boolean)
        mDebugLogOn = value
      End Set
    End Property

    Public Property DebugLogFilter() As UShort
      Get
        Return mDebugLogFilter
      End Get
      Set(ByVal value As UShort)
        mDebugLogFilter = value
      End Set
    End Property

    Public Sub DebugLogClear()
      SyncLock mDebugLog
        mDebugLog.Clear()
      End SyncLock
    End Sub

    Public Function GetDebugLogSize() As UInt16
      SyncLock mDebugLog
        Return CUShort(mDebugLog.Count)
      End SyncLock
    End Function

    ''' <summary>Copies up to count bytes of the log from offset into the caller's buffer, whose first element is passed (it must
    ''' hold count bytes); returns the number copied.</summary>
    Public Function ReadDebugLogBlock(ByVal offset As UInt16, ByVal count As UInt16, ByRef firstByte As Byte) As UInt16
      SyncLock mDebugLog
        Dim n As Integer = Math.Max(0, Math.Min(CInt(count), mDebugLog.Count - offset))
        For i As Integer = 0 To n - 1
          PutByte(Unsafe.Add(firstByte, i), mDebugLog(offset + i))
        Next
        Return CUShort(n)
      End SyncLock
    End Function

    Private Shared Sub PutByte(ByRef target As Byte, ByVal value As Byte)
      target = value
    End Sub
#End Region

#Region "Firmware"
    Private Const FlashStepMs As Integer = 20

    Public Function BootLoad(ByVal path As String) As StatusCode
      Return Flash("BootLoad", path, True, True)
    End Function

    Public Function BootLoadArm(ByVal path As String) As StatusCode
      Return Flash("BootLoadArm", path, True, False)
    End Function

    Public Function BootLoadBC05(ByVal path As String) As StatusCode
      Return Flash("BootLoadBC05", path, False, True)
    End Function

    ''' <summary>Loads the ARM and/or Bluetooth radio image of an update file (README) into the unit, which then reports the
    ''' package version as its system version.</summary>
    Private Function Flash(ByVal command As String, ByVal path As String, ByVal arm As Boolean, ByVal radio As Boolean) As StatusCode
      If Not LinkReady(command) Then Return StatusCode.NoTestSet
      Dim reader As New Loader()
      Select Case reader.ReadUpdateFile(path)
        Case Loader.StatusCode.FileDoesNotExist : Return StatusCode.ErrorFileDoesNotExist
        Case Loader.StatusCode.FileCorrupt : Return StatusCode.ErrorFileCorrupt
      End Select
      Dim p As Loader.UpdatePackage = reader.Package
      If p.Model <> ModelName Then Return StatusCode.ErrorFileDoesNotApplyToModel
      If (arm AndAlso p.ArmVersion Is Nothing) OrElse (radio AndAlso p.RadioVersion Is Nothing) Then Return StatusCode.ErrorFileCorrupt
      Dim files As Integer = If(arm, 1, 0) + If(radio, 1, 0), file As Integer
      If arm Then
        file += 1
        FlashPart(FlashUpdateType.EraseArm, file, files, 10)
        FlashPart(FlashUpdateType.FlashArm, file, files, 2)
        SetFirmware(1, p.ArmVersion)
        FlashProgress(FlashUpdateType.ArmComplete, file, files, 100)
        FlashProgress(FlashUpdateType.FileComplete, file, files, 100)
      End If
      If radio Then
        file += 1
        FlashPart(FlashUpdateType.InitBC05, file, files, 10)
        FlashPart(FlashUpdateType.FlashBC05, file, files, 2)
        SetFirmware(2, p.RadioVersion)
        FlashProgress(FlashUpdateType.BC05complete, file, files, 100)
        FlashProgress(FlashUpdateType.FileComplete, file, files, 100)
      End If
      SetFirmware(0, p.Version)
      FlashProgress(FlashUpdateType.AllFilesCopied, files, files, 100)
      Return StatusCode.Success
    End Function

    Private Sub FlashPart(ByVal type As FlashUpdateType, ByVal file As Integer, ByVal files As Integer, ByVal stepSize As Integer)
      For progress As Integer = 0 To 100 Step stepSize
        Thread.Sleep(FlashStepMs)
        FlashProgress(type, file, files, progress)
      Next
    End Sub

    Private Sub FlashProgress(ByVal type As FlashUpdateType, ByVal file As Integer, ByVal files As Integer, ByVal progress As Integer)
      RaiseEvent ProgFlashProgress(Me, New FlashUpdateEventArgs(type, file, files, progress, mSerial))
    End Sub

    ''' <summary>Part 0 system, 1 ARM, 2 Bluetooth radio; kept per serial, so every object of the unit sees it.</summary>
    Private Sub SetFirmware(ByVal part As Integer, ByVal version As String)
      SyncLock mFirmware
        mFirmware(mSerial)(part) = version
      End SyncLock
    End Sub
#End Region

  End Class
End Namespace
