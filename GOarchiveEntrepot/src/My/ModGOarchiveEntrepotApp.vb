' Shared application-wide helpers: a lazily created warehouse manager and MRCInfos instance, plus
' display-name formatting for territories and users that looks records up through the manager.
' Each formatter tries the record's own name fields in order and, when the manager returns
' Nothing, falls back to a resource label joined with the numeric id.
Imports Daltatia.Territoires.MRCInfos

Namespace My
    ''' <summary>
    ''' Fonctions communes de l'application
    ''' </summary>
    Module ModGOarchiveEntrepotApp
        Private _manager As Daltatia.GOarchive.Entrepot.Manager
        ''' <summary>
        ''' Gestionnaire de l'entrepôt de cette application
        ''' </summary>
        Public Property Manager() As Daltatia.GOarchive.Entrepot.Manager
            Get
                ' Created on first read; because the setter accepts any value, assigning Nothing
                ' makes the next read build a fresh manager.
                If _manager Is Nothing Then
                    _manager = New Daltatia.GOarchive.Entrepot.Manager
                End If
                Return _manager
            End Get
            Set(ByVal value As Daltatia.GOarchive.Entrepot.Manager)
                _manager = value
            End Set
        End Property

        ''' <summary>
        ''' Nom du territoire
        ''' </summary>
        ''' <param name="idTerr">Id du territoire</param>
        ''' <returns>Nom du territoire</returns>
        Public Function FormatNomTerritoire(ByVal idTerr As Integer) As String
            ' Reading Manager here may create the manager on the first call.
            Dim t As Daltatia.GOarchive.Entrepot.TerritoireEntrepot = Manager.TerritoireEntrepot(idTerr)

            FormatNomTerritoire = ""
            ' The order is alias, then CodeMuni prefixed by LabelCode, then LabelTerritoire plus
            ' the id. For example, with an empty alias and CodeMuni "X", the result is LabelCode &
            ' "X".
            If (t Is Nothing) Then
                FormatNomTerritoire = My.Resources.LabelTerritoire & idTerr
            ElseIf t.AliasTerritoire <> "" Then
                FormatNomTerritoire = t.AliasTerritoire
            ElseIf t.CodeMuni <> "" Then
                FormatNomTerritoire = My.Resources.LabelCode & t.CodeMuni
            Else
                FormatNomTerritoire = My.Resources.LabelTerritoire & idTerr
            End If

        End Function


        ''' <summary>
        ''' Nom (identifiant) de l'utilisteur
        ''' </summary>
        ''' <param name="idUtil">identifiant de l'utilisateur</param>
        ''' <returns>utilisateur</returns>
        Public Function FormatNomUtilisateur(ByVal idUtil As Integer) As String
            Dim t As Daltatia.GOarchive.Entrepot.Utilisateur = Manager.Utilisateur(idUtil)
            FormatNomUtilisateur = ""
            ' An unknown id gives LabelId & idUtil. A user with an empty NomUtilisateur falls back
            ' to the Utilisateur field.
            If (t Is Nothing) Then
                FormatNomUtilisateur = My.Resources.LabelId & idUtil
            ElseIf t.NomUtilisateur <> "" Then
                FormatNomUtilisateur = t.NomUtilisateur
            Else
                FormatNomUtilisateur = t.Utilisateur
            End If


        End Function

        Private _mrcInfos As Daltatia.Territoires.MRCInfos
        ''' <summary>
        ''' Propriété des territoires 
        ''' </summary>
        Public ReadOnly Property MRCInfos() As Daltatia.Territoires.MRCInfos
            Get
                ' Built once on first read and then reused, since the property has no setter.
                If (_mrcInfos Is Nothing) Then
                    _mrcInfos = New Daltatia.Territoires.MRCInfos
                End If
                Return _mrcInfos
            End Get
        End Property


    End Module

End Namespace
