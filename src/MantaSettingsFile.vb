Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The settings kept between runs, stored as XML in the user's application-data folder.
''' </summary>
Public Class MantaSettingsFile
    Public Port As String = "nextport"
    Public ScrollInterval As UInt16 = 1
    Public SnapshotFileLocation As String
    Public exportFolderLocation As String

    Private Shared Function SettingsPath() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Manta2ControlSoftware", "MantaSettings.xml")
    End Function

    ''' <summary>
    ''' XmlSerializer always builds a new object, so this reads a separate instance and copies its
    ''' four fields onto this one. When no file exists yet, the defaults above stay in place.
    ''' </summary>
    Public Sub LoadSettings()
        If Not File.Exists(SettingsPath()) Then Exit Sub
        Dim loaded As MantaSettingsFile
        Using reader As New StreamReader(SettingsPath())
            loaded = CType(New XmlSerializer(GetType(MantaSettingsFile)).Deserialize(reader), MantaSettingsFile)
        End Using
        Port = loaded.Port
        ScrollInterval = loaded.ScrollInterval
        SnapshotFileLocation = loaded.SnapshotFileLocation
        exportFolderLocation = loaded.exportFolderLocation
    End Sub

    Public Sub SaveSettings()
        ' Creates the settings folder on first save, since StreamWriter throws
        ' DirectoryNotFoundException when the folder is missing; an existing folder is left as it
        ' is.
        Directory.CreateDirectory(Path.GetDirectoryName(SettingsPath()))
        Using writer As New StreamWriter(SettingsPath())
            Dim serializer As New XmlSerializer(GetType(MantaSettingsFile))
            serializer.Serialize(writer, Me)
        End Using
    End Sub
End Class
