''' <summary>
''' This class is the single shared owner of the connected instruments. It keeps mTestSets in step
''' with the USB scan and always has an active unit, falling back to mDummyTestSet. It forwards unit
''' events filtered by which unit is active.
''' </summary>
Public NotInheritable Class TestSetContainer
    Implements IDisposable

    Private Shared mInstance As TestSetContainer
    Private Shared mInstanceLock As New Object()

#Region "Class Data"
    ''' <summary>
    ''' Once the container is constructed, this is either an element of mTestSets or mDummyTestSet.
    ''' ActiveTestSet throws if it is Nothing.
    ''' </summary>
    Private mActiveTestSet As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855

    Private mTestSets As New List(Of  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855)()
    ''' <summary>
    ''' This is the placeholder active unit used when none is held, and it is never added to
    ''' mTestSets. ClearTestSets copies the last active settings into it.
    ''' </summary>
    Private mDummyTestSet As New  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855()

    Private mFindError As TestSetFindError
    ''' <summary>
    ''' This is the count from the last successful find and the upper bound for
    ''' GetTestSetsOnUSBNames.
    ''' </summary>
    Private numTestSetsFound As UInt32
    ''' <summary>
    ''' ClearTestSets reuses this list and clears it before each copy, so it holds only entries from
    ''' the latest copy into the dummy.
    ''' </summary>
    Private invalidList As New List(Of  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)

    Public Event DisplayWaitMessageRequest(ByVal e As  Rendalor.SELNOVAN.MT8855x.TestSet.DisplayWaitMessageEventArgs)

    Private disposedValue As Boolean = False
#End Region

    Protected Sub New()
        ' The dummy is made active at construction, so ActiveTestSet does not throw on a fresh
        ' container. Field initialisers, including mEventLock, run before this body, so
        ' SetActiveTestSet can already lock.
        Me.CheckActiveTestSet()
    End Sub


#Region "Singleton Code"
    ''' <summary>
    ''' Public Synchronized access point
    ''' </summary>
    ''' <returns> The one and only TestSetContainer object </returns>
    Public Shared Function GetSingleInstance() As TestSetContainer
        ' This is double-checked locking. The outer test skips the lock once the instance exists,
        ' and the inner test stops two threads that both saw Nothing from each creating one.
        If (mInstance Is Nothing) Then
            SyncLock (mInstanceLock)
                If (mInstance Is Nothing) Then
                    mInstance = New TestSetContainer()
                End If
            End SyncLock
        End If

        Return mInstance
    End Function
#End Region

#Region "Test Set Selection"

    Private WriteOnly Property SetActiveTestSet() As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855
        Set(ByVal value As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855)
            ' Event handlers raise their events while holding this same lock when mLockEvents is
            ' True, which is its initial value. A change of active unit therefore waits until any
            ' forwarded event returns, and no event is forwarded halfway through the change.
            ' Monitor locks are reentrant, so a subscriber running on the raising thread can still
            ' call ChangeActiveTestSet.
            SyncLock (mEventLock)
                mActiveTestSet = value
            End SyncLock
        End Set
    End Property
#End Region

#Region "USB and Selecting Test Set"

    ''' <summary>
    ''' Rescans the USB bus to see if there are any new Test Sets added or removed
    ''' </summary>
    ''' <param name="UseActiveConfig">If true the TestSetContainer Active test set will be used to intitalize the Test Sets, not the config from secondary data store.</param>
    ''' <returns> Returns True if no USB communication error  </returns>
    Public Function ReScanUSB(Optional ByVal UseActiveConfig As Boolean = False) As Boolean
        If ScanUSBBusForMT8855A(UseActiveConfig) Then
            ' With zero units found, AddRemoveUnits was skipped and would not have dropped units
            ' already held. Clearing here drops them and makes the dummy active.
            If (Me.numTestSetsFound = 0) Then
                Me.ClearTestSets()
            Else
                ' This picks the first unit if the active one was removed by this scan or if the
                ' dummy was active.
                Me.CheckActiveTestSet()
            End If
        Else
            ' The failed scan has already cleared all units and left the reason in FindError.
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Clears the current list of Test Sets (Active remains Dummy) and rescans the USB bus to add back the test sets
    ''' </summary>
    ''' <returns> Returns True if no USB communication error </returns>
    Public Function ScanUSB(Optional ByVal UseActiveConfig As Boolean = False) As Boolean
        ' Clearing first makes every unit found count as new. Each one gets a fresh instance,
        ' fresh handlers, and the settings that ClearTestSets kept on the dummy.
        Me.ClearTestSets()

        Return Me.ReScanUSB(UseActiveConfig)
    End Function

    ''' <summary>
    ''' Selects the Active Test Set from stored data. If the serial and model match the current Active Test Set then it will return True and do nothing. 
    ''' While this is being changed all events from the Test Set are blocked and only notifications of removal and disconnection will come.
    ''' </summary>
    ''' <param name="testSet"> The Model and Serial of the Test Set to find and make Active </param>
    ''' <returns> True if a match is found and set as Active TestSet </returns>
    Public Function ChangeActiveTestSet(ByVal testSet As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855) As Boolean
        Dim found As Boolean = False

        ' This is a reference comparison. An equal but separate instance is not treated as active,
        ' and the list search below also matches by identity.
        If (mActiveTestSet Is testSet) Then
            Return True
        End If

        For Each ts As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855 In mTestSets
            If (ts Is testSet) Then
                SetActiveTestSet = ts
                found = True
                Exit For
            End If
        Next ts

        ' Any miss drops the active unit to the dummy, even when the previously active unit is
        ' still connected.
        If Not (found) Then
            SetActiveTestSet = mDummyTestSet
        End If

        Return (found)
    End Function

    ''' <summary>
    ''' Selects the Active Test Set from stored data. If the serial and model match the current Active Test Set then it will return True and do nothing. 
    ''' While this is being changed all events from the Test Set are blocked and only notifications of removal and disconnection will come.
    ''' </summary>
    ''' <param name="serial"> The serial number of the Test Set to find and make Active </param>
    ''' <returns> True if a match is found and set as Active TestSet </returns>
    Public Function ChangeActiveTestSet(ByVal serial As String) As Boolean
        Dim found As Boolean = False

        ' Only the serial is compared. The first held unit with that serial is chosen, whatever
        ' its model.
        If (mActiveTestSet.Serial = serial) Then
            Return True
        End If

        For Each ts As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855 In mTestSets
            If (ts.Serial = serial) Then
                SetActiveTestSet = ts
                found = True
                Exit For
            End If
        Next ts

        If Not (found) Then
            SetActiveTestSet = mDummyTestSet
        End If

        Return (found)
    End Function

    ''' <summary>
    ''' Selects the Active Test Set from stored data. If the serial and model match the current Active Test Set then it will return True and do nothing. 
    ''' While this is being changed all events from the Test Set are blocked and only notifications of removal and disconnection will come.
    ''' </summary>
    ''' <param name="testSet"> The Model and Serial of the Test Set to find and make Active </param>
    ''' <returns> True if a match is found and set as Active TestSet </returns>
    Public Function ChangeActiveTestSet(ByVal testSet As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial) As Boolean
        Dim found As Boolean = False

        ' Both model and serial must match for the early return; matching only one of them falls
        ' through to the search.
        If (mActiveTestSet.Model = testSet.Model) Then
            If (mActiveTestSet.Serial = testSet.Serial) Then
                Return True
            End If
        End If

        For Each ts As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855 In mTestSets
            If (ts.Model = testSet.Model) Then
                If (ts.Serial = testSet.Serial) Then
                    SetActiveTestSet = ts
                    found = True
                    Exit For
                End If
            End If
        Next ts

        ' As in the other overloads, a miss leaves the dummy active.
        If Not (found) Then
            SetActiveTestSet = mDummyTestSet
        End If

        Return (found)
    End Function

