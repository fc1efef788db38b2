Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Namespace Global.Rendalor.SELNOVAN.FileSaveHelpers

''' <summary>
''' Result of reading a file written by ObjectToXMLFile.
''' </summary>
Public Enum LoadedStatus
    NoError
    FileIOError
    BlueAudioMajorVersionDifference
    BlueAudioMinorVersionDifference
End Enum

''' <summary>
''' Saves an object to an XML file and reads it back. The file's root element carries the BlueAudio version
''' (the version of the assembly that holds T) it was written with; a file of another major version is not loaded.
''' </summary>
Public Class ObjectToXMLFile(Of T)
    Private Const RootElement As String = "BlueAudioFile"
    Private Const VersionAttribute As String = "Version"
    Private mObject As T

    Public Sub New()
    End Sub

    Public Sub New(ByVal obj As T)
        mObject = obj
    End Sub

    Public ReadOnly Property GetObject() As T
        Get
            Return mObject
        End Get
    End Property

    Public Sub SaveXMLFile(ByVal filePath As String)
        Dim settings As New XmlWriterSettings()
        settings.Indent = True
        Using writer As XmlWriter = XmlWriter.Create(filePath, settings)
            writer.WriteStartElement(RootElement)
            writer.WriteAttributeString(VersionAttribute, BlueAudioVersion.ToString)
            Dim serializer As New XmlSerializer(GetType(T))
            serializer.Serialize(writer, mObject)
            writer.WriteEndElement()
        End Using
    End Sub

    Public Function CheckXMLFileVersion(ByVal filePath As String) As LoadedStatus
        Return ReadXMLFile(filePath, False)
    End Function

    ''' <summary>
    ''' A minor version difference still loads the object; a major one does not.
    ''' </summary>
    Public Function LoadXMLFile(ByVal filePath As String) As LoadedStatus
        Return ReadXMLFile(filePath, True)
    End Function

    Private Function ReadXMLFile(ByVal filePath As String, ByVal loadObject As Boolean) As LoadedStatus
        Dim settings As New XmlReaderSettings()
        settings.DtdProcessing = DtdProcessing.Prohibit
        settings.XmlResolver = Nothing
        Try
            Using reader As XmlReader = XmlReader.Create(filePath, settings)
                reader.MoveToContent()
                Dim fileVersion As Version = Nothing
                If reader.Name <> RootElement OrElse Not Version.TryParse(reader.GetAttribute(VersionAttribute), fileVersion) Then
                    Return LoadedStatus.FileIOError
                End If
                If fileVersion.Major <> BlueAudioVersion.Major Then
                    Return LoadedStatus.BlueAudioMajorVersionDifference
                End If
                If loadObject Then
                    reader.ReadStartElement(RootElement)
                    reader.MoveToContent()
                    mObject = CType(New XmlSerializer(GetType(T)).Deserialize(reader), T)
                End If
                If fileVersion.Minor <> BlueAudioVersion.Minor Then
                    Return LoadedStatus.BlueAudioMinorVersionDifference
                End If
            End Using
        Catch ex As IOException
            Return LoadedStatus.FileIOError
        Catch ex As XmlException
            Return LoadedStatus.FileIOError
        Catch ex As InvalidOperationException
            Return LoadedStatus.FileIOError
        End Try
        Return LoadedStatus.NoError
    End Function

    Private Shared ReadOnly Property BlueAudioVersion() As Version
        Get
            Return GetType(T).Assembly.GetName().Version
        End Get
    End Property
End Class

End Namespace
