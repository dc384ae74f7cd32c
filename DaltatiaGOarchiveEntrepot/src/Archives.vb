' Holds archive records in two forms: ArchiveInfo, a metadata object written to and read back from
' an XML file, and Archives, a list of Archive objects filled from the AzArchive table and
' narrowed by filters. An ArchiveInfo is built either from an Archive, optionally with its
' Territoire for the municipality code and name, or from an XML file, copying field by field in
' both cases. Members marked XmlIgnore never reach the file, so after loading they keep their
' defaults. Each Archives filter returns a new Archives over the same Archive objects, so filters
' can be chained, for example FilterTerritoire followed by MostRecent.
Imports System.Data.Common
Imports System.Data.OleDb

Public Class ArchiveInfo
    ''' <summary>
    ''' Database identifiers, the sharing flag and the user are left out of the XML, so an instance
    ''' loaded from a file keeps -1 and True here.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public IdArchive As Integer = -1
    Public FichierArchive As String
    <Xml.Serialization.XmlIgnore()> Public Partage As Boolean = True
    <Xml.Serialization.XmlIgnore()> Public IdUtilisateur As Integer = -1
    <Xml.Serialization.XmlIgnore()> Public IdTerritoire As Integer = -1
    Public Poste As String = ""
    Public DateCheckout As Date?
    Public Edition As Boolean = False
    Public DossierOrigine As String
    Public DateArchive As DateTime?
    Public Note As String = ""
    Public NomPaquet As String = ""
    Public GOnetMAJ As Boolean
    Public Incremental As Boolean = False
    Public CodeMuni As String = ""
    Public NomTerritoire As String = ""

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads the file at once; if it does not exist, the object keeps its field defaults and no
    ''' error is raised.
    ''' </summary>
    Public Sub New(ByVal xmlFile As String)
        LoadXml(xmlFile)
    End Sub

    ''' <summary>
    ''' Copies only the descriptive fields of arch; the ids, the user and the sharing flag keep
    ''' their defaults, and the territory fields stay empty strings when terr is Nothing.
    ''' </summary>
    Public Sub New(arch As Archive, Optional terr As Territoire = Nothing)
        With arch
            Me.FichierArchive = .FichierArchive
            Me.DateArchive = .DateArchive
            Me.Poste = .Poste
            Me.DateCheckout = .DateCheckout
            Me.DossierOrigine = .DossierOrigine
            Me.DateArchive = .DateArchive
            Me.Note = .Note
            Me.NomPaquet = .NomPaquet
            Me.GOnetMAJ = .GOnetMAJ
            Me.Incremental = .Incremental

            'Membre ne pouvant pas être déclaré Public, ne sera pas déserialisé
            Me._donnees = .Donnees

            'Info mise dans archive.xml, plus fiable dans cet élément que dans la DB de l'entrepot
            If terr IsNot Nothing Then
                Me.CodeMuni = terr.CodeMuni
                Me.NomTerritoire = terr.NomTerritoire
            End If
        End With
    End Sub

    Private _donnees As Donnees
    ''' <summary>
    ''' Serialized under the element name Donnee rather than the property name, so files written and
    ''' read by this class must use that element.
    ''' </summary>
    <Xml.Serialization.XmlElement(ElementName:="Donnee")>
    Public Property Donnees() As Donnees
        Get
            Return _donnees
        End Get
        Set(ByVal Value As Donnees)
            _donnees = Value
        End Set
    End Property

    ''' <summary>
    ''' An existing file is deleted first because OpenOrCreate alone would write over it in place
    ''' without truncating, which would leave trailing bytes from a longer earlier version.
    ''' </summary>
    Public Sub SaveXml(ByVal xmlFile As String)
        Dim serializer As Xml.Serialization.XmlSerializer = New Xml.Serialization.XmlSerializer(GetType(ArchiveInfo))

        If System.IO.File.Exists(xmlFile) Then
            System.IO.File.Delete(xmlFile)
        End If
        Dim fs = New System.IO.FileStream(xmlFile, IO.FileMode.OpenOrCreate)

        Dim settings As Xml.XmlWriterSettings = New Xml.XmlWriterSettings()
        settings.Indent = True

        Dim writer As Xml.XmlWriter = Xml.XmlWriter.Create(fs, settings)

        serializer.Serialize(writer, Me)

        ' The writer is flushed before the stream is closed so no buffered XML is lost.
        writer.Flush()
        fs.Flush()
        fs.Close()
    End Sub

    ''' <summary>
    ''' Deserializes into a temporary instance and copies its fields into Me, since a constructor
    ''' cannot replace itself with the deserialized object; a missing file leaves everything
    ''' unchanged.
    ''' </summary>
    Private Sub LoadXml(ByVal xmlFile As String)
        If System.IO.File.Exists(xmlFile) Then

            Dim serializer As Xml.Serialization.XmlSerializer = New Xml.Serialization.XmlSerializer(GetType(ArchiveInfo))
            Dim fs = New System.IO.FileStream(xmlFile, IO.FileMode.Open, IO.FileAccess.Read)
            Dim xmlReader = Xml.XmlReader.Create(fs)

            Dim deserialized = CType(serializer.Deserialize(xmlReader), ArchiveInfo)

            With deserialized
                Me.FichierArchive = .FichierArchive
                Me.DateArchive = .DateArchive
                Me.Poste = .Poste
                Me.DateCheckout = .DateCheckout
                Me.DossierOrigine = .DossierOrigine
                Me.DateArchive = .DateArchive
                Me.Note = .Note
                Me.NomPaquet = .NomPaquet
                Me.GOnetMAJ = .GOnetMAJ
                Me.Incremental = .Incremental

                'Membre ne pouvant pas être déclaré Public, ne sera pas déserialisé
                Me._donnees = .Donnees

                Me.CodeMuni = .CodeMuni
                Me.NomTerritoire = .NomTerritoire
            End With

            fs.Close()
        End If
    End Sub

