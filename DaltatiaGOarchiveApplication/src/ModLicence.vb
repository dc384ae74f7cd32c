Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.Linq

Imports Microsoft.Win32

Imports Daltatia.Licence

Imports Daltatia.GOarchive.Entrepot

Public Enum EntrepotTerrActionEnum
    AucuneAction
    NonDefiniEntrepot
    RecupererMiseAJour
    RecupererCopieEdition

End Enum

Friend Module ModLicence

#Region "Constants"
    Friend Const HKEY_LOCAL_GOAZIMUT As String = "HKEY_LOCAL_MACHINE\Software\GOazimut\"
#End Region

#Region "Variables"
    Private _licence As Licence.AzLicence


#End Region

#Region "Structures"
    Public Class StructInfoProduit
        Implements IComparable, IComparable(Of StructInfoProduit), IEquatable(Of StructInfoProduit)

        Public Property NomProduit As String
        Public Property IdProduit As Integer
        Public Property Increment As Integer
        Public Property PartieDroiteCle As Integer
        Public Property LongueurMinCle As Integer

        Public Sub New()
        End Sub

        Public Sub New(sNomProduit As String, iIdProduit As Integer, iIncrement As Integer, iPartieDroiteCle As Integer, iLongueurMinCle As Integer)
            NomProduit = sNomProduit
            IdProduit = iIdProduit
            Increment = iIncrement
            PartieDroiteCle = iPartieDroiteCle
            LongueurMinCle = iLongueurMinCle
        End Sub


        Public Overrides Function Equals(obj As [Object]) As Boolean
            Return IEquatable_Equals(DirectCast(obj, StructInfoProduit))
        End Function

        Private Function IEquatable_Equals(other As StructInfoProduit) As Boolean Implements IEquatable(Of StructInfoProduit).Equals
            If other Is Nothing Then
                Return False
            End If
            Return NomProduit = other.NomProduit
        End Function

        Public Function CompareTo(obj As [Object]) As Integer Implements IComparable.CompareTo
            Return CompareTo(DirectCast(obj, StructInfoProduit))
        End Function

        Public Function CompareTo(other As StructInfoProduit) As Integer Implements IComparable(Of StructInfoProduit).CompareTo
            Return NomProduit.CompareTo(other.NomProduit)
        End Function
    End Class
#End Region

    Public InfoProduit As New List(Of StructInfoProduit)() From {New StructInfoProduit("GOcadastre structuration", 352, 2, 3, 4), New StructInfoProduit("GOcadastre consultation", 420, 2, 3, 4), New StructInfoProduit("GOmapview", 205, 1, 3, 4), New StructInfoProduit("GOconvMAMM", -1, 1, 3, 4), New StructInfoProduit("GOmatrice Ancien AssLotMat", 476, 2, 3, 4), New StructInfoProduit("GOmatrice", 776, 2, 3, 4), New StructInfoProduit("GOmatrice Integration", 674, 2, 4, 4), New StructInfoProduit("GOconvANNO", 243, 2, 3, 4), New StructInfoProduit("NumerisationTNR", 513, 2, 3, 4), New StructInfoProduit("Utilitaire matricules", 607, 2, 3, 4), New StructInfoProduit("GOcontact", 964, 2, 4, 4), New StructInfoProduit("GOurbanisme", 857, 2, 3, 4), New StructInfoProduit("GOrole", 365, 2, 3, 4), New StructInfoProduit("GOdossier", 499, 2, 3, 4), New StructInfoProduit("GOgml", 141, 2, 3, 4), New StructInfoProduit("GOconvNorme", 545, 2, 3, 4), New StructInfoProduit("GOentrepot", 739, 2, 3, 4), New StructInfoProduit("GOnetLink", 161, 2, 3, 4), New StructInfoProduit("GOinfra", 294, 2, 3, 4), New StructInfoProduit("GOnet Flex", 990, 2, 3, 4)}

