' Bridges the MT8855 test set and the Bluetooth audio user interface: it converts frequency
' response and stereo phase results between the instrument's structures and the UI's, and it
' handles file requests raised by the UI. BlueAudioFileAccess subscribes to UI events at
' construction and routes each request to the active test set. It turns UI frequency response data
' into the instrument form before saving speaker calibration or golden trace files, and turns
' loaded traces back into UI form. HandleUSBConnections registers a window for device
' notifications and raises arrival and removal events only for device paths containing the MT8855A
' class GUID.
Imports Rendalor.SELNOVAN.MT8855x.TestSet
Imports System.Xml
Imports System.IO

Partial Public Class Convert

#Region "Measurement Operations"

    ''' <summary>
    ''' Outcome of a conversion; Success is the first member, so it is also the default value a
    ''' Function of this type yields when it ends without a Return.
    ''' </summary>
    Enum ConversionStatus
        Success
        Failed
    End Enum


    ''' <summary>
    ''' Fills a UI result from an instrument result so the UI can show it as the reference trace;
    ''' the loader below is the caller here and ignores the returned status. Scalar fields are
    ''' copied directly, reference levels go through the level converter, and the three per-point
    ''' arrays are rebuilt from scratch.
    ''' </summary>
    Public Shared Function Mt8855ToUiFrequencyResponseMeasurementResult(ByVal mt8855FrequencyResponseMeasurementResult As TestSet.MT8855.FrequencyResponseMeasurementResult, ByRef uiFrequencyResponseMeasurementResult As UserInterfaceBase.FrequencyResponseMeasurementResult) As ConversionStatus

        uiFrequencyResponseMeasurementResult.enabled = mt8855FrequencyResponseMeasurementResult.enabled
        uiFrequencyResponseMeasurementResult.stereo = mt8855FrequencyResponseMeasurementResult.stereo

        uiFrequencyResponseMeasurementResult.avgComplete = mt8855FrequencyResponseMeasurementResult.avgComplete
        uiFrequencyResponseMeasurementResult.avgCount = mt8855FrequencyResponseMeasurementResult.avgCount
        uiFrequencyResponseMeasurementResult.avgSize = mt8855FrequencyResponseMeasurementResult.avgSize

        uiFrequencyResponseMeasurementResult.numberOfPoints = mt8855FrequencyResponseMeasurementResult.numberOfPoints
        uiFrequencyResponseMeasurementResult.TotalNumberOfSteps = mt8855FrequencyResponseMeasurementResult.TotalNumberOfSteps

        ' The instrument keeps a single channelReferenceUnits for both channels, so the same units
        ' feed both the left and the right UI unit fields.
        ConvertMt8855ToUiMeasurementLevel(mt8855FrequencyResponseMeasurementResult.leftChannelReference, mt8855FrequencyResponseMeasurementResult.channelReferenceUnits, _
                   uiFrequencyResponseMeasurementResult.leftChannelReference, uiFrequencyResponseMeasurementResult.leftChannelRefUnits)

        ConvertMt8855ToUiMeasurementLevel(mt8855FrequencyResponseMeasurementResult.rightChannelReference, mt8855FrequencyResponseMeasurementResult.channelReferenceUnits, _
                   uiFrequencyResponseMeasurementResult.rightChannelReference, uiFrequencyResponseMeasurementResult.rightChannelRefUnits)

        ' ReDim takes an upper bound, not a length, so each array gets TotalNumberOfSteps + 1
        ' elements; for 10 steps that is 11 points, indices 0 to 10.
        ReDim uiFrequencyResponseMeasurementResult.leftChannelResults(mt8855FrequencyResponseMeasurementResult.TotalNumberOfSteps)
        ReDim uiFrequencyResponseMeasurementResult.rightChannelResults(mt8855FrequencyResponseMeasurementResult.TotalNumberOfSteps)
        ReDim uiFrequencyResponseMeasurementResult.frequencyValues(mt8855FrequencyResponseMeasurementResult.TotalNumberOfSteps)

        ' The inclusive bound reads TotalNumberOfSteps + 1 entries from every source array, so the
        ' source must carry both channels; the golden trace loader copies one channel into the
        ' other before calling this.
        For Index As Integer = 0 To uiFrequencyResponseMeasurementResult.TotalNumberOfSteps
            uiFrequencyResponseMeasurementResult.leftChannelResults(Index) = mt8855FrequencyResponseMeasurementResult.leftChannelResults(Index)
            uiFrequencyResponseMeasurementResult.rightChannelResults(Index) = mt8855FrequencyResponseMeasurementResult.rightChannelResults(Index)
            uiFrequencyResponseMeasurementResult.frequencyValues(Index) = mt8855FrequencyResponseMeasurementResult.frequencyPoints(Index)
        Next

    End Function

    ''' <summary>
    ''' Builds an instrument result from the UI result, the reverse of the method above, sizing
    ''' arrays from maxindex rather than TotalNumberOfSteps. Both save handlers call it and then
    ''' check the outcome with CheckFrequencyDataInComplete.
    ''' </summary>
    Public Shared Function UiToMt8855FrequencyResponseMeasurementResult(ByRef mt8855FrequencyResponseMeasurementResult As TestSet.MT8855.FrequencyResponseMeasurementResult, ByVal uiFrequencyResponseMeasurementResult As UserInterfaceBase.FrequencyResponseMeasurementResult) As ConversionStatus

        mt8855FrequencyResponseMeasurementResult.enabled = uiFrequencyResponseMeasurementResult.enabled
        mt8855FrequencyResponseMeasurementResult.stereo = uiFrequencyResponseMeasurementResult.stereo

        mt8855FrequencyResponseMeasurementResult.avgComplete = uiFrequencyResponseMeasurementResult.avgComplete
        mt8855FrequencyResponseMeasurementResult.avgCount = uiFrequencyResponseMeasurementResult.avgCount
        mt8855FrequencyResponseMeasurementResult.avgSize = uiFrequencyResponseMeasurementResult.avgSize

        mt8855FrequencyResponseMeasurementResult.numberOfPoints = uiFrequencyResponseMeasurementResult.numberOfPoints
        mt8855FrequencyResponseMeasurementResult.TotalNumberOfSteps = uiFrequencyResponseMeasurementResult.TotalNumberOfSteps

        ' Both calls write into the same channelReferenceUnits field, so after these two lines it
        ' holds the units converted from the right channel.
        ConvertUiToMt8855MeasurementLevel(uiFrequencyResponseMeasurementResult.leftChannelReference, uiFrequencyResponseMeasurementResult.leftChannelRefUnits, _
                   mt8855FrequencyResponseMeasurementResult.leftChannelReference, mt8855FrequencyResponseMeasurementResult.channelReferenceUnits)

        ConvertUiToMt8855MeasurementLevel(uiFrequencyResponseMeasurementResult.rightChannelReference, uiFrequencyResponseMeasurementResult.rightChannelRefUnits, _
                   mt8855FrequencyResponseMeasurementResult.rightChannelReference, mt8855FrequencyResponseMeasurementResult.channelReferenceUnits)

        ' Bound maxindex - 1 gives exactly maxindex elements; with maxindex 11 the arrays hold
        ' indices 0 to 10.
        ReDim mt8855FrequencyResponseMeasurementResult.frequencyPoints(uiFrequencyResponseMeasurementResult.maxindex - 1)
        ReDim mt8855FrequencyResponseMeasurementResult.leftChannelResults(uiFrequencyResponseMeasurementResult.maxindex - 1)

        ' A mono result leaves rightChannelResults as Nothing, which makes
        ' CheckFrequencyDataInComplete reject any request for right channel data.
        If uiFrequencyResponseMeasurementResult.stereo = True Then
            ReDim mt8855FrequencyResponseMeasurementResult.rightChannelResults(uiFrequencyResponseMeasurementResult.maxindex - 1)
        Else
            mt8855FrequencyResponseMeasurementResult.rightChannelResults = Nothing
        End If

        ' With zero steps the arrays are still allocated but nothing is copied, so their elements
        ' keep default values.
        If uiFrequencyResponseMeasurementResult.TotalNumberOfSteps <> 0 Then
            For index As Integer = 0 To uiFrequencyResponseMeasurementResult.maxindex - 1
                mt8855FrequencyResponseMeasurementResult.frequencyPoints(index) = uiFrequencyResponseMeasurementResult.frequencyValues(index)
                mt8855FrequencyResponseMeasurementResult.leftChannelResults(index) = uiFrequencyResponseMeasurementResult.leftChannelResults(index)
                If uiFrequencyResponseMeasurementResult.stereo = True Then
                    mt8855FrequencyResponseMeasurementResult.rightChannelResults(index) = uiFrequencyResponseMeasurementResult.rightChannelResults(index)
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Copies the enabled flag, averaging progress and limit check status, and converts the phase
    ''' result through the degrees helper.
    ''' </summary>
    Public Shared Function Mt8855ToUiStereoPhaseMeasurementResult(ByVal mt8855StereoPhaseMeasurementResult As TestSet.MT8855.StereoPhaseMeasurementResult, ByRef uiStereoPhaseMeasurementResult As UserInterfaceBase.StereoPhaseMeasurementResult) As ConversionStatus

        uiStereoPhaseMeasurementResult.enabled = mt8855StereoPhaseMeasurementResult.enabled

        uiStereoPhaseMeasurementResult.avgComplete = mt8855StereoPhaseMeasurementResult.avgComplete
        uiStereoPhaseMeasurementResult.avgCount = mt8855StereoPhaseMeasurementResult.avgCount
        uiStereoPhaseMeasurementResult.avgSize = mt8855StereoPhaseMeasurementResult.avgSize

        ConvertMt8855ToUiMeasurementDegrees(mt8855StereoPhaseMeasurementResult.result, uiStereoPhaseMeasurementResult.result)

        uiStereoPhaseMeasurementResult.limitCheckStatus = mt8855StereoPhaseMeasurementResult.limitCheckStatus

        Return ConversionStatus.Success

    End Function

#End Region

End Class

''' <summary>
''' Carries out the UI's file requests against the active test set: exporting results, reading and
''' writing calibration files, and saving and loading speaker calibration and golden trace data.
''' Failures are reported back through e.FileRequestFailed or a message box.
''' </summary>
Public Class BlueAudioFileAccess

