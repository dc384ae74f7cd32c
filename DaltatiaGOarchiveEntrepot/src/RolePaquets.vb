' RolePaquet maps one row of AzRolePaquet, linking a role to a package with an access level kept
' as a short code, and inserts, updates or deletes that row on a given connection. An IdRolePaquet
' of -1 marks a link with no row yet: Store inserts it and reads back the new key, and Delete sets
' it back to -1. RolePaquets gathers the links of one role, and Init grants one access level to a
' set of packages in memory only.
Imports System.Data.Common

<ComClass(RolePaquet.ClassId, RolePaquet.InterfaceId, RolePaquet.EventsId)>
Public Class RolePaquet
    Implements IArchiveDbObject

#Region "COM GUIDs"
    Public Const ClassId As String = "38978f05-96c9-455b-87d1-bd2d8f8decac"
    Public Const InterfaceId As String = "7bc23586-3971-4ed6-8f96-ed9a02d1893a"
    Public Const EventsId As String = "1e749d63-6674-4735-9228-ab17c8657cdb"
#End Region
    ''' <summary>
    ''' -1 means no database row exists yet; Store chooses between INSERT and UPDATE on this value.
    ''' </summary>
    Public IdRolePaquet As Integer = -1
    Public IdRole As Integer = -1
    Public IdPaquet As Integer = -1
    ''' <summary>
    ''' Holds "" for no access, "RO" or "RW"; the Acces property converts between these codes and
    ''' Role.AccesEnum, and Store writes the code itself.
    ''' </summary>
    Public _acces As String = ""

    Public Sub New()
    End Sub
    ''' <summary>
    ''' The reader must be positioned on a row that has the IdRolePaquet, IdRole, IdPaquet and Acces
    ''' columns.
    ''' </summary>
    Public Sub New(ByVal reader As System.Data.Common.DbDataReader)
        IdRolePaquet = GetValue(reader, "IdRolePaquet")
        IdRole = GetValue(reader, "IdRole")
        IdPaquet = GetValue(reader, "IdPaquet")
        _acces = GetValue(reader, "Acces")
    End Sub

    Public Property Acces() As Role.AccesEnum
        Get
            Select Case _acces
                Case ""
                    Return Role.AccesEnum.None
                Case "RO"
                    Return Role.AccesEnum.ReadOnly
                Case "RW"
                    Return Role.AccesEnum.ReadWrite
            End Select

        End Get
        Set(ByVal value As Role.AccesEnum)
            Select Case value
                Case Role.AccesEnum.None
                    _acces = ""
                Case Role.AccesEnum.ReadOnly
                    _acces = "RO"
                Case Role.AccesEnum.ReadWrite
                    _acces = "RW"
            End Select

        End Set
    End Property

    Public Sub Store(ByVal conn As DbConnection) Implements [IArchiveDbObject].Store
        Dim param As DbParameter
        Dim cmd As DbCommand
        cmd = conn.CreateCommand

        ' Parameters are added in the same order as the columns in both statements, and the key is
        ' added last so that it follows the SET values in the update.
        param = CreateParameter("@IdRole", OleDb.OleDbType.VarWChar, IdRole)
        cmd.Parameters.Add(param)
        param = CreateParameter("@IdPaquet", OleDb.OleDbType.VarWChar, IdPaquet)
        cmd.Parameters.Add(param)
        param = CreateParameter("@Acces", OleDb.OleDbType.VarWChar, _acces)
        cmd.Parameters.Add(param)

        If IdRolePaquet = -1 Then
            cmd.CommandText = "INSERT INTO AzRolePaquet (IdRole,IdPaquet, Acces) VALUES (?, ?, ?);"
        Else
            cmd.CommandText = "UPDATE AzRolePaquet SET " & _
                AddSetParameter("IdRole") & "," & _
                AddSetParameter("IdPaquet") & "," & _
                AddSetParameter("Acces") & " WHERE " & _
                AddSetParameter("IdRolePaquet")
            param = CreateParameter("@IdRolePaquet", OleDb.OleDbType.Integer, IdRolePaquet)
            cmd.Parameters.Add(param)
        End If
        cmd.ExecuteNonQuery()
        ' Only an insert reaches this point with -1; SELECT @@IDENTITY on the same connection
        ' returns the key just generated, so later calls update or delete that row.
        If (IdRolePaquet = -1) Then
            cmd.CommandText = "SELECT @@IDENTITY;"
            IdRolePaquet = CInt(cmd.ExecuteScalar())
        End If
    End Sub

    Public Sub Delete(ByVal conn As DbConnection) Implements [IArchiveDbObject].Delete
        With conn
            Dim cmd As DbCommand = .CreateCommand
            cmd.CommandText = "DELETE FROM AzRolePaquet  WHERE " & _
                AddSetParameter("IdRolePaquet")
            Dim param As DbParameter = CreateParameter("@IdRolePaquet", OleDb.OleDbType.Integer, IdRolePaquet)
            cmd.Parameters.Add(param)
            cmd.ExecuteNonQuery()
            IdRolePaquet = -1
        End With
    End Sub
End Class
<ComClass(RolePaquets.ClassId, RolePaquets.InterfaceId, RolePaquets.EventsId)>
Public Class RolePaquets
    Inherits List(Of RolePaquet)


#Region "COM GUIDs"
    Public Const ClassId As String = "0bfbbccc-73ac-4be9-aee4-f96bd73cad76"
    Public Const InterfaceId As String = "80fa7700-5f0d-42c2-94aa-9eba10aa5b2f"
    Public Const EventsId As String = "7e6af314-90dc-48eb-af1d-3aac38db898b"
#End Region
    Private _idRole As Integer = -1

    Public Sub New()
    End Sub
    Public Sub New(ByVal ownerRole As Integer)
        _idRole = ownerRole
    End Sub
    Public ReadOnly Property IdRole() As Integer
        Get
            Return _idRole
        End Get
    End Property

    ''' <summary>
    ''' For each package, the first link in the list with the same IdPaquet gets its access
    ''' replaced; otherwise an unsaved link for this list's role is added. For example, with package
    ''' 5 held as RO, Init with packages 5 and 7 and ReadWrite sets 5 to RW and adds a new link for
    ''' 7.
    ''' </summary>
    Public Sub Init(ByVal paqs As Paquets, ByVal acces As Role.AccesEnum)
        For Each p As Paquet In paqs
            Dim paq As Paquet = p
            Dim rp As RolePaquet
            rp = (From role As RolePaquet In Me _
                  Where role.IdPaquet = paq.IdPaquet).FirstOrDefault
            If rp IsNot Nothing Then
                rp.Acces = acces
            Else
                Me.Add(New RolePaquet With {.IdPaquet = paq.IdPaquet, .IdRole = _idRole, .Acces = acces})
            End If
        Next
    End Sub
End Class
