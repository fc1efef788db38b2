' Declares the contract for an automated test unit: it is initialised with an MT8855 instrument
' and a configuration object, started or stopped, and reports progress through a status event.
Imports Rendalor.SELNOVAN.MT8855x.TestSet

Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.Xml

Namespace AutoTest
Public Interface ITestCaseUnit
    Sub Start()
    Sub [Stop]()
    Sub Init(ByVal executingMT8855A As MT8855, ByVal ConfigObj As Object)
    Sub Dispose()

    Event StatusEvent(ByVal sender As Object, ByVal e As TestCaseUnitStatusEventArgs)
End Interface

Public Enum TestCaseUnitStatusType
	Started
	Stopped
	Failed
	TimedOut
	Update
	Completed
	Waiting
End Enum

End Namespace