#Region "Members"

    ''' <summary>
    ''' References supplied by the constructor and kept for the object's lifetime; every handler
    ''' reaches the instrument through mTestSetContainer.ActiveTestSet, so it acts on whichever test
    ''' set is active when the event fires.
    ''' </summary>
    Private mUserInterface As UserInterface
    Private mBlueAudioStatus As BlueAudioStatus
    Private mTestSetContainer As TestSetContainer

#End Region

    ''' <summary>
    ''' Handlers are attached as the last step, so UI requests reach this object only after all
    ''' three references are set.
    ''' </summary>
    Public Sub New(ByVal userInterfaceObj As UserInterface, _
                    ByVal blueAudioStatusObj As BlueAudioStatus, _
                    ByVal testSetContainer As TestSetContainer)

        Me.mUserInterface = userInterfaceObj
        Me.mBlueAudioStatus = blueAudioStatusObj
        Me.mTestSetContainer = testSetContainer
        AddUIHandlers()

    End Sub

    Private Sub AddUIHandlers()

        AddHandler Me.mUserInterface.CalibrationDataRequested, AddressOf CalibrationDataRequestedEventHandlingMethod
        AddHandler Me.mUserInterface.CalibrationDataUpdated, AddressOf CalibrationDataUpdatedEventHandlingMethod
        AddHandler Me.mUserInterface.ExportResultsRequested, AddressOf ExportResultsRequestedEventHandlingMethod
        AddHandler Me.mUserInterface.FrequencyResponseMeasurementReferenceDataFileSaveRequested, AddressOf FrequencyResponseMeasurementReferenceDataFileSaveRequestedEventHandlingMethod
        AddHandler Me.mUserInterface.FrequencyResponseMeasurementReferenceDataFileLoadRequested, AddressOf FrequencyResponseMeasurementReferenceDataFileLoadRequestedEventHanldingMethod
        AddHandler Me.mUserInterface.SpeakerCalDataFileSaveRequested, AddressOf SpeakerCalDataFileSaveRequestedEventHandlingMethod

    End Sub

#Region "UI Event Handlers"

    ''' <summary>
    ''' Shows a wait message around the export so the user sees progress while the active test set
    ''' writes the file.
    ''' </summary>
    Public Sub ExportResultsRequestedEventHandlingMethod(ByVal sender As System.Object, _
                                                         ByVal e As FileAccessRequestedEventArgs, _
                                                         ByVal exportOption As TestSet.MT8855.ExportOptions)

        Me.mUserInterface.DisplayWaitMessage("Exporting Measurement Data")
        Me.mTestSetContainer.ActiveTestSet.ExportMeasurementResults(e.FilePath, exportOption)
        Me.mUserInterface.RemoveWaitMessage()

    End Sub

    ''' <summary>
    ''' Reads the calibration file named in the event arguments and converts the instrument records
    ''' into e.CalibrationData, which is how the data reaches the UI.
    ''' </summary>
    Public Sub CalibrationDataRequestedEventHandlingMethod(ByVal sender As System.Object, _
                                                           ByVal e As CalibrationEventArgs)

        Dim calibrationData() As TestSet.MT8855.CalibrationData = Nothing
        Dim statusCode As TestSet.MT8855.StatusCode

        statusCode = Me.mTestSetContainer.ActiveTestSet.ReadCalibrationFile(e.CalibrationFilePath, calibrationData)

        Convert.Mt8855ToUiCalibrationData(e.CalibrationData, calibrationData)


    End Sub

    ''' <summary>
    ''' Converts the UI's calibration data to instrument records, writes them, and reports a nonzero
    ''' status to the user, showing only the file name and not the full path.
    ''' </summary>
    Public Sub CalibrationDataUpdatedEventHandlingMethod(ByVal sender As System.Object, _
                                                 ByVal e As CalibrationEventArgs)

        Dim calibrationData() As TestSet.MT8855.CalibrationData = Nothing
        Dim statusCode As TestSet.MT8855.StatusCode

        Convert.UiToMt8855CalibrationData(e.CalibrationData, calibrationData)
        statusCode = Me.mTestSetContainer.ActiveTestSet.WriteCalibrationFile(e.CalibrationFilePath, calibrationData)
        If statusCode <> 0 Then
            Me.mUserInterface.DisplayMessage("Save Calibration Data", _
                                             String.Format("Unable to save the {0} calibration file.", System.IO.Path.GetFileName(e.CalibrationFilePath)), _
                                             MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Saves one channel of the current frequency response as a speaker calibration file.
    ''' e.FileRequestFailed is set when the data is incomplete, when the dialog is cancelled, or
    ''' when the write returns a nonzero status.
    ''' </summary>
    Public Sub SpeakerCalDataFileSaveRequestedEventHandlingMethod(ByVal sender As System.Object, _
                                                                  ByVal e As FileAccessRequestedEventArgs, _
                                                                  ByVal leftData As Boolean)


        Dim freqResponseResults As New TestSet.MT8855.FrequencyResponseMeasurementResult
        Dim speakerCalData() As TestSet.MT8855.CalibrationData
        Dim statusCode As TestSet.MT8855.StatusCode
        Dim dlg As SaveFileDialog

        ' This holds both channels. leftData chooses which one is written below.
        Convert.UiToMt8855FrequencyResponseMeasurementResult(freqResponseResults, Me.mUserInterface.GetFrequencyResponseResults)

        ' True here means the data is not usable; the check has already shown the user a message,
        ' so the handler only returns.
        e.FileRequestFailed = CheckFrequencyDataInComplete(freqResponseResults, leftData, "Speaker Cal")

        If e.FileRequestFailed = True Then
            Exit Sub
        End If

        'Prompt for Location and file name
        dlg = New SaveFileDialog

        dlg.Title = "Save Speaker Cal As..."
        dlg.FileName = "Speaker Cal 1.scm"
        dlg.Filter = "Speaker Calibration Files (*.scm)|*.scm"
        dlg.FilterIndex = 1

        If dlg.ShowDialog() = DialogResult.OK Then
            ' One calibration record per measured point; numberOfPoints 5 gives records 0 to 4.
            ReDim speakerCalData(freqResponseResults.numberOfPoints - 1)
            For counter = 0 To freqResponseResults.numberOfPoints - 1
                ' CLng rounds to the nearest whole number, with halves going to the even value:
                ' 1000.4 becomes 1000, 1000.5 becomes 1000, and 1001.5 becomes 1002.
                speakerCalData(counter).frequency = CLng(freqResponseResults.frequencyPoints(counter))
                If leftData = True Then
                    speakerCalData(counter).response = freqResponseResults.leftChannelResults(counter)
                Else
                    speakerCalData(counter).response = freqResponseResults.rightChannelResults(counter)
                End If
            Next

            statusCode = Me.mTestSetContainer.ActiveTestSet.WriteCalibrationFile(dlg.FileName, speakerCalData)
            If statusCode <> 0 Then
                e.FileRequestFailed = True
            End If
        Else
            e.FileRequestFailed = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the requested channel cannot be saved, after showing a message whose title
    ''' and text name dataName. Callers store the result directly in e.FileRequestFailed.
    ''' </summary>
    Private Function CheckFrequencyDataInComplete(ByVal results As TestSet.MT8855.FrequencyResponseMeasurementResult, _
                                                  ByVal leftData As Boolean, _
                                                  ByVal dataName As String) As Boolean

        Dim complete As Boolean

        ' No points at all gets its own message and stops before either channel array is examined.
        If results.numberOfPoints = 0 Then
            Me.mUserInterface.DisplayMessage(String.Format("Save {0} Data", dataName), _
                                                 String.Format("There is no Frequency Response Data to save as {0} data.", dataName), _
                                                 MessageBoxButtons.OK, _
                                                 MessageBoxIcon.Exclamation)

            Return True
        End If

        ' A channel passes only when its array exists, is non-empty, and has exactly
        ' TotalNumberOfSteps + 1 elements; with 20 steps, 21 elements pass and 20 fail.
        complete = True
        If leftData = True Then
            If results.leftChannelResults Is Nothing Then
                complete = False
            ElseIf results.leftChannelResults.Length = 0 Then
                complete = False
            ElseIf results.leftChannelResults.Length - 1 <> results.TotalNumberOfSteps Then
                complete = False
            End If
        Else
            If results.rightChannelResults Is Nothing Then
                complete = False
            ElseIf results.rightChannelResults.Length = 0 Then
                complete = False
            ElseIf results.rightChannelResults.Length - 1 <> results.TotalNumberOfSteps Then
                complete = False
            End If
        End If

        If complete = False Then
            Me.mUserInterface.DisplayMessage(String.Format("Save {0} Data", dataName), _
                                             String.Format("You require a complete Frequency Response sweep to save as {0} Data.", dataName), _
                                             MessageBoxButtons.OK, _
                                             MessageBoxIcon.Exclamation)
            Return True
        End If

        Return False

    End Function


    ''' <summary>
    ''' Saves the current frequency response together with the current instrument configuration as
    ''' an XML golden trace file that holds only the chosen channel. The loader below reads it back
    ''' and may restore the stored configuration.
    ''' </summary>
    Public Sub FrequencyResponseMeasurementReferenceDataFileSaveRequestedEventHandlingMethod(ByVal sender As System.Object, _
                                                                                             ByVal e As FileAccessRequestedEventArgs, _
                                                                                             ByVal leftData As Boolean)
        Dim saveFreqResponse As New TestSet.FileSavedFreqResponse
        Dim dlg As SaveFileDialog

        ' The instrument settings are stored with the trace so a later load can compare them with
        ' the settings in force at that time.
        Me.mTestSetContainer.ActiveTestSet.GetInstrumentConfiguration(saveFreqResponse.instrSettings)
        Convert.UiToMt8855FrequencyResponseMeasurementResult(saveFreqResponse.FreqResponseResults, Me.mUserInterface.GetFrequencyResponseResults)

        e.FileRequestFailed = CheckFrequencyDataInComplete(saveFreqResponse.FreqResponseResults, leftData, "Golden Trace")

        If e.FileRequestFailed = True Then
            Exit Sub
        End If

        dlg = New SaveFileDialog
        dlg.FileName = "Golden Trace 1.gtd"
        dlg.Filter = "Golden Trace Data Files (*.gtd)|*.gtd"
        dlg.FilterIndex = 1

        If dlg.ShowDialog() = DialogResult.OK Then
            Me.mUserInterface.DisplayWaitMessage("Saving Golden Trace")
            ' Only the chosen channel stays in the file; the other array is set to Nothing, so the
            ' serializer writes the kept channel alone.
            If leftData = True Then
                saveFreqResponse.FreqResponseResults.rightChannelResults = Nothing
            Else
                saveFreqResponse.FreqResponseResults.leftChannelResults = Nothing
            End If

            ' The whole object is serialized into memory first, so the file on disk is written in
            ' one call only after serialization has succeeded.
            Dim stream As New MemoryStream()
            Dim xmlSerial As New System.Xml.Serialization.XmlSerializer(GetType(FileSavedFreqResponse))
            xmlSerial.Serialize(stream, saveFreqResponse)
            File.WriteAllBytes(dlg.FileName, stream.ToArray)
            Me.mUserInterface.RemoveWaitMessage()

        Else
            e.FileRequestFailed = True
        End If

    End Sub

    ''' <summary>
    ''' Loads a golden trace file, fills in the missing channel, offers to switch the instrument to
    ''' the trace's stored configuration when it differs, and hands the trace to the UI as the
    ''' frequency response reference. Every exit taken after the wait message appears removes it
    ''' before returning.
    ''' </summary>
    Public Sub FrequencyResponseMeasurementReferenceDataFileLoadRequestedEventHanldingMethod(ByVal sender As System.Object, _
                                                                                             ByVal e As FileAccessRequestedEventArgs)
        Dim dlg As OpenFileDialog
        Dim userOptionCurrentSetting, goldenTraceSetting As MT8855.InstrumentSettings
        Dim restoreConfiguration As Boolean = False
        Dim result As MT8855.StatusCode
        Dim invalidSettings As List(Of MT8855.InvalidSettingInfo)

        'Prompt for file
        dlg = New OpenFileDialog
        dlg.FileName = "Golden Trace 1.gtd"
        dlg.Filter = "Golden Trace Data Files (*.gtd)|*.gtd"
        dlg.FilterIndex = 1

        ' A cancelled dialog counts as a failed request and nothing is loaded.
        If dlg.ShowDialog() <> DialogResult.OK Then
            e.FileRequestFailed = True
            Exit Sub
        End If
        Me.mUserInterface.DisplayWaitMessage("Loading Golden Trace")

        ' The stream is opened outside the Try, so an error opening the file is not caught by the
        ' handler below; the Finally closes the stream once deserialization ends.
        Dim goldenTraceStream As New System.IO.FileStream(dlg.FileName, IO.FileMode.Open, IO.FileAccess.Read)
        Dim savedGoldenTrace As New MT8855x.TestSet.FileSavedFreqResponse
        Try
            Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(MT8855x.TestSet.FileSavedFreqResponse))
            Dim readerSettings As New XmlReaderSettings()
            ' DTD processing is prohibited and no resolver is set, so the reader does not expand
            ' document type definitions or fetch external resources while parsing the file.
            readerSettings.DtdProcessing = DtdProcessing.Prohibit
            readerSettings.XmlResolver = Nothing
            savedGoldenTrace = CType(serializer.Deserialize(XmlReader.Create(goldenTraceStream, readerSettings)), MT8855x.TestSet.FileSavedFreqResponse)
        Catch ex As Exception
            e.FileRequestFailed = True
        Finally
            goldenTraceStream.Close()
        End Try

        ' Any deserialization exception lands here; the wait message must come down before the
        ' error box is shown.
        If e.FileRequestFailed = True Then
            Me.mUserInterface.RemoveWaitMessage()
            Me.mUserInterface.DisplayMessage("Load Golden Trace", _
                                             String.Format("Unable to load the {0} golden trace file.", System.IO.Path.GetFileName(dlg.FileName)), _
                                             MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Saved files carry one channel, so the missing one is filled by copying the other element
        ' by element over TotalNumberOfSteps + 1 points; when rightChannelResults is present, left
        ' is rebuilt from it.
        If savedGoldenTrace.FreqResponseResults.rightChannelResults Is Nothing Then
            ReDim savedGoldenTrace.FreqResponseResults.rightChannelResults(savedGoldenTrace.FreqResponseResults.TotalNumberOfSteps)
            For index As Integer = 0 To savedGoldenTrace.FreqResponseResults.TotalNumberOfSteps
                savedGoldenTrace.FreqResponseResults.rightChannelResults(index) = savedGoldenTrace.FreqResponseResults.leftChannelResults(index)
            Next
        Else
            ReDim savedGoldenTrace.FreqResponseResults.leftChannelResults(savedGoldenTrace.FreqResponseResults.TotalNumberOfSteps)
            For index As Integer = 0 To savedGoldenTrace.FreqResponseResults.TotalNumberOfSteps
                savedGoldenTrace.FreqResponseResults.leftChannelResults(index) = savedGoldenTrace.FreqResponseResults.rightChannelResults(index)
            Next
        End If

        Me.mTestSetContainer.ActiveTestSet.GetInstrumentConfiguration(userOptionCurrentSetting)
        goldenTraceSetting = savedGoldenTrace.instrSettings

        ' The stored configuration counts as different when the Bluetooth connection flags differ
        ' or, when both are enabled, when the current profile types differ; no other settings are
        ' compared.
        If goldenTraceSetting.bluetoothConfig.bluetoothConnectionEnabled <> _
            userOptionCurrentSetting.bluetoothConfig.bluetoothConnectionEnabled Then
            restoreConfiguration = True
        Else
            If goldenTraceSetting.bluetoothConfig.bluetoothConnectionEnabled = True Then
                Dim profileConfig As MT8855.BluetoothProfileConfiguration = goldenTraceSetting.CurrentBluetoothProfileConfig
                If profileConfig.profileType <> _
                    userOptionCurrentSetting.CurrentBluetoothProfileConfig.profileType Then
                    restoreConfiguration = True
                End If
            End If
        End If

        ' If the user answers No, the trace is still loaded while the current configuration is
        ' kept.
        If restoreConfiguration = True Then
            If Me.mUserInterface.DisplayMessage("Frequency Response Reference Data", _
                                                "The configuration used to obtain this Frequency Response Reference Data is different to the current settings" + vbNewLine + vbNewLine +
                                                "Do you wish to change to the new configuration?", _
                                                MessageBoxButtons.YesNo, _
                                                MessageBoxIcon.Question) = DialogResult.Yes Then


                invalidSettings = New List(Of MT8855.InvalidSettingInfo)
                ' Settings the instrument rejects are collected into invalidSettings so they can
                ' be reported to the user.
                result = Me.mTestSetContainer.ActiveTestSet.SetInstrumentConfiguration(savedGoldenTrace.instrSettings, invalidSettings)

                ' A zero status means the configuration was applied, so the UI is refreshed to
                ' show it; any other status reports the rejected settings and abandons the load
                ' before the reference is updated.
                If result = 0 Then
                    Me.mBlueAudioStatus.RefreshUIActiveConfiguration(False)
                Else
                    Me.mUserInterface.RemoveWaitMessage()
                    Me.mBlueAudioStatus.ReportInvalidSettings(invalidSettings)
                    e.FileRequestFailed = True
                    Exit Sub
                End If
            End If
        End If

        Me.mUserInterface.RemoveWaitMessage()

        Dim uiFrequencyResponseMeasurementResult As New UserInterfaceBase.FrequencyResponseMeasurementResult
        ' Both channel arrays are filled by now, which the converter needs because it copies left,
        ' right and frequency values for every step.
        Convert.Mt8855ToUiFrequencyResponseMeasurementResult(savedGoldenTrace.FreqResponseResults, uiFrequencyResponseMeasurementResult)
        Me.mUserInterface.UpdateFrequencyResponseMeasurementReference(uiFrequencyResponseMeasurementResult)

    End Sub

#End Region

End Class

''' <summary>
''' Watches Windows device change notifications for the MT8855A and raises MT8855AArrival or
''' MT8855ARemoved. The constructor registers the owner window; OnDeviceChange is given each message
''' and filters it by event type and device path.
''' </summary>
Public Class HandleUSBConnections

