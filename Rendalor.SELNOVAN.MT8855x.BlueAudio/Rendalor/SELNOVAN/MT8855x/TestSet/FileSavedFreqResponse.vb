Namespace Global.Rendalor.SELNOVAN.MT8855x.TestSet
''' <summary>
''' A frequency response golden trace as saved to a .gtd file (XML), with the instrument settings it was measured with.
''' </summary>
Public Class FileSavedFreqResponse
    Public FreqResponseResults As MT8855.FrequencyResponseMeasurementResult
    Public instrSettings As MT8855.InstrumentSettings
End Class
End Namespace
