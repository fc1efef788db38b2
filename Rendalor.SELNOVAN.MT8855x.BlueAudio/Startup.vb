' Entry point that allows only one running copy of the application, sets Windows Forms options,
' collects component version text, and then creates and starts the BlueAudio object with that
' text. Main holds a named mutex for the whole of Start and releases it afterward. GetVersionInfo
' builds one line per component, and each line is guarded separately so that a failure shows
' Unknown.
Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports System.Text
Imports System.Threading
Imports System.Reflection

Module Startup

#Region " Data Members "

    Private mSingleInstanceMutex As Mutex
    Private mBlueAudio As Rendalor.SELNOVAN.MT8855x.BlueAudio.BlueAudio

#End Region

    Public Sub Main()
        ' Check if running. Essentially Unique name for the software
        mSingleInstanceMutex = New Mutex(False, "Rendalor BlueAudio Application")
        ' WaitOne with a zero timeout tests for ownership without blocking. If another process
        ' holds the mutex, End stops this process at once, before the framework is created.
        If Not mSingleInstanceMutex.WaitOne(0, False) Then
            MessageBox.Show("Application is already running", "Rendalor BlueAudio", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End
        End If

        ' Create the application framework
        CreateApplicationFramework()

        'get version Info
        Dim VersionInfo As String = GetVersionInfo()

        ' Create and start the BlueAudio object
        mBlueAudio = New Rendalor.SELNOVAN.MT8855x.BlueAudio.BlueAudio(VersionInfo)
        mBlueAudio.Start()

        ' Released only after Start returns, so a second copy is refused for as long as Start
        ' runs.
        mSingleInstanceMutex.ReleaseMutex()
    End Sub

#Region "CreateApplicationFramework()"

    Private Sub CreateApplicationFramework()
        ' Enable New window look
        Application.EnableVisualStyles()
        ' With CatchException, unhandled exceptions on Windows Forms threads are routed to
        ' Application.ThreadException instead of ending the program. This setting must be made
        ' before any form is created.
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
    End Sub


#End Region

#Region "GetVersionInfo()"

    Private Function GetVersionInfo() As String

        Dim VersionInfo As New StringBuilder
        Dim loadedAssembly As Assembly
        Dim assemblyName As AssemblyName
        Dim assemblyPath As String

        VersionInfo.Append("Main Application:" & vbTab)
        Try
            loadedAssembly = System.Reflection.Assembly.GetEntryAssembly
            assemblyName = loadedAssembly.GetName
            VersionInfo.Append(assemblyName.Version.ToString)
        Catch ex As Exception
            VersionInfo.Append("Unknown")
        End Try

        VersionInfo.AppendLine()
        VersionInfo.Append("User Interface:" & vbTab)
        Try
            assemblyPath = ".\" & "WindowsUserInterface.dll"
            ' ReflectionOnlyLoadFrom reads assembly metadata for the version without running the
            ' assembly's code. The relative path resolves against the current working directory.
            loadedAssembly = System.Reflection.Assembly.ReflectionOnlyLoadFrom(assemblyPath)
            assemblyName = loadedAssembly.GetName
            VersionInfo.Append(assemblyName.Version.ToString)
        Catch ex As Exception
            VersionInfo.Append("Unknown")
        End Try

        VersionInfo.AppendLine()
        VersionInfo.Append("Class Library:" & vbTab)
        Try
            assemblyPath = ".\" & "MT8855.dll"
            loadedAssembly = System.Reflection.Assembly.ReflectionOnlyLoadFrom(assemblyPath)
            assemblyName = loadedAssembly.GetName
            VersionInfo.Append(assemblyName.Version.ToString)
        Catch ex As Exception
            VersionInfo.Append("Unknown")
        End Try

        VersionInfo.AppendLine()
        VersionInfo.Append("USB Driver:" & vbTab)
        Try
            Dim driverVersion As String = ""
            ' Whatever driverVersion holds after this call is appended, so the line stays empty
            ' unless the call sets it. Only an exception gives Unknown.
            Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.GetDriverVersion(driverVersion)
            VersionInfo.Append(driverVersion)
        Catch ex As Exception
            VersionInfo.Append("Unknown")
        End Try

        VersionInfo.AppendLine()
        VersionInfo.Append("PESQ:" & vbTab & vbTab)
        Try
            Dim driverVersion As String = ""
            Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.GetPesqMeasurementsVersion(driverVersion)
            VersionInfo.Append(driverVersion)
        Catch ex As Exception
            VersionInfo.Append("Unknown")
        End Try

        VersionInfo.AppendLine()

        Return VersionInfo.ToString

    End Function

#End Region

End Module
