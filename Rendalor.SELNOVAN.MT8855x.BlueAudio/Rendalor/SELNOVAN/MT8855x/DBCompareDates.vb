' Supplies two db4o query helpers for stored AutoTestPlanReport objects: a comparator that orders
' reports by StartTime, and a native-query predicate whose Match decides whether one report fits a
' DatabaseQueryFilter. Match first requires the report's start date to lie in the filter's date
' range and, when one is given, its DUT Bluetooth address to match. With no measurement-type flags
' set it judges only the report-level limit status. Otherwise it walks every test case result,
' checks each selected and enabled measurement, and then requires each selected type to have
' appeared at least once. The predicate keeps per-report counters in fields and uses the supplied
' object container to load child results on demand.
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio
Imports Db4objects
Imports Rendalor.SELNOVAN.MT8855x.TestSet
Namespace Global.Rendalor.SELNOVAN.MT8855x
Public Class DBCompareDates
    Implements Db4objects.Db4o.Query.IQueryComparator
    ''' <summary>
    ''' The parameter named second receives the first argument and first receives the second, so the
    ''' value returned is the second argument's StartTime compared with the first's. Against the
    ''' usual ascending convention the sign is reversed: arguments starting at 09:00 and 10:00 give
    ''' 1 rather than -1, so ordering by it puts later start times first. Both arguments are
    ''' implicitly cast to AutoTestPlanReport, so any other object type raises InvalidCastException.
    ''' </summary>
    Public Function Compare(ByVal second As Object, ByVal first As Object) As Integer Implements Db4objects.Db4o.Query.IQueryComparator.Compare

        Dim x As SELNOVAN.MT8855x.BlueAudio.AutoTestPlanReport = first
        Dim y As SELNOVAN.MT8855x.BlueAudio.AutoTestPlanReport = second
        Return x.StartTime.CompareTo(y.StartTime)

    End Function
End Class
''' <summary>
''' The db4o native query engine calls Match for each stored candidate of its parameter type and
''' keeps those that return True.
''' </summary>
Public Class DBQueryReports
    Inherits Db4o.Query.Predicate

    Private mFilter As BlueAudio.DatabaseAccessLayer.DatabaseQueryFilter
    ''' <summary>
    ''' Used only to activate a report's test case list when it arrives unloaded.
    ''' </summary>
    Private mDB As Db4objects.Db4o.IObjectContainer
    ''' <summary>
    ''' Per-type counts of enabled measurements seen in the current report. They are fields shared
    ''' by all Match calls on the same instance, so Match resets them before each report's loop.
    ''' </summary>
    Private LevelCounter As Integer = 0
    Private THDCounter As Integer = 0
    Private THDpNCounter As Integer = 0
    Private SINADCounter As Integer = 0
    Private StereoSepCounter As Integer = 0
    Private StereoPhaseCounter As Integer = 0
    Private PESQCounter As Integer = 0
    Public Sub New(ByVal Filter As BlueAudio.DatabaseAccessLayer.DatabaseQueryFilter, ByVal DB As Db4o.IObjectContainer)
        ' Test pass/fail filter checks for all enabled measurement types
        mFilter = Filter
        mDB = DB
    End Sub
    ''' <summary>
    ''' Returns True only from inside the date-range branch. A report outside the range reaches End
    ''' Function without a Return and so yields the default False.
    ''' </summary>
    Public Overloads Function Match(ByVal obj As SELNOVAN.MT8855x.BlueAudio.AutoTestPlanReport) As Boolean
        ' Only calendar dates are compared, and both ends are inclusive. A FromDate of day D at
        ' 17:00 still admits a report started on day D at 08:00, because the times of day are
        ' dropped.
        If obj.StartTime.Date.CompareTo(mFilter.FromDate.Date) >= 0 And obj.StartTime.Date.CompareTo(mFilter.ToDate.Date) <= 0 Then
            ' An empty filter address skips the address check, and so does Nothing, because VB
            ' string comparison treats Nothing as equal to "". Otherwise the stored address string
            ' must equal the filter string.
            If mFilter.DUTBlueToothAddress <> "" Then
                If obj.dutInformation.bluetoothAddress <> mFilter.DUTBlueToothAddress Then
                    Return False
                End If
            End If
            ' The branch depends on whether any measurement-type flag is set. If none is set, only
            ' the report-level limitCheckStatus is judged against the pass/fail flags.
            If mFilter.Level = False And _
                mFilter.SINAD = False And _
                mFilter.StereoPhase = False And _
                mFilter.StereoSeparation = False And _
                mFilter.SINAD = False And _
                mFilter.THD = False And _
                mFilter.THDN = False And _
                mFilter.PESQ = False Then
                'There are no measurement type filters, just handle pass/fail
                If mFilter.QueryPassed = True Then
                    ' QueryPassed demands that the report status be exactly Pass.
                    Select Case obj.limitCheckStatus
                        Case MT8855.MeasurementResultLimitCheckStatus.Pass  'in limits.
                            'OK
                        Case Else
                            'Not a match, limitCheckStatus must be 0 for this match
                            Return False
                    End Select
                End If
                ' This is checked independently of QueryPassed. With both flags set a report would
                ' have to be Pass and not Pass at once, so none match. With neither flag set,
                ' every report in range passes this stage.
                If mFilter.QueryFailed = True Then
                    Select Case obj.limitCheckStatus
                        ' Failed here means any status other than LimitCheckError, Pass or None,
                        ' so error and no-result reports are left out of both passed and failed
                        ' queries.
                        Case MT8855.MeasurementResultLimitCheckStatus.LimitCheckError, _
                        MT8855.MeasurementResultLimitCheckStatus.Pass, _
                        MT8855.MeasurementResultLimitCheckStatus.None
                            'Not a match, limitCheckStatus must not be 5, 0, or 4 for this match
                            Return False
                        Case Else
                            'OK
                    End Select
                End If
            Else
                'There are measurement type filters, need to iterate through testcases to check pass/fail of each type selected

                If obj.testCaseResults.Count = 0 Then
                    'OK, this report does not have linked child test case objects, need to activate deeper to db4o object prior to iterate
                    mDB.Activate(obj.testCaseResults, Int32.MaxValue)

                    ' If activation still yields no test cases, the report cannot satisfy any type
                    ' filter and is rejected.
                    If obj.testCaseResults.Count = 0 Then
                        'not really sure whats up, just escape.....
                        Return False
                    End If
                End If

                'Count enabled measurements for this report only
                LevelCounter = 0
                THDCounter = 0
                THDpNCounter = 0
                SINADCounter = 0
                StereoSepCounter = 0
                StereoPhaseCounter = 0
                PESQCounter = 0

                ' Every test case is examined, and a single enabled measurement of a selected type
                ' with the wrong status rejects the whole report. For example, with Level selected
                ' and QueryPassed set, level statuses Pass, Pass, None across three test cases
                ' fail on the third.
                For Each T As MT8855x.BlueAudio.AutoTestCaseResult In obj.testCaseResults

                    ' Disabled measurements are neither counted nor checked, so a test case that
                    ' skips a selected type does not affect the result.
                    If mFilter.Level = True Then
                        If T.levelMeasurementresult.enabled = True Then
                            LevelCounter += 1
                            'Level is enabled
                            If mFilter.QueryPassed Then
                                Select Case T.levelMeasurementresult.limitCheckStatus
                                    Case MT8855.MeasurementResultLimitCheckStatus.Pass 'all in limits.
                                        'OK
                                    Case Else
                                        'Not a match, limitCheckStatus must be 0 for this match
                                        Return False
                                End Select
                            ElseIf mFilter.QueryFailed Then
                                ' QueryPassed is tested first and this branch is an ElseIf, so
                                ' when both flags are set only the passed rule applies here,
                                ' unlike in the report-level branch above.
                                Select Case T.levelMeasurementresult.limitCheckStatus
                                    Case MT8855.MeasurementResultLimitCheckStatus.Pass, _
                                    MT8855.MeasurementResultLimitCheckStatus.LimitCheckError, _
                                    MT8855.MeasurementResultLimitCheckStatus.None
                                        'Not a match, limitCheckStatus must not be 0, 5, or 4 for this match
                                        Return False
                                    Case Else
                                        'OK
                                End Select
                            End If
                        End If
                    End If

                    ' Each following block repeats the Level pattern for its own flag, result
                    ' field and counter.
                    If mFilter.THD = True Then
                        If T.thdMeasurementresult.enabled = True Then
                            THDCounter += 1
                            'THD is enabled
                            If mFilter.QueryPassed Then
                                Select Case T.thdMeasurementresult.limitCheckStatus
                                    Case MT8855.MeasurementResultLimitCheckStatus.Pass 'all in limits.
                                        'OK
                                    Case Else
                                        'Not a match, limitCheckStatus must be 0 for this match
                                        Return False
                                End Select
                            ElseIf mFilter.QueryFailed Then
                                Select Case T.thdMeasurementresult.limitCheckStatus
                                    Case MT8855.MeasurementResultLimitCheckStatus.Pass, _
                                    MT8855.MeasurementResultLimitCheckStatus.LimitCheckError, _
                                    MT8855.MeasurementResultLimitCheckStatus.None
                                        'Not a match, limitCheckStatus must not be 0, 5, or 4 for this match
                                        Return False
                                    Case Else
                                        'OK
                                End Select
                            End If
                        End If
                    End If

                    If mFilter.THDN = True Then
                        If T.thdPlusNMeasurementresult.enabled = True Then
                            THDpNCounter += 1
                            'THDn is enabled
                            If mFilter.QueryPassed Then
                                Select Case T.thdPlusNMeasurementresult.limitCheckStatus
                                    Case MT8855.MeasurementResultLimitCheckStatus.Pass 'all in limits.
                                        'OK
                                    Case Else
                                        'Not a match, limitCheckStatus must be 0 for this match
                                        Return False
                                End Select
                            ElseIf mFilter.QueryFailed Then
                                Select Case T.thdPlusNMeasurementresult.limitCheckStatus
                                    Case MT8855.MeasurementResultLimitCheckStatus.Pass, _
                                    MT8855.MeasurementResultLimitCheckStatus.LimitCheckError, _
                                    MT8855.MeasurementResultLimitCheckStatus.None
                                        'Not a match, limitCheckStatus must not be 0, 5, or 4 for this match
                                        Return False
                                    Case Else
                                        'OK
                                End Select
                            End If
                        End If
                    End If

                    If mFilter.SINAD = True Then
                        If T.sinadMeasurementresult.enabled = True Then
                            SINADCounter += 1
                            'SINAD is enabled
                            If mFilter.QueryPassed Then
                                Select Case T.sinadMeasurementresult.limitCheckStatus
                                    Case MT8855.MeasurementResultLimitCheckStatus.Pass 'all in limits.
                                        'OK
                                    Case Else
                                        'Not a match, limitCheckStatus must be 0 for this match
                                        Return False
                                End Select
                            ElseIf mFilter.QueryFailed Then
                                Select Case T.sinadMeasurementresult.limitCheckStatus
                                    Case MT8855.MeasurementResultLimitCheckStatus.Pass, _
                                    MT8855.MeasurementResultLimitCheckStatus.LimitCheckError, _
                                    MT8855.MeasurementResultLimitCheckStatus.None
                                        'Not a match, limitCheckStatus must not be 0, 5, or 4 for this match
                                        Return False
                                    Case Else
                                        'OK
                                End Select
                            End If
                        End If
                    End If

                    If mFilter.StereoPhase = True Then
                        If T.stereoPhaseMeasurementresult.enabled = True Then
                            StereoPhaseCounter += 1
                            'StereoPhase is enabled
                            If mFilter.QueryPassed Then
                                Select Case T.stereoPhaseMeasurementresult.limitCheckStatus
                                    Case MT8855.MeasurementResultLimitCheckStatus.Pass 'all in limits.
                                        'OK
                                    Case Else
                                        'Not a match, limitCheckStatus must be 0 for this match
                                        Return False
                                End Select
                            ElseIf mFilter.QueryFailed Then
                                Select Case T.stereoPhaseMeasurementresult.limitCheckStatus
                                    Case MT8855.MeasurementResultLimitCheckStatus.Pass, _
                                    MT8855.MeasurementResultLimitCheckStatus.LimitCheckError, _
                                    MT8855.MeasurementResultLimitCheckStatus.None
                                        'Not a match, limitCheckStatus must not be 0, 5, or 4 for this match
                                        Return False
                                    Case Else
                                        'OK
                                End Select
                            End If
                        End If
                    End If

                    If mFilter.StereoSeparation = True Then
                        If T.stereoSeparationMeasurementresult.enabled = True Then
                            StereoSepCounter += 1
                            'StereoSeparation is enabled
                            If mFilter.QueryPassed Then
                                Select Case T.stereoSeparationMeasurementresult.limitCheckStatus
                                    Case MT8855.MeasurementResultLimitCheckStatus.Pass 'all in limits.
                                        'OK
                                    Case Else
                                        'Not a match, limitCheckStatus must be 0 for this match
                                        Return False
                                End Select
                            ElseIf mFilter.QueryFailed Then
                                Select Case T.stereoSeparationMeasurementresult.limitCheckStatus
                                    Case MT8855.MeasurementResultLimitCheckStatus.Pass, _
                                    MT8855.MeasurementResultLimitCheckStatus.LimitCheckError, _
                                    MT8855.MeasurementResultLimitCheckStatus.None
                                        'Not a match, limitCheckStatus must not be 0, 5, or 4 for this match
                                        Return False
                                    Case Else
                                        'OK
                                End Select
                            End If
                        End If
                    End If

                    If mFilter.PESQ = True Then
                        If T.pesqMeasurementresult.enabled = True Then
                            PESQCounter += 1
                            'PESQ is enabled
                            If mFilter.QueryPassed Then
                                Select Case T.pesqMeasurementresult.limitCheckStatus
                                    Case MT8855.MeasurementResultLimitCheckStatus.Pass 'all in limits.
                                        'OK
                                    Case Else
                                        'Not a match, limitCheckStatus must be 0 for this match
                                        Return False
                                End Select
                            ElseIf mFilter.QueryFailed Then
                                Select Case T.pesqMeasurementresult.limitCheckStatus
                                    Case MT8855.MeasurementResultLimitCheckStatus.Pass, _
                                    MT8855.MeasurementResultLimitCheckStatus.LimitCheckError, _
                                    MT8855.MeasurementResultLimitCheckStatus.None
                                        'Not a match, limitCheckStatus must not be 0, 5, or 4 for this match
                                        Return False
                                    Case Else
                                        'OK
                                End Select
                            End If
                        End If
                    End If

                Next

                ' After the loop, each selected type must have been enabled in at least one test
                ' case. With THD selected but no test case having thdMeasurementresult enabled,
                ' THDCounter stays 0 and the report is rejected, even when neither the pass flag
                ' nor the fail flag is set.
                If mFilter.Level = True And LevelCounter = 0 Then
                    Return False
                End If
                If mFilter.THD = True And THDCounter = 0 Then
                    Return False
                End If
                If mFilter.THDN = True And THDpNCounter = 0 Then
                    Return False
                End If
                If mFilter.SINAD = True And SINADCounter = 0 Then
                    Return False
                End If
                If mFilter.StereoPhase = True And StereoPhaseCounter = 0 Then
                    Return False
                End If
                If mFilter.StereoSeparation = True And StereoSepCounter = 0 Then
                    Return False
                End If
                If mFilter.PESQ = True And PESQCounter = 0 Then
                    Return False
                End If
            End If
            ' Reached only when the report is in the date range and no check above rejected it.
            Return True
        End If
    End Function
End Class
End Namespace
