' Plays the part of a program that calls Daltatia.GOarchive.Application through COM: it creates Basic or Reception by name
' with CreateObject, as a COM client does, calls the method its arguments name late-bound, and
' prints the result. Under Mono there is no COM: CreateObject finds the class by its full name in
' the assemblies beside this program.
'   ComClient ouvrir CODE PAQUET | fermer CODE PAQUET | reception PAQUET CODE1 [CODE2 ...]
Module ComClient

    <STAThread>
    Function Main(ByVal args() As String) As Integer
        Dim result As Object
        If args.Length >= 3 AndAlso args(0) = "ouvrir" Then
            Dim basic As Object = CreateObject("Daltatia.GOarchive.Application.Basic")
            result = basic.VerifierOuvrirTerr(args(1), args(2))
        ElseIf args.Length >= 3 AndAlso args(0) = "fermer" Then
            Dim basic As Object = CreateObject("Daltatia.GOarchive.Application.Basic")
            result = basic.VerifierFermerTerr(args(1), args(2))
        ElseIf args.Length >= 3 AndAlso args(0) = "reception" Then
            Dim reception As Object = CreateObject("Daltatia.GOarchive.Application.Reception")
            Dim codes(args.Length - 3) As String
            Array.Copy(args, 2, codes, 0, codes.Length)
            result = reception.VerifierOuvrirTerr(codes, args(1))
        Else
            Console.Error.WriteLine("usage: ComClient ouvrir CODE PAQUET | fermer CODE PAQUET | reception PAQUET CODE1 [CODE2 ...]")
            Return 2
        End If
        Console.WriteLine("{0}: {1}", args(0), result)
        Return 0
    End Function

End Module
