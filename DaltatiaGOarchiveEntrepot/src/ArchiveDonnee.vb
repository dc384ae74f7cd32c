Imports System.Data.Common

''' <summary>
''' One row of Manager.MostRecentArchiveData: a data path and the archive zip that holds its most
''' recent version.
''' </summary>
Public Class ArchiveDonnee
    Public Donnee As String
    Public ArchiveFichier As String

    Public Sub New(reader As DbDataReader)
        Donnee = ModDb.GetValue(reader, "ArchDonnee")
        ArchiveFichier = ModDb.GetValue(reader, "ArchFichier")
    End Sub

    ''' <summary>
    ''' Full path of the zip in the store of mgr.
    ''' </summary>
    Default Public ReadOnly Property Item(mgr As Manager) As String
        Get
            Return PathCombine(mgr.EntrepotPath, ArchiveFichier)
        End Get
    End Property
End Class