#Region "Events and Delegates"

    ''' <summary>
    ''' Both events carry only EventArgs.Empty; handlers learn which event occurred but not the
    ''' device path.
    ''' </summary>
    Public Delegate Sub MT8855AArrivalEventHandler(ByVal e As EventArgs)
    Public Event MT8855AArrival As MT8855AArrivalEventHandler

    Public Delegate Sub MT8855ARemovedEventHandler(ByVal e As EventArgs)
    Public Event MT8855ARemoved As MT8855ARemovedEventHandler

#End Region

#Region "Members"

    ''' <summary>
    ''' The filter structure, its copy in unmanaged memory, and the handle returned by registration;
    ''' size is the marshalled size of the filter.
    ''' </summary>
    Private DevBroadcastDeviceInterface As DEV_BROADCAST_DEVICEINTERFACE
    Private DevBroadcastDeviceInterfaceBuffer As System.IntPtr
    Private DevDeviceNoticationHandle As System.IntPtr
    Private size As Integer
    Private Enabled As Boolean
    Public Const DBT_DEVTYPE_DEVICEINTERFACE As Integer = 5
    Public Const DBT_DEVNODES_CHANGED As Integer = 7
    Public Const DBT_DEVICEARRIVAL As Integer = &H8000
    Public Const DBT_DEVICEREMOVECOMPLETE As Integer = &H8004
    Public Const DEVICE_NOTIFY_WINDOW_HANLDE As Integer = &H0
    Public Const DEVICE_NOTIFY_ALL_INTERFACE_CLASSES As Integer = &H4
    Public Const WM_DEVICECHANGE As Integer = &H219
    Public Const DIGCF_PRESENT As Int16 = &H2
    Public Const DIGCF_DEVICEINTERFACE As Int16 = &H10
    ''' <summary>
    ''' Class GUID used twice: as the registration filter and as the text searched for in incoming
    ''' device paths.
    ''' </summary>
    Public Const MT8855A_GUID As String = "F4D70935-9734-49e1-938B-17D21A889B00"

