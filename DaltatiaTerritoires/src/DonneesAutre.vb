''' <summary>
''' Resolves the name and folder of a territory's auxiliary databases, such as history, work and
''' source data. Both lookups are shared functions that the assembly can call without an instance.
''' The instance properties pass them the stored type and the territory's municipality code, then
''' append the base class extension.
''' </summary>
Public Class DonneesAutre
    Inherits Donnees

    Private _TypeAutreDonnees As enumTypeAutreDonnees
    Public Property TypeAutreDonnees() As enumTypeAutreDonnees
        Get
            Return _TypeAutreDonnees
        End Get
        Set(ByVal value As enumTypeAutreDonnees)
            _TypeAutreDonnees = value
        End Set
    End Property

    Public Sub New(ByVal territoire As Territoire, ByVal typeAutreDonnees As enumTypeAutreDonnees, ByVal databaseFormat As enumDatabaseFormat)
        MyBase.New(territoire, databaseFormat)
        Me.TypeAutreDonnees = typeAutreDonnees
    End Sub

    Public Overrides ReadOnly Property DatabaseName As String
        Get
            ' Example: Habillage with code "12345" in Access format gives "GOmatriceHab12345.mdb"
            ' inside BaseDirectory\Donnees\GOmatrice.
            Return GetDatabaseName(Me.TypeAutreDonnees, Me.Territoire.CodeMunicipalite) + GetExtention()
        End Get
    End Property
    Public Overrides ReadOnly Property DataFullPath As String
        Get
            Return IO.Path.Combine(Me.DataDirectory, Me.DatabaseName)
        End Get
    End Property
    Public Overrides ReadOnly Property DataDirectory As String
        Get
            Return IO.Path.Combine(Me.Territoire.BaseDirectory, GetDataDirectory(Me.TypeAutreDonnees))
        End Get
    End Property

    ''' <summary>
    ''' Each handled type maps to a prefix followed by the municipality code, with no extension.
    ''' </summary>
    Friend Shared Function GetDatabaseName(ByVal typeAutreDonnees As enumTypeAutreDonnees, codeMunicipalite As String) As String
        Dim typeDonnees As String
        Select Case typeAutreDonnees
            Case enumTypeAutreDonnees.Habillage
                typeDonnees = "GOmatriceHab" & codeMunicipalite
            Case enumTypeAutreDonnees.Travail
                typeDonnees = "GOtravail" & codeMunicipalite
            Case enumTypeAutreDonnees.HistoriqueCadastre
                typeDonnees = "GOhistorique" & codeMunicipalite
            Case enumTypeAutreDonnees.HistoriqueMatrice
                typeDonnees = "GOmatriceHis" & codeMunicipalite
            Case enumTypeAutreDonnees.DossierSouce
                typeDonnees = "GOdossierSources" & codeMunicipalite
            Case enumTypeAutreDonnees.DossierProprieteSev
                typeDonnees = "DossierProprieteSev" & codeMunicipalite
            ' None and GOCmd have no mapping here or in GetDataDirectory, so the name, folder and
            ' full path all throw for them.
            Case Else
                Throw New InvalidOperationException()
        End Select

        Return typeDonnees
    End Function

    Friend Shared Function GetDataDirectory(ByVal typeAutreDonnees As enumTypeAutreDonnees) As String
        Dim folder As String
        Select Case typeAutreDonnees
            ' HistoriqueMatrice and Habillage share the Matrice application folder, and
            ' HistoriqueCadastre and Travail share the Cadastre one, so these files sit next to
            ' those application databases.
            Case enumTypeAutreDonnees.HistoriqueMatrice, enumTypeAutreDonnees.Habillage
                folder = "Donnees\GOmatrice"
            Case enumTypeAutreDonnees.HistoriqueCadastre, enumTypeAutreDonnees.Travail
                folder = "Donnees\GOcadastre"
            Case enumTypeAutreDonnees.DossierSouce
                folder = "Sources\DossierPropriete"
            ' Shares RoleFoncier with the role database, whose lookup falls back to the first .mdb
            ' file there; that file can be this one when it is stored in .mdb format.
            Case enumTypeAutreDonnees.DossierProprieteSev
                folder = "RoleFoncier"
            Case Else
                Throw New InvalidOperationException()
        End Select

        Return folder
    End Function

    Public Enum enumTypeAutreDonnees
        None = 0
        HistoriqueCadastre
        HistoriqueMatrice
        Travail
        Habillage
        DossierSouce
        DossierProprieteSev
        GOCmd
    End Enum

End Class