#End Region

#Region "Disposing"
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Sub Dispose(ByVal disposing As Boolean)
        ' A second call does nothing. With disposing False nothing is released, but the object is
        ' still marked as disposed.
        If Not Me.disposedValue Then
            If disposing Then
                Me.ClearTestSets()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ''' <summary> Disposes of and closes connection to all MT6842B test sets </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Helper Functions"


    ''' <summary> Scans the USB bus for connection changes to MT8855A test sets </summary>
    ''' <returns> Returns true if no USB communication problem  </returns>
    Private Function ScanUSBBusForMT8855A(ByVal UseActiveConfig As Boolean) As Boolean
        Dim result As Boolean

        If FindTestSets() Then
            ' With zero units nothing is added or removed here; ReScanUSB clears the list in that
            ' case.
            If (Me.numTestSetsFound > 0) Then
                Me.AddRemoveUnits(UseActiveConfig)
            End If

            result = True
        Else
            ' A failed find drops every held unit, which makes the dummy active.
            Me.ClearTestSets()
            result = False
        End If

        Return result
    End Function

    ''' <summary> Adds and removes Test Sets that connect and disconnect from the USB bus</summary>
    Private Sub AddRemoveUnits(ByVal UseActiveConfig As Boolean)
        Dim foundTestSets As List(Of  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial) = New List(Of  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial)()

        GetTestSetsOnUSBNames(foundTestSets)

        ' Adding runs before removal, so the settings for new units come from the active unit as
        ' it stood before this scan's removals. After removal, mActiveTestSet can still point to a
        ' closed unit until ReScanUSB calls CheckActiveTestSet.
        AddMissingTestSets(foundTestSets, UseActiveConfig)

        RemoveMissingTestSets(foundTestSets)
    End Sub

    ''' <summary> Finds all connected Test Sets and populates their serials and models available for connection. 
    ''' Any existing connection is unaffected and for that reason this function will not return the serials and models of already connected Test Sets.</summary>
    ''' <returns> Returns true if found successfully, false if not </returns>
    Private Function FindTestSets() As Boolean
        Dim errorCode As UShort = Nothing
        Dim errorString As String = Nothing

        ' This is reset first so that HasFailedFind and FindError describe only the latest
        ' attempt.
        mFindError = Nothing

        Dim found As UInteger = Nothing
        Dim errorGroup As UInteger = Nothing

        If Not (Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.FindTestSets(found, errorCode, errorGroup, errorString)) Then
            mFindError = New TestSetFindError(errorCode, errorGroup, errorString)
            Return False
        End If

        ' This is left unchanged on failure, so it keeps the previous successful count.
        Me.numTestSetsFound = found

        Return True
    End Function

    ''' <summary> Makes sure that there is always an Active Test Set. Either a legitimate MT6842B or the Dummy one. </summary>
    Private Sub CheckActiveTestSet()

        If Me.mTestSets Is Nothing Then
            SetActiveTestSet = mDummyTestSet
        ElseIf (Me.mTestSets.Count = 0) Then
            SetActiveTestSet = mDummyTestSet
        ElseIf Not (Contains(mActiveTestSet)) Then
            SetActiveTestSet = mTestSets(0)
        End If

    End Sub