End Class

'''<summary>
''' La liste d'archives
'''</summary>
<Microsoft.VisualBasic.ComClass("c70238a0-3fc9-4fef-93e6-0a8829e73a65",
                                "b44ab3f6-c364-46ba-93ef-cb2b7c5463fb",
                                "13315f7d-1590-4caf-84b6-dbd57ef0300c")>
Public Class Archives
    Inherits List(Of Archive)

    '''<summary>
    ''' Le Guid de la classe
    ''' </summary>
    Public Const ClassId As String = "c70238a0-3fc9-4fef-93e6-0a8829e73a65"

    '''<summary>
    ''' Le Guid de l'interface par défaut
    ''' </summary>
    Public Const InterfaceId As String = "b44ab3f6-c364-46ba-93ef-cb2b7c5463fb"

    '''<summary>
    ''' Le Guid des événements
    ''' </summary>
    Public Const EventsId As String = "13315f7d-1590-4caf-84b6-dbd57ef0300c"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Adds the given items one by one; the Archive objects are shared with the source list, not
    ''' copied.
    ''' </summary>
    Public Sub New(archList As List(Of Archive))
        For Each a In archList
            Add(a)
        Next
    End Sub

    ''' <summary>
    ''' Créé à partir de la base de données des archives
    ''' </summary>
    Public Sub New(conn As DbConnection, Optional afterDate As DateTime? = Nothing)

        ' Loads every AzArchive row, or only the rows dated strictly after afterDate; the
        ' positional ? placeholder is filled by the single parameter in order, not by its name.
        Dim cmd As DbCommand = conn.CreateCommand

        If Not afterDate.HasValue Then
            cmd.CommandText = "SELECT * FROM AzArchive"
        Else
            cmd.CommandText = "SELECT * FROM AzArchive WHERE DateArchive > ?"
            Dim prmDateArchive As DbParameter = CreateParameter("@DateArchive", OleDbType.Date, afterDate)
            cmd.Parameters.Add(prmDateArchive)
        End If

        Dim reader As DbDataReader
        ' The connection must already be open; each row is passed to the Archive constructor while
        ' the reader is positioned on it.
        reader = cmd.ExecuteReader()

        While reader.Read
            Me.Add(New Archive(reader))
        End While

        reader.Close()
    End Sub

    ''' <summary>
    ''' Plain method forms of the inherited Count and Item, returning the same values.
    ''' </summary>
    Public Function Count() As Integer
        Return MyBase.Count
    End Function

    Public Function Item(index As Integer) As Archive
        Return MyBase.Item(index)
    End Function

    ''' <summary>
    ''' Returns a new list and leaves this one unchanged.
    ''' </summary>
    Public Function FilterMAJ() As Archives

        'Filtre les archives dont on veut faire une Mise à jour.
        Return New Archives((From archive In Me
                             Where archive.GOnetMAJ = GOnetMAJEnum.AMettreAJour _
                                    Or archive.GOnetMAJ = GOnetMAJEnum.AAutoriserParAdmin).ToList)
    End Function

    Public Function FilterTerritoire(idTerr As Integer) As Archives

        'Filtre les archives d'un territoire
        Return New Archives((From archive In Me
                             Where archive.IdTerritoire = idTerr).ToList)
    End Function

    Public Function FilterPaquet(nomPaquet As String) As Archives

        'Filtre les archives d'un paquet
        Return New Archives((From archive In Me
                             Where archive.NomPaquet = nomPaquet).ToList)
    End Function

    ''' <summary>
    ''' Keeps one archive per pair of territory and package, the newest. The date sort puts the
    ''' latest first, and any later archive whose pair is already in res is skipped. For example,
    ''' territory 3 package A dated the 1st and the 5th, plus territory 3 package B dated the 2nd,
    ''' give A of the 5th, then B of the 2nd.
    ''' </summary>
    Public Function MostRecent() As Archives

        Dim sorted As List(Of Archive) = (From archive In Me
                                          Order By archive.DateArchive Descending).ToList

        Dim res As New Archives

        For Each s In sorted
            ' Searches res once for each sorted item, so the cost grows with the square of the
            ' count.
            Dim t As Archive = (From archive In res
                                Where archive.IdTerritoire = s.IdTerritoire And archive.NomPaquet = s.NomPaquet).FirstOrDefault
            If t Is Nothing Then
                res.Add(s)
            End If
        Next

        Return res
    End Function

End Class