#Region " Fonctions "
    Friend Function GetLicence(applicationName As String) As Licence.AzLicence
        If _licence Is Nothing Then
            _licence = New Licence.AzLicence()
        End If


        Dim idx As StructInfoProduit = InfoProduit.First(Function(i) i.NomProduit = applicationName)
        _licence.NomProduit = idx.NomProduit
        _licence.IDProduit = idx.IdProduit

        Return _licence
    End Function

    Friend Function VerifierLicence(ByVal applicationName As String, ByVal verifierTerritoire As Boolean) As Boolean
        Dim oLicence As Licence.AzLicence = GetLicence(applicationName)
        Dim cle As String = CleAleatoire()

        If GenereClePartage(cle) <> oLicence.ClePartage(cle) Then
            MessageBox.Show( _
                            My.Resources.MsgLicence1, _
                            My.Resources.MsgLicenceTitre, _
                             MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation _
                            )
            Return False
        End If
        If oLicence.VerifierLicence(True, False) = False Then
            MessageBox.Show( _
                         My.Resources.MsgLicence2, _
                         My.Resources.MsgLicenceTitre, _
                          MessageBoxButtons.OK, _
                         MessageBoxIcon.Exclamation _
                         )
            Return False
        End If

        If verifierTerritoire Then
            Dim licTerritoires As Licence.AzLicTerritoire = oLicence.LicenceTerritoires

            If licTerritoires.Territoires.Count = 0 Then
                'afficher la fenetre pour preciser le fichier de la licence des territoires
                Return DisplayFunction.SelectionFichierLicenceTerritoire(oLicence)
            End If
        End If

        Return True
    End Function
    Friend Function VerifierLicenceTerritoire(codeMunicipalite As String) As Boolean
        If _licence.VerifierTerritoire(codeMunicipalite) = False Then
            MessageBox.Show( _
                            My.Resources.MsgLicence2, _
                            My.Resources.MsgLicenceTitre, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation _
                            )

            Return False
        End If
        Return True
    End Function

    Public Function GetComputerName() As String
        Return System.Environment.MachineName
    End Function

    Friend Function GetIndexProduit(sNomProduit As String) As Integer
        Return InfoProduit.IndexOf(New StructInfoProduit() With {.NomProduit = sNomProduit})
    End Function

    Public Function CleAleatoire() As String
        Randomize()
        Return Int((8999999 * Rnd()) + 1000000)
    End Function


    Public Function GenereClePartage(sSharedKey As String) As String
        Return Codifie(sSharedKey, 98)
    End Function

    Public Function Codifie(Txt As String, inc As Int16) As String
        Dim Code As String
        Dim j As Integer

        Dim i As Integer = 0
        Dim sNewCar As String
        If Not String.IsNullOrEmpty(Txt) Then i = Txt.Length

        Code = ""

        For j = 0 To i - 1
            sNewCar = Microsoft.VisualBasic.Chr((150 + j) Mod 255) & _
               Microsoft.VisualBasic.Chr((Microsoft.VisualBasic.Asc(Txt) + inc + j) Mod 255)
            Code += sNewCar
            Txt = Microsoft.VisualBasic.Right(Txt, i - j - 1)
        Next

        Return Code
    End Function

    Public Function Decode(Txt As String, inc As Int16) As String
        Dim Code As String
        Dim j As Integer

        Dim i As Integer = 0
        Dim iValCar As Integer
        If Not String.IsNullOrEmpty(Txt) Then i = Txt.Length

        iValCar = 0
        Code = ""
        For j = 0 To i - 1
            If j Mod 2 = 1 Then
                iValCar = CInt((Microsoft.VisualBasic.Asc(Txt) - inc - (j - 1) / 2) Mod 255)
                If iValCar < 0 Then iValCar = 255 + iValCar
                Code += Microsoft.VisualBasic.Chr(iValCar)
            End If

            Txt = Microsoft.VisualBasic.Right(Txt, i - j - 1)
        Next
        Return Code
    End Function

    Private Function Entier(ch As String) As String
        'conversion d'un binaire en decimal
        Dim I, i_long, decimal1 As Integer
        Dim bit, y As String

        i_long = Microsoft.VisualBasic.Len(ch)
        y = ch
        decimal1 = 0

        For I = 0 To i_long - 1
            bit = Microsoft.VisualBasic.Left(y, 1)
            decimal1 += Int(bit) * (2 ^ I)
            y = Microsoft.VisualBasic.Right(y, Microsoft.VisualBasic.Len(y) - 1)
        Next I

        Entier = Microsoft.VisualBasic.Format(decimal1, "000")

    End Function

    Public Function GenereCle(sNomProduit As String, sNomPoste As String, sNumAleatoire As String, ByRef sOptAllowed As String, Optional ByRef bOptAll As Boolean = False) As String
        Dim Boucle, longueur, valchar, iIdxProduit As Integer
        Dim temp, Code As String

        iIdxProduit = GetIndexProduit(sNomProduit)

        valchar = 0
        longueur = Microsoft.VisualBasic.Len(sNomPoste)
        temp = sNomPoste
        For Boucle = 0 To longueur - 1
            valchar = valchar + Microsoft.VisualBasic.Asc(temp) + InfoProduit(iIdxProduit).Increment
            temp = Microsoft.VisualBasic.Right(temp, longueur - Boucle - 1)
        Next

        If Microsoft.VisualBasic.Len(sOptAllowed) > 3 Then
            sOptAllowed = Microsoft.VisualBasic.Left(sOptAllowed, 3)
        Else
            sOptAllowed = Microsoft.VisualBasic.Left("000", 3 - Microsoft.VisualBasic.Len(sOptAllowed)) & sOptAllowed
        End If

        valchar = valchar + Microsoft.VisualBasic.Val(sNumAleatoire) + 10

        Select Case sNomProduit
            Case "GOconvMAMM"
                Code = Entier(sOptAllowed)

            Case "GOmatrice Integration", "GOcontact"
                Code = CDbl(sOptAllowed) + InfoProduit(iIdxProduit).IdProduit
                Code = Math.Abs(-CInt(bOptAll)) + 5 & Code

            Case Else
                Code = CDbl(sOptAllowed) + InfoProduit(iIdxProduit).IdProduit
        End Select

        Return Microsoft.VisualBasic.Hex(valchar) & Code
    End Function

    Public Function Flip(pTxt As String) As String
        Dim s As String = ""
        For i As Integer = pTxt.Length - 1 To 0 Step -1
            s &= pTxt.Substring(i, 1)
        Next
        Return s
    End Function

    Public Function CodifieTerritoire(sNomProduit As String, sNomPoste As String, pListeTerr As ArrayList) As String
        Dim s As String = ""
        Dim iIdxProduit As Integer = GetIndexProduit(sNomProduit)

        s = sNomPoste.ToUpper()
        s &= "|" & sNomProduit
        s &= "|" & Now().ToString()

        For i As Integer = 0 To pListeTerr.Count - 1
            s = s & "|" & pListeTerr(i)
        Next

        Return Codifie(Flip(s), CShort(InfoProduit(iIdxProduit).Increment))
    End Function

    Public Function DecodeTerritoire(ByRef sNomProduit As String, ByRef sNomPoste As String, pEncodedTerr As String) As ArrayList
        Dim s As String = ""
        Dim a As New ArrayList()
        Dim iIdxProduit As Integer = GetIndexProduit(sNomProduit)

        s = Flip(Decode(pEncodedTerr, CShort(InfoProduit(iIdxProduit).Increment)))

        Dim tab As String() = s.Split("|"c)

        If tab.Length > 2 Then
            If (sNomPoste.ToUpper() = tab(0).ToUpper() And sNomProduit = tab(1)) Then
                For i As Integer = 3 To tab.Length - 1
                    a.Add(tab(i))
                Next
            End If

            sNomPoste = tab(0)
            sNomProduit = tab(1)
        End If

        Return a
    End Function
#End Region
End Module
