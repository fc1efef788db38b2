' Stand-in for the MT8855A instrument class library (simulated test set): firmware update package reader.
Imports System.IO
Namespace Rendalor.SELNOVAN.FirmwareUpdate

  Public Enum FlashUpdateType
    EraseArm
    FlashArm
    InitBC05
    FlashBC05
    ArmComplete
    BC05complete
    FileComplete
    AllFilesCopied
  End Enum

  Public Class Loader
    Public Enum StatusCode
      Ok = 0
      FileDoesNotExist
      FileCorrupt
    End Enum

    ''' <summary>The update file's contents: package (system) version, model it applies to, ARM and Bluetooth radio image versions.</summary>
    Public Class UpdatePackage
      Public Version As String
      Public Model As String
      Public ArmVersion As String
      Public RadioVersion As String
    End Class

    Private Const Header As String = "MT8855 FIRMWARE UPDATE"

    Private mPackage As UpdatePackage

    Public ReadOnly Property Package() As UpdatePackage
      Get
        Return mPackage
      End Get
    End Property

    ''' <summary>Reads an update file in the stand-in's format (README): the header line, then Key=Value lines.</summary>
    Public Function ReadUpdateFile(ByVal path As String) As StatusCode
      mPackage = Nothing
      If Not File.Exists(path) Then Return StatusCode.FileDoesNotExist
      Dim lines As String()
      Try
        lines = File.ReadAllLines(path)
      Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
        Return StatusCode.FileCorrupt
      End Try
      If lines.Length = 0 OrElse lines(0).Trim() <> Header Then Return StatusCode.FileCorrupt
      Dim p As New UpdatePackage()
      For Each line As String In lines.Skip(1)
        Dim i As Integer = line.IndexOf("="c)
        If line.Trim() = "" Then Continue For
        If i < 1 Then Return StatusCode.FileCorrupt
        Dim value As String = line.Substring(i + 1).Trim()
        Select Case line.Substring(0, i).Trim().ToLowerInvariant()
          Case "model" : p.Model = value
          Case "version" : p.Version = value
          Case "arm" : p.ArmVersion = value
          Case "radio" : p.RadioVersion = value
        End Select
      Next
      Dim v As Version = Nothing
      If p.Model Is Nothing OrElse Not Version.TryParse(p.Version, v) Then Return StatusCode.FileCorrupt
      mPackage = p
      Return StatusCode.Ok
    End Function
  End Class

End Namespace
