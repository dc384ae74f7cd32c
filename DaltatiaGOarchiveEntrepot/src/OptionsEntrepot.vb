' Holds the AzOptions rows as a list and exposes three named options as boolean properties.
' FindOption looks an option up by name ignoring case, and each getter returns False when the
' option is absent or its value is not a true word. Each setter finds or creates the option,
' writes "vrai" or "faux" and stores it through the connection given as the property argument. The
' two web-publication setters then load all packages and store the same flag on each.
Imports System.Runtime.InteropServices

<ComClass(OptionsEntrepot.ClassId, OptionsEntrepot.InterfaceId, OptionsEntrepot.EventsId)> _
Public Class OptionsEntrepot
    Inherits List(Of OptionEntrepot)

    Public Const ClassId As String = "a500c9a8-4962-4b23-9d92-9dc77d814d53"
    Public Const InterfaceId As String = "8b6f492d-44ed-48f6-95d9-c81d69fe647d"
    Public Const EventsId As String = "d1aa622c-e235-4ae6-9899-2893a7f5fbff"

    Private Const OptionDiffusionWeb As String = "Message diffusion WEB"
    Private Const OptionCreationTerrLocal As String = "Création territoire local"
    Private Const AdminRequisDiffusionWeb As String = "Admin requis diffusion WEB"


    ''' <summary>
    ''' FirstOrDefault returns Nothing when no name matches, and each getter reads that as False.
    ''' </summary>
    Public Function FindOption(ByVal optName As String) As OptionEntrepot
        Return Linq.Enumerable.FirstOrDefault(Of OptionEntrepot)(Me, Function(o) String.Compare(o.NomOption, optName, True) = 0)
    End Function

    ''' <summary>
    ''' Hidden from COM, unlike the other two properties.
    ''' </summary>
    <ComVisible(False)> _
    Public Property QuestionDiffusionWeb(Optional ByVal conn As System.Data.IDbConnection = Nothing) As Boolean
        Get
            Dim opt As OptionEntrepot = FindOption(OptionDiffusionWeb)
            Return (opt IsNot Nothing AndAlso opt.GetBooleanValue)
        End Get
        Set(value As Boolean)
            ' A missing option is created and added to the list, as in AdminiRequisDiffusionWeb.
            Dim opt As OptionEntrepot = FindOption(OptionDiffusionWeb)
            If opt Is Nothing Then
                opt = New OptionEntrepot()
                opt.NomOption = OptionDiffusionWeb
                Me.Add(opt)
            End If
            ' These two words read back through GetBooleanValue as True and False.
            opt.Valeur = IIf(value, "vrai", "faux")
            opt.Store(conn)
            'pour forcer l'affichage de la question
            Dim paqs As New Paquets(conn)
            ' Every package gets GOnetMAJ set to the new value and is stored, whether the option
            ' was turned on or off.
            For Each paq As Paquet In paqs
                paq.GOnetMAJ = value
                paq.Store(conn)
            Next
        End Set
    End Property

    Public Property AdminiRequisDiffusionWeb(Optional ByVal conn As System.Data.IDbConnection = Nothing) As Boolean
        Get
            Dim opt As OptionEntrepot = FindOption(AdminRequisDiffusionWeb)
            Return (opt IsNot Nothing AndAlso opt.GetBooleanValue)
        End Get
        Set(value As Boolean)
            Dim opt As OptionEntrepot = FindOption(AdminRequisDiffusionWeb)
            ' A missing option is created with IdOption -1, so Store inserts it, and added to the
            ' list, so the getter and later sets find it.
            If opt Is Nothing Then
                opt = New OptionEntrepot()
                opt.NomOption = AdminRequisDiffusionWeb
                Me.Add(opt)
            End If
            opt.Valeur = IIf(value, "vrai", "faux")
            opt.Store(conn)
            'pour forcer l'affichage de la question
            Dim paqs As New Paquets(conn)
            ' Every package gets GOnetMAJAdminRequis set to the new value and is stored, for both
            ' True and False.
            For Each paq As Paquet In paqs
                paq.GOnetMAJAdminRequis = value
                paq.Store(conn)
            Next
        End Set
    End Property

    ''' <summary>
    ''' The getters ignore conn and read only the list in memory; the setters write through it, so
    ''' they need a live connection.
    ''' </summary>
    Public Property CreationTerritoireLocal(Optional ByVal conn As System.Data.IDbConnection = Nothing) As Boolean
        Get
            Dim opt As OptionEntrepot = FindOption(OptionCreationTerrLocal)
            Return (opt IsNot Nothing AndAlso opt.GetBooleanValue)
        End Get
        Set(value As Boolean)
            ' Here only the option is written, created when missing. No package is flagged.
            Dim opt As OptionEntrepot = FindOption(OptionCreationTerrLocal)
            If opt Is Nothing Then
                opt = New OptionEntrepot()
                opt.NomOption = OptionCreationTerrLocal
                Me.Add(opt)
            End If
            opt.Valeur = IIf(value, "vrai", "faux")
            opt.Store(conn)
        End Set
    End Property


End Class
