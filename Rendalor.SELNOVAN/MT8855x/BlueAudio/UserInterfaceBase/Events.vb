' Defines the argument objects that the user interface hands out when it asks for a change: a new
' system mode, duplicating, editing or removing a test case, editing the test plan, or changing
' test sequence execution. Each object takes its values in its constructor and exposes them as
' read-only properties, so a handler sees exactly what the request carried. The test case edit and
' test plan edit arguments each add one writable Boolean, which starts False and is the only
' member a handler can change to report a result.
Option Strict On
Option Explicit On

Imports Rendalor.SELNOVAN.MT8855x

Namespace MT8855x.BlueAudio
Partial Public Class UserInterfaceBase

    ''' <summary>
    ''' Represents event arguments that contains details regarding change in system mode options.
    ''' </summary>
    Public Class SystemModeUpdatedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' These three values are set once by the constructor and never change afterwards, since
        ''' the class has no setters.
        ''' </summary>
        Private mBluetoothConnectionEnabled As Boolean
        Private mPassThroughEnabled As Boolean
        Private mTestCaseIndex As Integer

        Public ReadOnly Property BluetoothConnectionEnabled As Boolean
            Get
                Return mBluetoothConnectionEnabled
            End Get
        End Property

        Public ReadOnly Property PassThroughEnabled As Boolean
            Get
                Return mPassThroughEnabled
            End Get
        End Property

        ''' <summary>
        ''' A new instance is built on every read, so two reads of Empty are never the same
        ''' reference. Compare its property values, not the object itself.
        ''' </summary>
        Public Shared ReadOnly Property Empty As SystemModeUpdatedEventArgs
            Get
                ' Empty means both modes are off and the test case index is 0.
                Return New SystemModeUpdatedEventArgs(False, False, 0)
            End Get
        End Property

        Public ReadOnly Property TestCaseIndex As Integer
            Get
                Return mTestCaseIndex
            End Get
        End Property

        ''' <summary>
        ''' The arguments are stored exactly as passed, with no range check on the index.
        ''' </summary>
        Public Sub New(bluetoothConnectionEnabled As Boolean, passThroughEnabled As Boolean, testCaseIndex As Integer)
            mBluetoothConnectionEnabled = bluetoothConnectionEnabled
            mPassThroughEnabled = passThroughEnabled
            mTestCaseIndex = testCaseIndex
        End Sub

    End Class

    ''' <summary>
    ''' Represents event arguments that contains details regarding duplicated test case within test plan requested by user interface.
    ''' </summary>
    Public Class TestPlanDuplicateTestCaseRequestedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' No range or sign check is made here, so validating the index against the test plan is up
        ''' to whoever handles the event.
        ''' </summary>
        Private mTestCaseIndex As Integer

        Public ReadOnly Property TestCaseIndex As Integer
            Get
                Return mTestCaseIndex
            End Get
        End Property

        Public Sub New(testCaseIndex As Integer)
            mTestCaseIndex = testCaseIndex
        End Sub

    End Class

    ''' <summary>
    ''' Represents event arguments that contains details regarding edited test case within test plan requested by user interface.
    ''' </summary>
    Public Class TestPlanEditTestCaseRequestedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Which of the name and configuration fields matters depends on the edit operation, but
        ''' the constructor stores all of them for every operation.
        ''' </summary>
        Private mEditOperation As EditOperationType
        Private mTestCaseConfiguration As TestCaseConfiguration
        Private mTestCaseIndex As Integer
        Private mTestCaseNewName As String
        Private mValidationFailed As Boolean

        Public ReadOnly Property TestCaseIndex As Integer
            Get
                Return mTestCaseIndex
            End Get
        End Property

        Public ReadOnly Property TestCaseConfiguration As TestCaseConfiguration
            Get
                Return mTestCaseConfiguration
            End Get
        End Property

        Public ReadOnly Property EditOperation As EditOperationType
            Get
                Return mEditOperation
            End Get
        End Property

        ''' <summary>
        ''' Unlike the other members, this one has a setter, so a handler can mark the request as
        ''' rejected on the same object the raiser still holds.
        ''' </summary>
        Public Property ValidationFailed As Boolean
            Get
                Return mValidationFailed
            End Get
            Set(value As Boolean)
                mValidationFailed = value
            End Set
        End Property

        Public ReadOnly Property TestCaseNewName As String
            Get
                Return mTestCaseNewName
            End Get
        End Property

        Public Sub New(editOperation As EditOperationType, testCaseIndex As Integer, testCaseNewName As String, testCaseConfiguration As TestCaseConfiguration)
            ' The flag always starts cleared, so it reads True only if some handler sets it.
            mValidationFailed = False
            mEditOperation = editOperation
            mTestCaseIndex = testCaseIndex
            mTestCaseNewName = testCaseNewName
            mTestCaseConfiguration = testCaseConfiguration
        End Sub

        ''' <summary>
        ''' Each operation has two names with the same underlying value: RenameTestCase and
        ''' ChangeName are both 0, and CopyToManualTestSettings and ConfigurationCopyFromInstrument
        ''' are both 4.
        ''' </summary>
        Public Enum EditOperationType
            RenameTestCase
            SetToCustomSettings
            UseDefaultSettings
            CopyFromManualTestSettings
            CopyToManualTestSettings
            ' The application's names for the same operations.
            ChangeName = RenameTestCase
            ''' <summary>
            ''' Because the values are shared, a check against ConfigurationSave also matches
            ''' SetToCustomSettings (1), and ToString may return either name.
            ''' </summary>
            ConfigurationSave = SetToCustomSettings
            Enable = UseDefaultSettings
            ConfigurationReset = CopyFromManualTestSettings
            ConfigurationCopyFromInstrument = CopyToManualTestSettings
        End Enum

    End Class

    ''' <summary>
    ''' Represents event arguments that contains details regarding edited test plan requested by user interface.
    ''' </summary>
    Public Class TestPlanEditTestPlanRequestedEventArgs

        ''' <summary>
        ''' Like the test case edit arguments, these are fixed at construction except for the
        ''' failure flag, which is the handler's way to answer.
        ''' </summary>
        Private mEditOperation As EditOperationType
        Private mTestPlanNewName As String
        Private mOptionValue As Boolean
        Private mEditFailed As Boolean

        ''' <summary>
        ''' A handler sets this to True to report that the requested plan edit did not succeed.
        ''' </summary>
        Public Property EditFailed As Boolean
            Get
                Return mEditFailed
            End Get
            Set(value As Boolean)
                mEditFailed = value
            End Set
        End Property

        Public ReadOnly Property EditOperation As EditOperationType
            Get
                Return mEditOperation
            End Get
        End Property

        Public ReadOnly Property TestPlanNewName As String
            Get
                Return mTestPlanNewName
            End Get
        End Property

        Public ReadOnly Property OptionValue As Boolean
            Get
                Return mOptionValue
            End Get
        End Property

        Public Sub New(editOperation As EditOperationType, testPlanNewName As String, optionValue As Boolean)
            mEditOperation = editOperation
            mTestPlanNewName = testPlanNewName
            mOptionValue = optionValue
            ' The flag always starts False, so the request counts as successful unless a handler
            ' sets it.
            mEditFailed = False
        End Sub

        ''' <summary>
        ''' The second group of names shares values with the first: NewFile equals CreateNewTestPlan
        ''' (0), and CreateReport equals SetGenerateReportOption (3), so either name selects the
        ''' same operation.
        ''' </summary>
        Public Enum EditOperationType
            CreateNewTestPlan
            RenameTestPlan
            SetUpdateDatabaseOption
            SetGenerateReportOption
            NewFile = CreateNewTestPlan
            RenamePlan = RenameTestPlan
            UpdateDatabase = SetUpdateDatabaseOption
            CreateReport = SetGenerateReportOption
        End Enum

    End Class

    ''' <summary>
    ''' Represents event arguments that contains details regarding removed test case from test plan requested by user interface.
    ''' </summary>
    Public Class TestPlanRemoveTestCaseRequestedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' The index is stored as given, with no check that it lies within the plan's test cases.
        ''' </summary>
        Private mTestCaseIndex As Integer

        Public ReadOnly Property TestCaseIndex As Integer
            Get
                Return mTestCaseIndex
            End Get
        End Property

        Public Sub New(testCaseIndex As Integer)
            mTestCaseIndex = testCaseIndex
        End Sub

    End Class

    ''' <summary>
    ''' Represents event arguments that contains details regarding change in test sequence execution state is requested by user interface.
    ''' </summary>
    Public Class TestSequenceExecutionStateChangeRequestedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Holds the requested execution state from the MT8855 test set enumeration, unchanged from
        ''' the constructor argument.
        ''' </summary>
        Private mTestSequenceExecutionState As TestSet.MT8855.TestSequenceExecutionState

        Public ReadOnly Property TestSequenceExecutionState As TestSet.MT8855.TestSequenceExecutionState
            Get
                Return mTestSequenceExecutionState
            End Get
        End Property

        Public Sub New(testSequenceExecutionState As TestSet.MT8855.TestSequenceExecutionState)
            mTestSequenceExecutionState = testSequenceExecutionState
        End Sub

    End Class

End Class
End Namespace
