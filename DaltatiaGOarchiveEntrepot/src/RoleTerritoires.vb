' RoleTerritoire maps one row of AzRoleTerritoire, giving a role an access level on a territory,
' and saves or deletes that row through the connection passed in. IdRoleTerritoire stays -1 until
' the row exists; Store then inserts and fetches the generated key, and Delete sets the value back
' to -1 so that a later Store inserts again. RoleTerritoires holds the links of one role, and its
' Init sets the access on a list of territories, changing matching links and adding new ones that
' still need a Store.
Imports System.Data.Common

Public Class RoleTerritoire
    Implements IArchiveDbObject

#Region "COM GUIDs"
    Public Const ClassId As String = "7cef6cbf-5b4b-4004-b7c4-7ed04af70130"
    Public Const InterfaceId As String = "c3f9f698-9ef6-44a7-805b-fb52aab1482b"
    Public Const EventsId As String = "945d191d-433a-402f-ba3d-a04ffc9ab6b5"
#End Region
    Public IdRoleTerritoire As Integer = -1
    Public IdRole As Integer = -1
    Public IdTerritoire As Integer = -1
    ''' <summary>
    ''' Access code: "" for none, "RO" for read-only, "RW" for read-write, written to the Acces
    ''' column unchanged.
    ''' </summary>
    Private _acces As String = ""

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads the four columns of the reader's current row, so Read must already have returned True.
    ''' </summary>
    Public Sub New(ByVal reader As System.Data.Common.DbDataReader)
        IdRoleTerritoire = GetValue(reader, "IdRoleTerritoire")
        IdRole = GetValue(reader, "IdRole")
        IdTerritoire = GetValue(reader, "IdTerritoire")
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

        ' The parameter order matches the column order of the INSERT and UPDATE text, with the key
        ' added last for the WHERE clause of the update.
        param = CreateParameter("@IdRole", OleDb.OleDbType.VarWChar, IdRole)
        cmd.Parameters.Add(param)
        param = CreateParameter("@IdTerritoire", OleDb.OleDbType.VarWChar, IdTerritoire)
        cmd.Parameters.Add(param)
        param = CreateParameter("@Acces", OleDb.OleDbType.VarWChar, _acces)
        cmd.Parameters.Add(param)

        If IdRoleTerritoire = -1 Then
            cmd.CommandText = "INSERT INTO AzRoleTerritoire (IdRole,IdTerritoire,Acces) VALUES (?, ?, ?);"
        Else
            cmd.CommandText = "UPDATE AzRoleTerritoire SET " & _
                AddSetParameter("IdRole") & "," & _
                AddSetParameter("IdTerritoire") & "," & _
                AddSetParameter("Acces") & " WHERE " & _
                AddSetParameter("IdRoleTerritoire")
            param = CreateParameter("@IdRoleTerritoire", OleDb.OleDbType.Integer, IdRoleTerritoire)
            cmd.Parameters.Add(param)
        End If
        cmd.ExecuteNonQuery()
        ' The key is still -1 only on the insert path; @@IDENTITY reads the key generated on this
        ' connection so the object can later be updated or deleted.
        If (IdRoleTerritoire = -1) Then
            cmd.CommandText = "SELECT @@IDENTITY;"
            IdRoleTerritoire = CInt(cmd.ExecuteScalar())
        End If
    End Sub

    Public Sub Delete(ByVal conn As DbConnection) Implements [IArchiveDbObject].Delete
        With conn
            Dim cmd As DbCommand = .CreateCommand
            cmd.CommandText = "DELETE FROM AzRoleTerritoire  WHERE " & _
                AddSetParameter("IdRoleTerritoire")
            Dim param As DbParameter = CreateParameter("@IdRoleTerritoire", OleDb.OleDbType.Integer, IdRoleTerritoire)
            cmd.Parameters.Add(param)
            cmd.ExecuteNonQuery()
            ' The row is gone, so the object is treated as new again.
            IdRoleTerritoire = -1
        End With
    End Sub
End Class
<ComClass(RoleTerritoires.ClassId, RoleTerritoires.InterfaceId, RoleTerritoires.EventsId)>
Public Class RoleTerritoires
    Inherits List(Of RoleTerritoire)

#Region "COM GUIDs"
    Public Const ClassId As String = "e09adc3c-ec5c-4c5a-8457-78c7c8b783b0"
    Public Const InterfaceId As String = "6c56081e-021e-4e35-93ed-dd7f1ac49432"
    Public Const EventsId As String = "33f8f4da-64fa-4531-a076-71d661a3d956"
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
    ''' Each item of terrs must be a TerritoireEntrepot, because IdTerritoire is read through that
    ''' type and the conversion throws for any other Territoire. A matching link gets the new
    ''' access; a missing one is added for this list's role with IdRoleTerritoire -1.
    ''' </summary>
    Public Sub Init(ByVal terrs As Territoires, ByVal acces As Role.AccesEnum)
        For Each t As Territoire In terrs
            Dim terr As TerritoireEntrepot = t
            Dim rt As RoleTerritoire
            rt = (From role As RoleTerritoire In Me _
                  Where role.IdTerritoire = terr.IdTerritoire).FirstOrDefault
            If rt IsNot Nothing Then
                rt.Acces = acces
            Else
                Me.Add(New RoleTerritoire With {.IdTerritoire = terr.IdTerritoire, .IdRole = _idRole, .Acces = acces})
            End If
        Next
    End Sub
End Class
