' Stores a row of AzOperationEnCours through OLE DB and tells whether it is the running operation
' of its territory. An Operation is built empty, from a reader row, or from user, post, territory,
' package and operation type objects. Store inserts it while IdOperation is -1, or else updates it
' by id. Delete removes it by id, or else by user and post. CurrentOperation returns the
' territory's earliest row by DateDebut, and IsCurrentOperation compares that row's id with this
' one.
Imports System.Data.OleDb
Imports System.Threading
Imports System.Data.Common

<ComClass(Operation.ClassId, Operation.InterfaceId, Operation.EventsId)> _
Public Class Operation
    Implements IArchiveDbObject

    Public Const ClassId As String = "c15bc0bf-3378-467b-b87e-89404dcb56b1"
    Public Const InterfaceId As String = "061fefe1-99d3-497e-ad7e-6cb10130835e"
    Public Const EventsId As String = "a537b47a-d470-4f33-b82c-5c4e2abae68d"

    ''' <summary>
    ''' -1 marks an unstored operation: Store inserts and then reads back the generated id, and
    ''' Delete resets the field to -1.
    ''' </summary>
    Public IdOperation As Integer = -1
    Public IdUtilisateur As Integer
    Public IdTypeOperation As Integer
    Public DateDebut As Date
    Public IdTerritoire As Integer
    Public IdPaquet As Integer
    Public Poste As String

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Every column must exist in the reader, since GetValue calls GetOrdinal. A NULL column comes
    ''' back as Nothing, which the late-bound assignment turns into 0 for the integers and the
    ''' minimum Date.
    ''' </summary>
    Public Sub New(ByVal reader As DbDataReader)
        Me.IdOperation = GetValue(reader, "IdOperation")
        Me.IdUtilisateur = GetValue(reader, "IdUtilisateur")
        Me.IdTypeOperation = GetValue(reader, "IdTypeOperation")
        Me.DateDebut = GetValue(reader, "DateDebut")
        Me.IdTerritoire = GetValue(reader, "IdTerritoire")
        Me.IdPaquet = GetValue(reader, "IdPaquet")
        Me.Poste = GetValue(reader, "Poste")
    End Sub

    Public Sub New(ByVal util As Utilisateur, ByVal poste As String, ByVal terr As TerritoireEntrepot, ByVal paq As Paquet, ByVal op As TypeOperation)
        Me.IdUtilisateur = util.IdUtilisateur
        Me.Poste = poste
        Me.IdTypeOperation = op.IdTypeOperation
        Me.IdTerritoire = terr.IdTerritoire
        Me.IdPaquet = paq.IdPaquet
    End Sub

    ''' <summary>
    ''' IdOperation stays -1 here, so Delete falls through to removing every row of this user at
    ''' this post.
    ''' </summary>
    Public Sub New(ByVal util As Utilisateur, ByVal poste As String)
        'logoff, RAZ
        Me.IdUtilisateur = util.IdUtilisateur
        Me.Poste = poste
    End Sub

    Friend Sub Store(ByVal conn As Common.DbConnection) Implements IArchiveDbObject.Store
        Dim cmd As Common.DbCommand = conn.CreateCommand
        Dim parm As Common.DbParameter
        ' OLE DB binds "?" placeholders by position, not by name, so parameters are added in the
        ' same order as the INSERT columns and the SET list.
        parm = CreateParameter("@IdUtilisateur", OleDbType.Integer, Me.IdUtilisateur)
        cmd.Parameters.Add(parm)
        parm = CreateParameter("@Poste", OleDbType.VarWChar, Me.Poste)
        cmd.Parameters.Add(parm)
        parm = CreateParameter("@IdTypeOperation", OleDbType.Integer, Me.IdTypeOperation)
        cmd.Parameters.Add(parm)
        parm = CreateParameter("@IdTerritoire", OleDbType.Integer, Me.IdTerritoire)
        cmd.Parameters.Add(parm)
        parm = CreateParameter("@IdPaquet", OleDbType.Integer, Me.IdPaquet)
        cmd.Parameters.Add(parm)
        ' The start time is written as the current time on update too, so an update also changes
        ' the row's place in CurrentOperation's ordering.
        parm = CreateParameter("@DateDebut", OleDbType.Date, Now)
        cmd.Parameters.Add(parm)

        If Me.IdOperation = -1 Then
            cmd.CommandText = "INSERT INTO AzOperationEnCours (IdUtilisateur,Poste, IdTypeOperation, IdTerritoire,IdPaquet,DateDebut) VALUES ( ?, ?, ?, ?, ?, ?);"
            Me.DateDebut = Now
        Else
            cmd.CommandText = "UPDATE AzOperationEnCours SET " & _
                              AddSetParameter("IdUtilisateur") & "," & _
                              AddSetParameter("Poste") & "," & _
                              AddSetParameter("IdTypeOperation") & "," & _
                              AddSetParameter("IdTerritoire") & "," & _
                              AddSetParameter("IdPaquet") & "," & _
                              AddSetParameter("DateDebut") & _
                              " WHERE " & AddSetParameter("IdOperation")
            ' Added after the six SET parameters because its placeholder comes last, in the WHERE
            ' clause.
            parm = CreateParameter("@IdOperation", OleDbType.Integer, Me.IdOperation)
            cmd.Parameters.Add(parm)
        End If
        cmd.ExecuteNonQuery()
        If Me.IdOperation = -1 Then
            ' @@IDENTITY gives the last identity generated on this connection, which becomes the
            ' new IdOperation.
            cmd.CommandText = "SELECT @@IDENTITY;"
            Me.IdOperation = cmd.ExecuteScalar()
        End If
    End Sub

    Friend Sub Delete(ByVal conn As Common.DbConnection) Implements IArchiveDbObject.Delete
        Dim cmd As Common.DbCommand = conn.CreateCommand
        Dim parm As Common.DbParameter
        ' A stored operation is deleted by id. Otherwise user and post pick the rows, and with
        ' neither nothing is deleted and an exception is thrown.
        If Me.IdOperation <> -1 Then
            cmd.CommandText = "DELETE FROM AzOperationEnCours  WHERE " & AddSetParameter("IdOperation")
            parm = CreateParameter("@IdOperation", OleDbType.Integer, Me.IdOperation)
            cmd.Parameters.Add(parm)
        ElseIf (Me.IdUtilisateur <> -1) And (Me.Poste <> "") Then
            cmd.CommandText = "DELETE FROM AzOperationEnCours  WHERE " & _
                                                                    AddSetParameter("IdUtilisateur") & " AND " & _
                              AddSetParameter("Poste")
            parm = CreateParameter("@IdUtilisateur", OleDbType.Integer, Me.IdUtilisateur)
            cmd.Parameters.Add(parm)
            parm = CreateParameter("@Poste", OleDbType.VarWChar, Me.Poste)
            cmd.Parameters.Add(parm)
        Else
            Throw New Exception("Operation.Delete : information insuffisante. Aucune opération n'a été supprimée.")
        End If
        cmd.ExecuteNonQuery()
        ' Once deleted, the object counts as unstored, so a later Store inserts a new row.
        Me.IdOperation = -1
    End Sub

    Public Function IsCurrentOperation(ByVal conn As Common.DbConnection) As Boolean
        ' When the territory has no open operation this throws rather than returning False.
        Dim op As Operation = Me.CurrentOperation(conn)
        If op Is Nothing Then
            Throw New System.Exception("Aucune opération n'est en cours.")
        End If
        Return (op.IdOperation = Me.IdOperation)
    End Function

    Public Function CurrentOperation(ByVal conn As DbConnection) As Operation
        Dim op As Operation = Nothing
        Dim cmd As DbCommand = conn.CreateCommand
        ' Only the first row read is used, so the earliest DateDebut for the territory counts as
        ' the current operation.
        cmd.CommandText = "SELECT * FROM AzOperationEnCours WHERE " & _
                                                            AddSetParameter("IdTerritoire") & " ORDER BY DateDebut"
        Dim parm As OleDbParameter = CreateParameter("@IdTerritoire", OleDbType.Integer, Me.IdTerritoire)
        cmd.Parameters.Add(parm)


        Dim reader As DbDataReader = cmd.ExecuteReader()
        If reader.Read Then
            op = New Operation(reader)
        End If
        reader.Close()
        Return op
    End Function

    ''' <summary>
    ''' Blocks the calling thread for waitTime milliseconds.
    ''' </summary>
    Public Sub Wait(ByVal waitTime As Integer)
        Thread.Sleep(waitTime)
    End Sub

    
End Class
