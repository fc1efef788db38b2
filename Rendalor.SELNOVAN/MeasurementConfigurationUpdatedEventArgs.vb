''' <summary>
''' Carries a measurement configuration from the form to MeasurementConfigurationUpdated handlers,
''' together with a settings id, a validate-only flag, and flags saying whether the THD or THD+N
''' result units changed. The constructor fixes the validate-only and units-changed flags, which
''' have no setters. The configuration, settings id and test case index stay settable.
''' ValidationFailed can be set by a handler, and because the raiser passes this same object, it can
''' read the flag back once the event returns.
''' </summary>
Public Class MeasurementConfigurationUpdatedEventArgs
    Inherits EventArgs

    Private mMeasurementConfiguration As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.MeasurementConfiguration
    Private mSettingsId As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.MeasurementValidationSettingsId
    Private mTestCaseIndex As Integer
    Private mThdMeasurementResultUnitsChanged As Boolean
    Private mThdPlusNMeasurementResultUnitsChanged As Boolean
    Private mValidateOnly As Boolean
    Private mValidationFailed As Boolean

    Public Property MeasurementConfiguration() As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.MeasurementConfiguration
        Set(ByVal value As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.MeasurementConfiguration)
            mMeasurementConfiguration = value
        End Set

        Get
            Return (mMeasurementConfiguration)
        End Get
    End Property

    Public Property SettingsId() As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.MeasurementValidationSettingsId
        Set(ByVal value As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.MeasurementValidationSettingsId)
            mSettingsId = value
        End Set

        Get
            Return (mSettingsId)
        End Get
    End Property

    Public Property TestCaseIndex() As Integer
        Set(ByVal value As Integer)
            mTestCaseIndex = value
        End Set

        Get
            Return (mTestCaseIndex)
        End Get
    End Property

    Public ReadOnly Property ThdMeasurementResultUnitsChanged() As Boolean
        Get
            Return (mThdMeasurementResultUnitsChanged)
        End Get
    End Property

    Public ReadOnly Property ThdPlusNMeasurementResultUnitsChanged() As Boolean
        Get
            Return (mThdPlusNMeasurementResultUnitsChanged)
        End Get
    End Property

    Public ReadOnly Property ValidateOnly() As Boolean
        Get
            Return (mValidateOnly)
        End Get
    End Property

    Public Property ValidationFailed() As Boolean
        Set(ByVal value As Boolean)
            mValidationFailed = value
        End Set

        Get
            Return (mValidationFailed)
        End Get
    End Property

    Public Sub New(ByVal measurementConfiguration As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.MeasurementConfiguration, _
                   ByVal validateOnly As Boolean, _
                   ByVal settingsId As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.MeasurementValidationSettingsId, _
                   ByVal thdMeasurementResultUnitsChanged As Boolean, _
                   ByVal thdPlusNMeasurementResultUnitsChanged As Boolean)
        MyBase.New()

        mValidateOnly = validateOnly
        mSettingsId = settingsId
        ' Starts False, so it reads True only if some handler sets it.
        mValidationFailed = False
        ' Not a constructor argument; callers that need another index set TestCaseIndex after
        ' construction.
        mTestCaseIndex = 0
        mThdPlusNMeasurementResultUnitsChanged = thdPlusNMeasurementResultUnitsChanged
        mThdMeasurementResultUnitsChanged = thdMeasurementResultUnitsChanged
        mMeasurementConfiguration = measurementConfiguration
    End Sub
End Class
