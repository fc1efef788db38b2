' Carries a logging command as event data: which command, whether logging is on, a 16-bit filter
' and a file name. The two debug enums give each member its own bit, so several can be combined
' with Or into one UShort value. The command enum gives two names to most values.
Namespace MT8855x.TestSet.BlueAudio

    Namespace UserInterfaceBase
        Public Class LogControlArgs
            Inherits EventArgs

            ''' <summary>
            ''' Each group is a separate bit, so ConnectGroup Or AvrcpGroup gives 9.
            ''' </summary>
            Public Enum BC05DebugGroup As UShort
                ConnectGroup = 1
                A2dpGroup = 2
                HFHSGroup = 4
                AvrcpGroup = 8
                AghfpGroup = 16
            End Enum

            ''' <summary>
            ''' Levels are separate bits as well, so SummaryLevel Or FullDetail gives 9.
            ''' </summary>
            Public Enum BC05DebugLevels As UShort
                SummaryLevel = 1
                StatusLevel = 2
                DebugPrint = 4
                FullDetail = 8
            End Enum

            ''' <summary>
            ''' Commands are numbered from 1, so a Cmd that was never set holds 0, which matches no
            ''' named command.
            ''' </summary>
            Public Enum LogControlCmd
                ReadStateAndFilter = 1
                SetStateAndFilter = 2
                GetLogCommand = 3
                ClearLogCommand = 4
                DebugCommand = 5
                ' The application's names for the same commands; SetFilter sets the filter alone.
                GetStatus = ReadStateAndFilter
                SetStatus = SetStateAndFilter
                GetData = GetLogCommand
                ClearData = ClearLogCommand
                SetFilter = 6
            End Enum

            Private mCmd As LogControlCmd
            Private mEnabled As Boolean = False
            ''' <summary>
            ''' Starts at zero, with no group or level bits set.
            ''' </summary>
            Private mFilter As UShort = 0
            Private mFileName As String

            Public Property Enabled() As Boolean
                Get
                    Return Me.mEnabled
                End Get
                Set(value As Boolean)
                    Me.mEnabled = value
                End Set
            End Property

            Public Property Filter() As UShort
                Get
                    Return Me.mFilter
                End Get
                Set(value As UShort)
                    Me.mFilter = value
                End Set
            End Property

            Public Property Cmd() As LogControlCmd
                Get
                    Return Me.mCmd
                End Get
                Set(value As LogControlCmd)
                    Me.mCmd = value
                End Set
            End Property

            Public Property Filename() As String
                Get
                    Return Me.mFileName
                End Get
                Set(value As String)
                    Me.mFileName = value
                End Set
            End Property
        End Class
    End Namespace

End Namespace
