Namespace MT8855x.BlueAudio
Partial Public Class UserInterfaceBase

    ''' <summary>
    ''' Version details fixed at construction and exposed only through read-only properties. The
    ''' strings are stored exactly as given, with no null or format check.
    ''' </summary>
    Public Class TestSetVersionInfo

        ''' <summary>
        ''' Every field is assigned here and nowhere else, so an instance never changes after
        ''' construction. The six strings are positional and share one type, so swapping two
        ''' arguments at a call site still compiles.
        ''' </summary>
        Public Sub New(ByVal testSetAttached As Boolean,
                       ByVal model As String,
                       ByVal serialNumber As String,
                       ByVal systemVersion As String,
                       ByVal armVersion As String,
                       ByVal bluetoothRadioVersion As String,
                       ByVal bluetoothAddress As String)
            ' The flag is stored independently of the strings; nothing here blanks or checks the
            ' version strings when it is False.
            mAttached = testSetAttached
            mModel = model
            mSerialNumber = serialNumber
            mSystemVersion = systemVersion
            mArmVersion = armVersion
            mBluetoothRadioVersion = bluetoothRadioVersion
            mBluetoothAddress = bluetoothAddress
        End Sub


        Private mAttached As Boolean
        ''' <summary>
        ''' Each property only returns its backing field, so a null passed to New comes back as
        ''' null.
        ''' </summary>
        Public ReadOnly Property Attached() As Boolean
            Get
                Return mAttached
            End Get
        End Property


        Private mModel As String
        Public ReadOnly Property Model() As String
            Get
                Return mModel
            End Get
        End Property


        Private mSerialNumber As String
        Public ReadOnly Property SerialNumber() As String
            Get
                Return mSerialNumber
            End Get
        End Property


        Private mSystemVersion As String
        Public ReadOnly Property SystemVersion() As String
            Get
                Return mSystemVersion
            End Get
        End Property


        Private mArmVersion As String
        ''' <summary>
        ''' ArmVersion and the properties after it omit the empty parentheses; in Visual Basic both
        ''' forms declare the same property.
        ''' </summary>
        Public ReadOnly Property ArmVersion As String
            Get
                Return mArmVersion
            End Get
        End Property


        Private mBluetoothRadioVersion As String
        Public ReadOnly Property BluetoothRadioVersion As String
            Get
                Return mBluetoothRadioVersion
            End Get
        End Property

        ''' <summary>
        ''' The address stays text; no parsing into bytes or checking of separators happens here.
        ''' </summary>
        Private mBluetoothAddress As String
        Public ReadOnly Property BluetoothAddress As String
            Get
                Return mBluetoothAddress
            End Get
        End Property

    End Class

End Class
End Namespace
