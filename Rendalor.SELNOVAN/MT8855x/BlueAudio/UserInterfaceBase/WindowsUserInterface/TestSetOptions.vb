' Maps numeric option codes to display names using a fixed table built once by the shared
' constructor; GetDescription looks a code up and falls back to a placeholder name.
Namespace MT8855x.BlueAudio.WindowsUserInterface

    Public NotInheritable Class TestSetOptions

        Private Shared mAvailableOptions As SortedDictionary(Of UInt16, String)

        Shared Sub New()
            mAvailableOptions = New SortedDictionary(Of UInt16, String)

            mAvailableOptions.Add(32, "PESQ Measurements")
            mAvailableOptions.Add(33, "ASTS Files")
        End Sub

        Public Shared Function GetDescription(ByVal optionNum As UInt16) As String
            Dim descr As String = String.Empty

            ' For example 33 gives "ASTS Files", while 5 gives "Unknown option".
            Return If(mAvailableOptions.TryGetValue(optionNum, descr), descr, "Unknown option")
        End Function

    End Class

End Namespace
