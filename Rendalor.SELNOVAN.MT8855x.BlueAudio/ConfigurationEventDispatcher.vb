' Routes incoming test-equipment and device events either to a manual-test handler or to an
' automatic-test handler, depending on the current measurement mode. Every public handler reads
' mMeasurementMode and forwards the same sender and event arguments unchanged to the matching
' method on one of the two stored objects. Manual mode forwards all eleven events. Automatic mode
' forwards only the six configuration events, and only those with a non-negative TestCaseIndex.
' Audio level and LCD contrast events are dropped in automatic mode.
Option Explicit On
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.AutoTest

Public Class ConfigurationEventDispatcher
    Private mAutoTest As MainAutoTest
    Private mManualTest As ManualTestConfigEvents
    ''' <summary>
    ''' Read on every event, so setting MeasurementMode redirects all later events at once. Until it
    ''' is set, the field holds the enum's default value. A mode other than Manual or Automatic
    ''' makes every handler do nothing.
    ''' </summary>
    Private mMeasurementMode As UserInterfaceBase.MeasurementMode
    ''' <summary>
    ''' Both references are stored as given, without checks. An object that is Nothing would raise a
    ''' NullReferenceException only when an event is forwarded to it in its mode.
    ''' </summary>
    Public Sub New(ByVal autoTestObj As MainAutoTest, ByVal manualTestObj As ManualTestConfigEvents)
        mAutoTest = autoTestObj
        mManualTest = manualTestObj
    End Sub

    ''' <summary>
    ''' Plain accessor over mMeasurementMode; the setter does not notify either target, it only
    ''' changes where the next event goes.
    ''' </summary>
    Public Property MeasurementMode As UserInterfaceBase.MeasurementMode
        Get
            Return mMeasurementMode
        End Get
        Set(ByVal value As UserInterfaceBase.MeasurementMode)
            mMeasurementMode = value
        End Set
    End Property

    ''' <summary>
    ''' The speaker level reaches only the manual handler; in automatic mode the Case is empty, so
    ''' the update is discarded.
    ''' </summary>
    Public Sub DutSpeakerLevelUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.DutSpeakerLevelUpdatedEventHandlingMethod(sender, e)
            Case UserInterfaceBase.MeasurementMode.Automatic
        End Select
    End Sub
    ''' <summary>
    ''' Same routing as the speaker level: manual only, discarded in automatic mode.
    ''' </summary>
    Public Sub DutMicrophoneLevelUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.DutMicrophoneLevelUpdatedEventHandlingMethod(sender, e)
            Case UserInterfaceBase.MeasurementMode.Automatic
        End Select
    End Sub
    Public Sub BluetoothConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothConfigurationUpdatedEventArgs)
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.BluetoothConfigurationUpdatedEventHandlingMethod(sender, e)
            Case UserInterfaceBase.MeasurementMode.Automatic
                ' A negative TestCaseIndex filters the event out in automatic mode. For example,
                ' an index of -1 is dropped, while 0 or 3 is passed to mAutoTest. Manual mode
                ' forwards regardless of the index.
                If e.TestCaseIndex >= 0 Then mAutoTest.BluetoothConfigurationUpdatedEventHandlingMethod(sender, e)
        End Select
    End Sub
    ''' <summary>
    ''' Follows the same pattern as the configuration handler above, including the TestCaseIndex
    ''' filter in automatic mode.
    ''' </summary>
    Public Sub BluetoothConnectionEnableUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothConnectionEnableUpdatedEventArgs)
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.BluetoothConnectionEnableUpdatedEventHandlingMethod(sender, e)
            Case UserInterfaceBase.MeasurementMode.Automatic
                If e.TestCaseIndex >= 0 Then mAutoTest.BluetoothConnectionEnableUpdatedEventHandlingMethod(sender, e)
        End Select
    End Sub
    ''' <summary>
    ''' The system mode change is forwarded to mAutoTest only for a non-negative TestCaseIndex.
    ''' </summary>
    Public Sub SystemModeUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As SystemModeUpdatedEventArgs)
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.SystemModeUpdatedEventHandlingMethod(sender, e)
            Case UserInterfaceBase.MeasurementMode.Automatic
                If e.TestCaseIndex >= 0 Then mAutoTest.SystemModeUpdatedEventHandlingMethod(sender, e)
        End Select
    End Sub
    Public Sub BluetoothProfileConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothProfileConfigurationUpdatedEventArgs)
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.BluetoothProfileConfigurationUpdatedEventHandlingMethod(sender, e)
            Case UserInterfaceBase.MeasurementMode.Automatic
                If e.TestCaseIndex >= 0 Then mAutoTest.BluetoothProfileConfigurationUpdatedEventHandlingMethod(sender, e)
        End Select
    End Sub
    ''' <summary>
    ''' The measurement configuration is filtered the same way, so changing the automatic routing
    ''' rule means editing each of these six handlers.
    ''' </summary>
    Public Sub MeasurementConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As MeasurementConfigurationUpdatedEventArgs)
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.MeasurementConfigurationUpdatedEventHandlingMethod(sender, e)
            Case UserInterfaceBase.MeasurementMode.Automatic
                If e.TestCaseIndex >= 0 Then mAutoTest.MeasurementConfigurationUpdatedEventHandlingMethod(sender, e)
        End Select
    End Sub
    Public Sub TestSetConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As TestSetConfigurationUpdatedEventArgs)
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.TestSetConfigurationUpdatedEventHandlingMethod(sender, e)
            Case UserInterfaceBase.MeasurementMode.Automatic
                If e.TestCaseIndex >= 0 Then mAutoTest.TestSetConfigurationUpdatedEventHandlingMethod(sender, e)
        End Select
    End Sub
    ''' <summary>
    ''' LCD contrast requests matter only in manual mode; automatic mode ignores them on purpose.
    ''' </summary>
    Public Sub TestSetLcdContrastUpdateRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As TestSetLcdContrastUpdateRequestedEventArgs)
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.TestSetLcdContrastUpdateRequestedEventHandlingMethod(sender, e)
            Case UserInterfaceBase.MeasurementMode.Automatic
                'Do nothing
        End Select
    End Sub
    ''' <summary>
    ''' The monitor level, like the output level below, goes to the manual handler only and is
    ''' dropped in automatic mode.
    ''' </summary>
    Public Sub TestSetMonitorLevelUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.TestSetMonitorLevelUpdatedEventHandlingMethod(sender, e)
            Case UserInterfaceBase.MeasurementMode.Automatic
                'Do nothing
        End Select
    End Sub
    Public Sub TestSetOutputLevelUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.TestSetOutputLevelUpdatedEventHandlingMethod(sender, e)
            Case UserInterfaceBase.MeasurementMode.Automatic
                'Do nothing
        End Select
    End Sub
End Class