#End Region

#Region "Functions called in the ScanUSB"

    ''' <summary>
    ''' Adds the names of the Test Sets reported as connected by the Find USB command
    ''' </summary>
    ''' <param name="testsets"> The List to add the Model and Serials to </param>
    Private Sub GetTestSetsOnUSBNames(ByVal testsets As List(Of  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial))
        ' When zero units are found the upper bound is -1, so the loop does not run and the list
        ' stays empty.
        For i As Integer = 0 To CInt(Me.numTestSetsFound) - 1
            Dim serial As String = Nothing
            Dim model As String = Nothing

            ' CType to Byte throws OverflowException once i passes 255, so only indexes 0 to 255
            ' can be read.
            Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.GetTestSetInformation(CType(i, Byte), model, serial)

            testsets.Add(New Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial(model, serial))
        Next
    End Sub

    ''' <summary>
    ''' Adds new Test Sets to the Test Set Container
    ''' </summary>
    ''' <param name="testsets"> The Test Sets to add </param>
    ''' <param name="UseActiveConfig"> Flag to set the new added Test Set to the current active or leave in the power on state </param>
    ''' <returns> The added Test Sets </returns>
    Private Function AddMissingTestSets(ByVal testsets As List(Of  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial), ByVal UseActiveConfig As Boolean) As List(Of  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855)
        Dim added As New List(Of  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855)
        Dim config As New  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InstrumentSettings

        'Get the active Test Set's configuration. 
        'If there is no active test set, this will be the default configuration set on the dummy.
        ActiveTestSet.GetInstrumentConfiguration(config)

        ' The config above was read once, so every unit added in this call receives the same
        ' settings.
        For Each testset As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial In testsets
            Dim ts As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855
            Dim invalids As List(Of  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)
            Dim msg As String
            Dim wait As  Rendalor.SELNOVAN.MT8855x.TestSet.DisplayWaitMessageEventArgs

            ' A unit is matched on both model and serial. A unit already held is skipped and keeps
            ' its instance, handlers and current settings.
            If Not Me.Contains(testset) Then
                msg = String.Format("Loading settings into Test Set {0}", testset.Serial)
                wait = New  Rendalor.SELNOVAN.MT8855x.TestSet.DisplayWaitMessageEventArgs( Rendalor.SELNOVAN.MT8855x.TestSet.DisplayWaitMessageEventArgs.DisplayAction.Display, msg)

                ' RaiseEvent runs the subscribers synchronously on this thread, so the Display and
                ' Remove requests bracket the settings load for each unit.
                RaiseEvent DisplayWaitMessageRequest(wait)

                ts = CreateTestSetInstance(testset.Serial)

                invalids = New List(Of  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)
                ts.SetInstrumentConfiguration(config, invalids)

                ' When UseActiveConfig is False, Preset runs after the copied settings are loaded,
                ' so anything Preset sets overrides them.
                If Not (UseActiveConfig) Then
                    ts.Preset()
                End If

                Me.mTestSets.Add(ts)

                added.Add(ts)

                wait = New  Rendalor.SELNOVAN.MT8855x.TestSet.DisplayWaitMessageEventArgs( Rendalor.SELNOVAN.MT8855x.TestSet.DisplayWaitMessageEventArgs.DisplayAction.Remove, Nothing)
                RaiseEvent DisplayWaitMessageRequest(wait)
            End If
        Next testset

        Return (added)
    End Function

    ''' <summary>
    ''' Removes Test Sets from the Test Set Container which are no longer connected to the USB
    ''' </summary>
    ''' <param name="testsets"> The Test Sets still attached to the USB to compare against </param>
    ''' <returns> The list of removed Test Sets </returns>
    Private Function RemoveMissingTestSets(ByVal testsets As List(Of  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial)) As List(Of  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855)
        Dim removed As New List(Of  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855)

        For Each ts As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855 In Me.mTestSets
            If Not testsets.Contains(ts.ModelSerialName) Then

                removed.Add(ts)

            End If
        Next

        ' Removal happens in a second pass because removing from mTestSets inside the For Each
        ' above would make its enumerator throw InvalidOperationException.
        For Each testset As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855 In removed
            Me.CloseTestSet(testset)
            mTestSets.Remove(testset)
        Next

        Return removed
    End Function


    ''' <summary> Clears the list of available Test Sets and sets the Active Test Set to dummy this will automatically close and dispose (from a 
    ''' communication standpoint) of all USB connected Test Sets and cause a Test Set Removed Event on each. </summary>
    Private Sub ClearTestSets()
        'MT8855A Boundry - NOTE: User settings are handled by the MT8855A or MT8852A in new code
        Dim cfg As New  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InstrumentSettings

        ' The active unit's settings are copied into the dummy before any unit is closed. The
        ' dummy becomes active below, so it carries those settings, and a later scan with
        ' UseActiveConfig loads them into the units it finds. When the dummy is already active, it
        ' copies onto itself.
        ActiveTestSet.GetInstrumentConfiguration(cfg)

        Me.invalidList.Clear()
        Me.mDummyTestSet.SetInstrumentConfiguration(cfg, Me.invalidList)

        For Each ts As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855 In Me.mTestSets
            CloseTestSet(ts)
        Next

        mTestSets.Clear()

        CheckActiveTestSet()
    End Sub

    ''' <summary> Closes an individual test around 8855A and disposes of it </summary>
    ''' <param name="testSet"> The test set to close and dispose of </param>
    Private Sub CloseTestSet(ByVal testSet As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855)
        'Check if the Test Set is bluetooth connected
        If testSet.ConnectionState = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.BluetoothConnectionState.AdoptedByUser OrElse testSet.ConnectionState = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.BluetoothConnectionState.Connected Then
            ' Units are shut down from the outside in: first the DUT link, then any running
            ' measurements, then the instrument link, then Close.
            testSet.DisconnectFromDut()
        End If

        'Check if the Test Set is Running measurements
        If testSet.MeasurementsRunning() Then
            testSet.StopMeasurements()
        End If

        'Disconnect from the Test Set
        testSet.DisconnectFromTestSet()

        'Command the Test Set to close
        testSet.Close()
    End Sub


    ''' <summary>
    ''' Creates a new instance of a Test Set and sets up the callbacks
    ''' </summary>
    ''' <param name="serial"> The serial to use to connect to the Test Set </param>
    ''' <returns> Returns the Test Set </returns>
    Private Function CreateTestSetInstance(ByVal serial As String) As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855
        Dim ts As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855

        ts = New  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855(serial)

        ' Every unit event passes through this container's handlers, so the active-unit filter and
        ' SendAllEvents apply to all of them.
        AddHandler ts.BluetoothInquiryUpdate, AddressOf Me.BluetoothInquiryUpdateEventHandlingMethod
        AddHandler ts.BluetoothConnectionUpdate, AddressOf Me.BluetoothConnectionUpdateEventHandlingMethod
        AddHandler ts.DutBluetoothInfoUpdate, AddressOf Me.DutBluetoothInfoUpdateEventHandlingMethod
        AddHandler ts.DutInitiatedConnectionRequest, AddressOf Me.DutInitiatedConnectionRequestEventHandlingMethod
        AddHandler ts.FFTMeasurementResultUpdated, AddressOf Me.FFTMeasurementResultUpdateEventHandlingMethod
        AddHandler ts.LevelMeasurementResultUpdated, AddressOf Me.LevelMeasurementResultUpdatedEventHandlingMethod
        AddHandler ts.MeasurementsStarted, AddressOf Me.MeasurementsStartedEventHandlingMethod
        AddHandler ts.MeasurementsStopped, AddressOf Me.MeasurementsStoppedEventHandlingMethod
        AddHandler ts.ThdPlusNMeasurementResultUpdated, AddressOf Me.ThdPlusNMeasurementResultUpdatedEventHandlingMethod
        AddHandler ts.ThdMeasurementResultUpdated, AddressOf Me.ThdMeasurementResultUpdatedEventHandlingMethod
        AddHandler ts.SinadMeasurementResultUpdated, AddressOf Me.SinadMeasurementResultUpdatedEventHandlingMethod
        AddHandler ts.StereoPhaseMeasurementResultUpdated, AddressOf Me.StereoPhaseMeasurementResultUpdatedEventHandlingMethod
        AddHandler ts.StereoSeparationMeasurementResultUpdated, AddressOf Me.StereoSeparationMeasurementResultUpdatedEventHandlingMethod
        AddHandler ts.THDPlusNvsFrequencyMeasurementResultUpdated, AddressOf Me.THDPlusNvsFrequencyMeasurementResultUpdatedEventHandlingMethod
        AddHandler ts.THDPlusNvsLevelMeasurementResultUpdated, AddressOf Me.THDPlusNvsLevelMeasurementResultUpdatedEventHandlingMethod
        AddHandler ts.PesqMeasurementResultUpdated, AddressOf Me.PesqMeasurementResultUpdatedEventHandlingMethod
        AddHandler ts.FrequencyResponseMeasurementResultUpdated, AddressOf Me.FrequencyResponseMeasurementResultUpdatedEventHandlingMethod
        AddHandler ts.PesqCalibrationComplete, AddressOf Me.PesqCalibrationCompleteEventHandlingMethod
        AddHandler ts.TestSetCommunicationFailure, AddressOf Me.TestSetCommsFailureEventHandlingMethod
        AddHandler ts.ApplicableMeasurementsChanged, AddressOf Me.ApplicableMeasurementsChangedEventHandlingMethod
        AddHandler ts.TestSetStatusReport, AddressOf Me.TestSetStatusReportEventHandlingMethod
        AddHandler ts.ProgFlashProgress, AddressOf Me.ProgFlashProgressEventHandlingMethod

        Return ts
    End Function

#End Region

#Region "Events"
    ' Event information
    Private mLockEvents As Boolean = True
    ''' <summary>
    ''' This lock is shared by SetActiveTestSet and every forwarding handler.
    ''' </summary>
    Private mEventLock As New Object()

    Private mSendAllEvents As Boolean = False

    ''' <summary> By default the Test Set Container suppresses all non-active test set events and only fires events from the active Test Set.
    ''' We can override this by setting the value to true, in which case all unblocked events will be escalated to the controller irrespectivvely of whether they are leading or not </summary>
    Public Property SendAllEvents() As Boolean
        Get
            ' When this is True, events from every held unit are forwarded, not only those from
            ' the active one.
            Return mSendAllEvents
        End Get
        Set(ByVal value As Boolean)
            Me.mSendAllEvents = value
        End Set
    End Property

    ' Event Declarations
    Public Event ApplicableMeasurementsChanged(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
    Public Event BluetoothConnectionUpdate(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As  Rendalor.SELNOVAN.MT8855x.TestSet.BluetoothConnectionUpdateEventArgs)
    Public Event BluetoothInquiryUpdate(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As  Rendalor.SELNOVAN.MT8855x.TestSet.BluetoothInquiryUpdateEventArgs)
    Public Event DutBluetoothInfoUpdate(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As  Rendalor.SELNOVAN.MT8855x.TestSet.DutBluetoothInfoUpdateEventArgs)
    Public Event DutInitiatedConnectionRequest(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As  Rendalor.SELNOVAN.MT8855x.TestSet.DutInitiatedConnectionRequestEventArgs)
    Public Event FFTMeasurementResultUpdated(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
    Public Event LevelMeasurementResultUpdated(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
    Public Event MeasurementsStarted(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855)
    Public Event MeasurementsStopped(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855)
    Public Event ThdPlusNMeasurementResultUpdated(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
    Public Event ThdMeasurementResultUpdated(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
    Public Event SinadMeasurementResultUpdated(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
    Public Event StereoPhaseMeasurementResultUpdated(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
    Public Event StereoSeparationMeasurementResultUpdated(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
    Public Event PesqMeasurementResultUpdated(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
    Public Event THDPlusNvsFrequencyMeasurementResultUpdated(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
    Public Event THDPlusNvsLevelMeasurementResultUpdated(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
    Public Event FrequencyResponseMeasurementResultUpdated(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
    Public Event PesqCalibrationComplete(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal automaticCalibration As Boolean)
    Public Event TestSetCommunicationFailure(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
    Public Event ProgFlashProgress(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As  Rendalor.SELNOVAN.MT8855x.TestSet.FlashUpdateEventArgs)
    Public Event TestSetStatusReport(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As  Rendalor.SELNOVAN.MT8855x.TestSet.TestSetStatusReportEventArgs)

    ' Event Handling Methods
    Private Sub ApplicableMeasurementsChangedEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
        ' The sender is matched by reference, so an event from a unit that is not the active
        ' instance is dropped unless SendAllEvents is True. When mLockEvents is True, subscribers
        ' run while mEventLock is held, and SetActiveTestSet on another thread waits until they
        ' return. Every handler below follows this same pattern.
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent ApplicableMeasurementsChanged(sender, e)
                End SyncLock
            Else
                RaiseEvent ApplicableMeasurementsChanged(sender, e)
            End If
        End If
    End Sub

    Private Sub BluetoothConnectionUpdateEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As  Rendalor.SELNOVAN.MT8855x.TestSet.BluetoothConnectionUpdateEventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent BluetoothConnectionUpdate(sender, e)
                End SyncLock
            Else
                RaiseEvent BluetoothConnectionUpdate(sender, e)
            End If
        End If
    End Sub

    Private Sub BluetoothInquiryUpdateEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As  Rendalor.SELNOVAN.MT8855x.TestSet.BluetoothInquiryUpdateEventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent BluetoothInquiryUpdate(sender, e)
                End SyncLock
            Else
                RaiseEvent BluetoothInquiryUpdate(sender, e)
            End If
        End If
    End Sub

    Private Sub DutBluetoothInfoUpdateEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As  Rendalor.SELNOVAN.MT8855x.TestSet.DutBluetoothInfoUpdateEventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent DutBluetoothInfoUpdate(sender, e)
                End SyncLock
            Else
                RaiseEvent DutBluetoothInfoUpdate(sender, e)
            End If
        End If
    End Sub

    Private Sub DutInitiatedConnectionRequestEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As  Rendalor.SELNOVAN.MT8855x.TestSet.DutInitiatedConnectionRequestEventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent DutInitiatedConnectionRequest(sender, e)
                End SyncLock
            Else
                RaiseEvent DutInitiatedConnectionRequest(sender, e)
            End If
        End If
    End Sub

    Private Sub FFTMeasurementResultUpdateEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent FFTMeasurementResultUpdated(sender, e)
                End SyncLock
            Else
                RaiseEvent FFTMeasurementResultUpdated(sender, e)
            End If
        End If
    End Sub

    Private Sub LevelMeasurementResultUpdatedEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent LevelMeasurementResultUpdated(sender, e)
                End SyncLock
            Else
                RaiseEvent LevelMeasurementResultUpdated(sender, e)
            End If
        End If
    End Sub

    Private Sub MeasurementsStartedEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent MeasurementsStarted(sender)
                End SyncLock
            Else
                RaiseEvent MeasurementsStarted(sender)
            End If
        End If
    End Sub

    Private Sub MeasurementsStoppedEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent MeasurementsStopped(sender)
                End SyncLock
            Else
                RaiseEvent MeasurementsStopped(sender)
            End If
        End If
    End Sub

    Private Sub ThdPlusNMeasurementResultUpdatedEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent ThdPlusNMeasurementResultUpdated(sender, e)
                End SyncLock
            Else
                RaiseEvent ThdPlusNMeasurementResultUpdated(sender, e)
            End If
        End If
    End Sub

    Private Sub ThdMeasurementResultUpdatedEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent ThdMeasurementResultUpdated(sender, e)
                End SyncLock
            Else
                RaiseEvent ThdMeasurementResultUpdated(sender, e)
            End If
        End If
    End Sub

    Private Sub SinadMeasurementResultUpdatedEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent SinadMeasurementResultUpdated(sender, e)
                End SyncLock
            Else
                RaiseEvent SinadMeasurementResultUpdated(sender, e)
            End If
        End If
    End Sub

    Private Sub StereoPhaseMeasurementResultUpdatedEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent StereoPhaseMeasurementResultUpdated(sender, e)
                End SyncLock
            Else
                RaiseEvent StereoPhaseMeasurementResultUpdated(sender, e)
            End If
        End If
    End Sub

    Private Sub StereoSeparationMeasurementResultUpdatedEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent StereoSeparationMeasurementResultUpdated(sender, e)
                End SyncLock
            Else
                RaiseEvent StereoSeparationMeasurementResultUpdated(sender, e)
            End If
        End If
    End Sub

    Private Sub PesqMeasurementResultUpdatedEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent PesqMeasurementResultUpdated(sender, e)
                End SyncLock
            Else
                RaiseEvent PesqMeasurementResultUpdated(sender, e)
            End If
        End If
    End Sub

    Private Sub THDPlusNvsFrequencyMeasurementResultUpdatedEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent THDPlusNvsFrequencyMeasurementResultUpdated(sender, e)
                End SyncLock
            Else
                RaiseEvent THDPlusNvsFrequencyMeasurementResultUpdated(sender, e)
            End If
        End If
    End Sub

    Private Sub THDPlusNvsLevelMeasurementResultUpdatedEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent THDPlusNvsLevelMeasurementResultUpdated(sender, e)
                End SyncLock
            Else
                RaiseEvent THDPlusNvsLevelMeasurementResultUpdated(sender, e)
            End If
        End If
    End Sub

    Private Sub FrequencyResponseMeasurementResultUpdatedEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent FrequencyResponseMeasurementResultUpdated(sender, e)
                End SyncLock
            Else
                RaiseEvent FrequencyResponseMeasurementResultUpdated(sender, e)
            End If
        End If
    End Sub

    Private Sub PesqCalibrationCompleteEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal automaticCalibration As Boolean)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent PesqCalibrationComplete(sender, automaticCalibration)
                End SyncLock
            Else
                RaiseEvent PesqCalibrationComplete(sender, automaticCalibration)
            End If
        End If
    End Sub

    Private Sub TestSetCommsFailureEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As System.EventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent TestSetCommunicationFailure(sender, e)
                End SyncLock
            Else
                RaiseEvent TestSetCommunicationFailure(sender, e)
            End If
        End If
    End Sub

    Private Sub ProgFlashProgressEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As  Rendalor.SELNOVAN.MT8855x.TestSet.FlashUpdateEventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent ProgFlashProgress(sender, e)
                End SyncLock
            Else
                RaiseEvent ProgFlashProgress(sender, e)
            End If
        End If
    End Sub

    Private Sub TestSetStatusReportEventHandlingMethod(ByVal sender As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855, ByVal e As  Rendalor.SELNOVAN.MT8855x.TestSet.TestSetStatusReportEventArgs)
        If (Object.ReferenceEquals(mActiveTestSet, sender)) OrElse (SendAllEvents = True) Then
            If mLockEvents Then
                SyncLock mEventLock
                    RaiseEvent TestSetStatusReport(sender, e)
                End SyncLock
            Else
                RaiseEvent TestSetStatusReport(sender, e)
            End If
        End If
    End Sub

#End Region

#Region "Properties"

    ''' <summary> Gets the error that occured during the Find Test Sets operation </summary>
    Public ReadOnly Property FindError() As TestSetFindError
        Get
            Return mFindError
        End Get
    End Property

    ''' <summary> Has Find Test Sets Failed? </summary>
    Public ReadOnly Property HasFailedFind() As Boolean
        Get
            ' This is set only by a failed FindTestSets and is reset at the start of the next one.
            If (mFindError Is Nothing) Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary> Gets Whether or not the Active Test Set is currently the Dummy </summary>
    Public ReadOnly Property IsDummy() As Boolean
        Get
            ' This is a reference test, so it is True exactly when no held unit is active.
            Return (Me.mActiveTestSet Is Me.mDummyTestSet)
        End Get
    End Property

    ''' <summary> Gets the number of connected and available Test Sets </summary>
    Public ReadOnly Property Count() As Integer
        Get
            ' This counts held units only; the dummy is never included.
            Return Me.mTestSets.Count
        End Get
    End Property

    ''' <summary> Gets the Active Test Set </summary>
    Public ReadOnly Property ActiveTestSet() As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855
        Get
            If mActiveTestSet Is Nothing Then
                Throw New InvalidOperationException("Active Test Set is set to nothing. This should have been set to the internal dummy object before we got here.")
            End If
            Return mActiveTestSet
        End Get
    End Property

    ''' <summary> Gets the serials of all connected Test Sets </summary>
    Public ReadOnly Property TestSetNames() As List(Of  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial)
        Get
            ' A new list is built on each call, so changing it does not affect the container.
            Dim testsets As List(Of  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial) = New List(Of  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial)()

            For Each ts As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855 In Me.mTestSets
                testsets.Add(ts.ModelSerialName)
            Next
            Return (testsets)
        End Get
    End Property

#End Region

#Region "Public Functions"

    ''' <summary> Is a specified Test Set available to the container? </summary>
    ''' <param name="testSet"> The Test Set to search for </param>
    ''' <returns> Returns true if available </returns>
    Public Function Contains(ByVal testSet As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855) As Boolean
        ' This uses the list's equality for MT8855, whereas ChangeActiveTestSet(MT8855) matches
        ' with Is.
        Return Me.mTestSets.Contains(testSet)
    End Function

    ''' <summary> Is a specified Test Set available to the container? </summary>
    ''' <param name="Serial">The serial number of the Test Set</param>
    ''' <returns> Returns true if available </returns>
    Public Function Contains(ByVal Serial As String) As Boolean
        For Each ts As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855 In Me.mTestSets
            ' Only the serial is compared; the model is ignored.
            If (ts.Serial = Serial) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary> Is a specified Test Set available to the container? </summary>
    ''' <param name="testSet">The Test Set to search for</param>
    ''' <returns> Returns true if available </returns>
    Public Function Contains(ByVal testSet As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial) As Boolean
        For Each ts As  Rendalor.SELNOVAN.MT8855x.TestSet.MT8855 In Me.mTestSets
            If (ts.Model = testSet.Model) Then
                If (ts.Serial = testSet.Serial) Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary> Removes all Test Sets from the list of available Test Sets </summary>
    Public Sub RemoveAll()
        ' This does the same as ClearTestSets: units are closed, the active settings stay on the
        ' dummy, and the dummy becomes active.
        Me.ClearTestSets()
    End Sub
#End Region
End Class
