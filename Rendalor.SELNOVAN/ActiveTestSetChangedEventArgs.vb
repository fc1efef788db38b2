''' <summary>
''' Carries the model and serial number of an active test set as event data. Both values are set
''' once in the constructor and only read afterward.
''' </summary>
Public Class ActiveTestSetChangedEventArgs
    Inherits EventArgs

    Private mModel As String
    Private mSerial As String

    Public ReadOnly Property Model() As String
        Get
            Return Me.mModel
        End Get
    End Property

    Public ReadOnly Property [Serial]() As String
        Get
            Return Me.mSerial
        End Get
    End Property

    Public Sub New(ByVal Model As String, ByVal Serial As String)
        mModel = Model
        mSerial = Serial
    End Sub

End Class
