' Message-only exception types; DonneesApplication throws InvalidApplicationException when its
' application type maps to no database name.
Namespace TerritoiresException
Public Class InvalidApplicationException
    Inherits Exception
    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class ApplicationExistException
    Inherits Exception
    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

End Namespace
