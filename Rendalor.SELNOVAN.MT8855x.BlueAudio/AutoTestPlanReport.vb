' Holds one test plan run's report: AutoTestPlan fills it at start, appends each test case's
' results, then sets finish and elapsed times.
Imports Rendalor.SELNOVAN.MT8855x.TestSet

<Serializable()> Public Class AutoTestPlanReport
    Public testPlanName As String
    Public reportComment As String
    Public StartTime As Date
    Public FinishTime As Date
    Public ElapsedTime As TimeSpan
    Public reportDate As String
    Public reportStartTime As String
    Public reportFinishTime As String
    Public reportElapsedTime As String
    Public softwareVersion As String
    Public dutInformation As DutInformation
    Public testSetInformation As TestSetInformation
    Public testCaseResults As List(Of AutoTestCaseResult)
    ''' <summary>
    ''' Starts as NoApplicableLimitChecks; any applicable non-passing result sets TestFailed,
    ''' otherwise applicable results make it Pass.
    ''' </summary>
    Public limitCheckStatus As MT8855.MeasurementResultLimitCheckStatus

End Class