#End Region

#Region "Structures"

    ''' <summary>
    ''' Fixed part of the device interface broadcast structure used as the registration filter; the
    ''' Int16 name field makes the marshalled size 30 bytes of fields padded to 32.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
        Public Class DEV_BROADCAST_DEVICEINTERFACE
        Public dbcc_size As Integer
        Public dbcc_devicetype As Integer
        Public dbcc_reserved As Integer
        Public dbcc_classguid As Guid
        Public dbcc_name As Int16
    End Class

    ''' <summary>
    ''' Receive-side layout with the class GUID as 16 raw bytes and a 255-character Unicode name
    ''' buffer, used to read the device path from an incoming message.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Unicode)> _
    Public Class DEV_BROADCAST_DEVICEINTERFACE_1
        Public dbcc_size As Integer
        Public dbcc_devicetype As Integer
        Public dbcc_reserved As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16)> _
        Public dbcc_classguid() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=255)> _
        Public dbcc_name() As Char
    End Class

    ''' <summary>
    ''' Header fields shared by broadcast structures; reading this first tells which structure the
    ''' message actually points to.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Public Class DEV_BROADCAST_HDR
        Public dbch_size As Integer
        Public dbch_devicetype As Integer
        Public dbch_reserved As Integer
    End Class

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Registers the owner window for device interface notifications of the MT8855A class GUID. Where Windows'
    ''' device notifications are not available, no messages arrive and the handle stays zero.
    ''' </summary>
    Public Sub New(ByVal owner As Form, ByVal enable As Boolean)
        Enabled = enable
        DevBroadcastDeviceInterface = New DEV_BROADCAST_DEVICEINTERFACE
        ' Marshal.SizeOf of the filter is 32 here, and the structure records that value in
        ' dbcc_size.
        size = System.Runtime.InteropServices.Marshal.SizeOf(DevBroadcastDeviceInterface)
        DevBroadcastDeviceInterface.dbcc_size = size
        DevBroadcastDeviceInterface.dbcc_devicetype = DBT_DEVTYPE_DEVICEINTERFACE
        DevBroadcastDeviceInterface.dbcc_classguid = New Guid(MT8855A_GUID)
        ' The filter is copied into unmanaged memory because registration takes a pointer; the
        ' buffer stays referenced by this object after the constructor returns.
        DevBroadcastDeviceInterfaceBuffer = System.Runtime.InteropServices.Marshal.AllocHGlobal(size)
        System.Runtime.InteropServices.Marshal.StructureToPtr(DevBroadcastDeviceInterface, DevBroadcastDeviceInterfaceBuffer, False)
        Try
            ' Notifications go to owner's window handle; when the library or entry point is
            ' missing, the handle is set to zero and no device messages arrive.
            DevDeviceNoticationHandle = HandleUSBModule.RegisterDeviceNotification(owner.Handle, DevBroadcastDeviceInterfaceBuffer, DEVICE_NOTIFY_WINDOW_HANLDE)
        Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
            DevDeviceNoticationHandle = IntPtr.Zero
        End Try
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Turning this off makes OnDeviceChange ignore messages but leaves the window registered.
    ''' </summary>
    Public Property Enable() As Boolean
        Get
            Return Enabled
        End Get
        Set(ByVal rhs As Boolean)
            Enabled = rhs
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Reads the event type from wParam and raises an event only for arrivals and completed
    ''' removals whose path matches the MT8855A GUID; nothing is raised while disabled.
    ''' </summary>
    Public Sub OnDeviceChange(ByVal m As Message)

        If Me.Enabled = False Then
            Exit Sub
        End If

        Select Case (m.WParam.ToInt32)
            Case DBT_DEVICEARRIVAL
                If CheckDevicePathName(m) = True Then
                    RaiseEvent MT8855AArrival(EventArgs.Empty)
                End If
            Case DBT_DEVICEREMOVECOMPLETE
                If CheckDevicePathName(m) = True Then
                    RaiseEvent MT8855ARemoved(EventArgs.Empty)
                End If
            ' Device tree changes carry no device path here, so they are accepted and ignored.
            Case DBT_DEVNODES_CHANGED
        End Select

    End Sub

    ''' <summary>
    ''' Returns True only when lParam points to a device interface broadcast whose path contains the
    ''' MT8855A GUID, compared without regard to case.
    ''' </summary>
    Private Function CheckDevicePathName(ByVal m As Message) As Boolean

        Dim DeviceBroadcastDeviceInterface As New DEV_BROADCAST_DEVICEINTERFACE_1
        Dim DeviceBroadcastHeader As New DEV_BROADCAST_HDR
        Dim devicePathName As String
        Dim result As Boolean = False
        Dim pathNameSize As Integer

        ' Only the header is read at first, since lParam can point to other broadcast types whose
        ' layout differs.
        System.Runtime.InteropServices.Marshal.PtrToStructure(m.LParam, DeviceBroadcastHeader)

        ' The dbch_devicetype parameter indicates whether the message
        ' refers to a logical volume or a device interface class.

        ' Here WM_DEVICECHANGE notifies an application of a change to a device's
        ' computer hardware configuration, for example, the user inserts a new
        ' external flashdrive in a USB port.

        'DBT_DEVTYP_DEVICEINTERFACE indicates that the structure
        'is a DEV_BROADCAST_DEVICEINTERFACE structure,  Other devicetypes are ignored
        If DeviceBroadcastHeader.dbch_devicetype = DBT_DEVTYPE_DEVICEINTERFACE Then

            ' The dbch_size field contains the length of the structure, so that subtracting
            ' 32 (the size of the fixed portion of the DEV_BROADCAST_DEVICEINTERFACE structure)
            ' and dividing the result by 2 (the dbcc_name member is a Unicode string
            ' with 2 bytes per character) yields the number of characters in the device
            ' path that are contained in the dbch_name member.
            pathNameSize = (DeviceBroadcastHeader.dbch_size - 32) / 2

            ' The array is sized from the path length computed from dbch_size; for dbch_size 112
            ' the path holds (112 - 32) / 2 = 40 characters.
            ReDim DeviceBroadcastDeviceInterface.dbcc_name(pathNameSize)

            System.Runtime.InteropServices.Marshal.PtrToStructure(m.LParam, DeviceBroadcastDeviceInterface)

            ' Exactly pathNameSize characters are taken, so any characters after the computed
            ' length in the name buffer are not part of the string.
            devicePathName = New String(DeviceBroadcastDeviceInterface.dbcc_name, 0, pathNameSize)

            ' Device interface paths embed the interface class GUID, and upper-casing both sides
            ' makes the match ignore case.
            If devicePathName.ToUpper.Contains(MT8855A_GUID.ToUpper) Then
                ' Check whether the path name includes MT8855A's class GUID.
                result = True
            End If
        End If

        ' False covers both non-interface broadcasts and interface paths that do not contain the
        ' MT8855A GUID.
        Return result

    End Function

End Class
