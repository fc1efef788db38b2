''' <summary>
''' One entry of the list that AutoTestCase takes from StartMeasurementsTCUnit.Results and hands out
''' through its Results property.
''' </summary>
Public Class AutoTestCaseResult

    Public testCaseName As String                   ' The name of the test case
    Public resultsComplete As Boolean               ' True if the results are complete
    Public usingBluetoothOutput As Boolean          ' Bluetooth path used
    Public analogueOutputType As TestSet.MT8855.TestSetOutputMode       ' Type of analogue output audio path
    Public outputLevel As Single                    ' Output level
    ''' <summary>
    ''' AutoTestCase skips entries that are NOT_SET or MT_NO_LIMIT_AVAILABLE when it judges the test
    ''' case. Any other value except PASS makes the whole test case show Failed.
    ''' </summary>
    Public limitCheckStatus As TestSet.MT8855.MeasurementResultLimitCheckStatus  ' Limit check status

    ' Measurement values and limits for both DL and UL (UL used on a singular basis - ie just the values)
    Public measurementConfiguration As RENDALOR.SELNOVAN.MT8855X.testset.MT8855.MeasurementConfiguration

    ' Individual member measurement results data (as collected from the TestSet.
    Public levelMeasurementresult As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.LevelMeasurementResult
    Public thdMeasurementresult As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ThdMeasurementResult
    Public thdPlusNMeasurementresult As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ThdPlusNMeasurementResult
    Public sinadMeasurementresult As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.SinadMeasurementResult
    Public stereoPhaseMeasurementresult As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StereoPhaseMeasurementResult
    Public stereoSeparationMeasurementresult As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StereoSeparationMeasurementResult
    Public pesqMeasurementresult As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.PesqMeasurementResult

    Public frequencyResponseMeasurementResult As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.FrequencyResponseMeasurementResult
    Public fftMeasurementResult As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.FftMeasurementResult
    Public thdPlusNvsFrequencyMeasurementResult As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ThdPlusNvsFrequencyMeasurementResult
    Public thdPlusNvsLevelMeasurementResult As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ThdPlusNvsLevelMeasurementResult

End Class
