'''<summary>
''' La config
'''</summary>
<Microsoft.VisualBasic.ComClass("5fbc5cc2-dd8a-4a54-953c-5962c568788a",
                                "6b3da9dd-23bb-4546-a3de-2cb41d689d1a",
                                "b2c827c5-260a-49c3-a13a-928b8c72ff1c")>
Public Class Config

    '''<summary>
    ''' Le Guid de la classe
    ''' </summary>
    Public Const ClassId As String = "5fbc5cc2-dd8a-4a54-953c-5962c568788a"

    '''<summary>
    ''' Le Guid de l'interface par défaut
    ''' </summary>
    Public Const InterfaceId As String = "6b3da9dd-23bb-4546-a3de-2cb41d689d1a"

    '''<summary>
    ''' Le Guid des événements
    ''' </summary>
    Public Const EventsId As String = "b2c827c5-260a-49c3-a13a-928b8c72ff1c"

    ''' <summary>
    ''' Current entrepot path; an empty string means none is selected, which Load and Save check
    ''' before adding a definition.
    ''' </summary>
    Private _entrepotPath As String = ""
    ''' <summary>
    ''' Builds the path once, under the common application data folder in GOazimut\GOentrepot, and
    ''' caches it in _configFilePath. The folder may not exist yet; Save creates it before writing.
    ''' </summary>
    Private Function ConfigFilePath()

        'Emplacement de GOentrepot.xml
        If String.IsNullOrEmpty(_configFilePath) Then
            Dim entrepotDir = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\GOazimut\GOentrepot\"
            _configFilePath = IO.Path.Combine(entrepotDir, "GOentrepot.xml")
        End If

        Return _configFilePath
    End Function

    '''<summary>
    ''' Path of the current entrepot
    '''</summary>
    Public Property EntrepotPath() As String
        Get
            Return _entrepotPath
        End Get
        Set(ByVal Value As String)
            _entrepotPath = Value
        End Set
    End Property
    ''' <summary>
    ''' Last folder name of the path, for example D:\Data\Entrepot1 gives Entrepot1; it serves as
    ''' the default name of a definition.
    ''' </summary>
    Private Function GetNameFromPath(path As String) As String
        Return New System.IO.DirectoryInfo(path).Name
    End Function

    Private _definedEntrepots As New List(Of EntrepotDefinition)
    Private _configFilePath As String
    ''' <summary>
    ''' Only the public properties are written and read by the XmlSerializer, so this list and
    ''' EntrepotPath are the whole content of GOentrepot.xml.
    ''' </summary>
    Public Property DefinedEntrepots As List(Of EntrepotDefinition)
        Get
            Return _definedEntrepots
        End Get
        Set(value As List(Of EntrepotDefinition))
            _definedEntrepots = value
        End Set
    End Property

    ''' <summary>
    ''' Does nothing when GOentrepot.xml is absent, so the current values stay. Otherwise it takes
    ''' the saved list and current path, then adds a definition for a non-empty current path that
    ''' the list lacks, so that path is listed after loading.
    ''' </summary>
    Public Sub Load()
        If System.IO.File.Exists(ConfigFilePath) Then

            Dim serializer As New Xml.Serialization.XmlSerializer(GetType(Config))
            Dim fs As New IO.FileStream(ConfigFilePath, IO.FileMode.Open, IO.FileAccess.Read)
            Dim xmlReader = Xml.XmlReader.Create(fs)

            Dim deserialized As Config
            deserialized = CType(serializer.Deserialize(xmlReader), Config)

            Dim entrepotDef As EntrepotDefinition
            With deserialized
                ' The list object from the file replaces the current one, so the Add below goes
                ' into the loaded list.
                DefinedEntrepots = .DefinedEntrepots
                EntrepotPath = .EntrepotPath
                If Not String.IsNullOrEmpty(_entrepotPath) Then
                    entrepotDef = (From ent In _definedEntrepots
                                   Where ent.EntrepotPath = _entrepotPath).FirstOrDefault
                    If entrepotDef Is Nothing Then
                        entrepotDef = New EntrepotDefinition
                        With entrepotDef
                            .EntrepotPath = _entrepotPath
                            .EntrepotName = GetNameFromPath(_entrepotPath)
                        End With
                        _definedEntrepots.Add(entrepotDef)
                    End If
                End If
            End With

            fs.Close()
        End If
    End Sub
    Public Sub Save()
        ' As Load does, the current entrepot is defined under its folder's name when none has its
        ' path, so the first save, made with no GOentrepot.xml yet, holds it too.
        If Not String.IsNullOrEmpty(_entrepotPath) AndAlso Not _definedEntrepots.Exists(Function(ent) ent.EntrepotPath = _entrepotPath) Then
            _definedEntrepots.Add(New EntrepotDefinition With {.EntrepotPath = _entrepotPath, .EntrepotName = GetNameFromPath(_entrepotPath)})
        End If
        ' The old file is deleted before writing, and the folder is created if needed, so the
        ' StreamWriter below always starts a new file.
        If System.IO.File.Exists(ConfigFilePath) Then
            System.IO.File.Delete(ConfigFilePath)
        End If

        'Cree le dossier, s'il n'existe pas
        Dim configDir As String = IO.Path.GetDirectoryName(ConfigFilePath)
        If Not IO.Directory.Exists(configDir) Then
            IO.Directory.CreateDirectory(configDir)
        End If

        Dim serializer As New Xml.Serialization.XmlSerializer(GetType(Config))
        ' With append set to False, the writer overwrites the file rather than adding to it.
        Dim writer As New IO.StreamWriter(ConfigFilePath, False)
        serializer.Serialize(writer, Me)
        writer.Close()
    End Sub
End Class
