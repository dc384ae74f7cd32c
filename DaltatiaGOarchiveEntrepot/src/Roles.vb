' Roles loads every row of AzRole into a list ordered by NomRole, building each Role from the open
' reader.
Imports System.Data.Common

<ComClass(Roles.ClassId, Roles.InterfaceId, Roles.EventsId)>
Public Class Roles
    Inherits List(Of Role)

#Region "COM GUIDs"
    Public Const ClassId As String = "61904981-69f2-4902-ada8-83ee1184ca4d"
    Public Const InterfaceId As String = "77ed3bfd-d184-44f9-88bd-3880dd4a0428"
    Public Const EventsId As String = "b7ee0ce1-ef25-4ace-967f-8acb09da0883"
#End Region
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The connection must already be open; the reader is closed once all rows are read so the
    ''' connection can run other commands.
    ''' </summary>
    Public Sub New(ByVal conn As DbConnection)
        With conn
            Dim cmd As DbCommand = .CreateCommand
            cmd.CommandText = "SELECT * FROM AzRole ORDER BY NomRole"
            Dim reader As DbDataReader = cmd.ExecuteReader

            While reader.Read
                Me.Add(New Role(reader))
            End While
            reader.Close()

        End With

    End Sub

End Class
