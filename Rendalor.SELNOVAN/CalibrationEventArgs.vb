' Carries calibration settings to event handlers: a file path, a flag marking that path invalid,
' an array of calibration data, and a test-set calibration mode. The constructor sets nothing, so
' every value comes through property setters. Until set, the path and array are Nothing, the flag
' is False, and the mode holds its enumeration's zero value. Nothing here links the flag to the
' path, so whoever fills the instance must keep them consistent.
#Region "Imports"

Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

#End Region 'Imports

''' <summary>
''' Event Argument for updating calibration
''' </summary>
Public Class CalibrationEventArgs

#Region "Members"

    Inherits EventArgs

    Private mCalibrationFilePath As String
    Private mCalibrationFilePathInvalid As Boolean = False
    Private mCalibrationData() As CalibrationData
    Private mCalibrationMode As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.CalibrationMode

#End Region 'Members

#Region "Constructor"

    ''' <summary>
    ''' Leaves every field at its default, so handlers must allow for a Nothing path or array.
    ''' </summary>
    Public Sub New()
        ' Do nothing
    End Sub

#End Region 'Constructor

#Region "Properties"

    Public Property CalibrationFilePath() As String
        Get
            Return mCalibrationFilePath
        End Get
        Set(ByVal value As String)
            mCalibrationFilePath = value
        End Set
    End Property

    Public Property CalibrationFilePathInvalid() As Boolean
        Get
            Return mCalibrationFilePathInvalid
        End Get
        Set(ByVal value As Boolean)
            mCalibrationFilePathInvalid = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored array reference itself, so element changes made through the getter are
    ''' seen by every holder of this instance.
    ''' </summary>
    Public Property CalibrationData() As CalibrationData()
        Get
            Return mCalibrationData
        End Get
        Set(ByVal value As CalibrationData())
            mCalibrationData = value
        End Set
    End Property

    Public Property CalibrationMode() As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.CalibrationMode
        Get
            Return mCalibrationMode
        End Get
        Set(ByVal value As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.CalibrationMode)
            mCalibrationMode = value
        End Set
    End Property

#End Region 'Properties

End Class
