Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Daltatia.GOarchive.Application.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Remplace la propriété CurrentUICulture du thread actuel pour toutes
        '''  les recherches de ressources à l'aide de cette classe de ressource fortement typée.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property DescSelectionEmplacement() As String
            Get
                Return ResourceManager.GetString("DescSelectionEmplacement", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrInitEntrepot() As String
            Get
                Return ResourceManager.GetString("ErrInitEntrepot", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FormatContactAdmin() As String
            Get
                Return ResourceManager.GetString("FormatContactAdmin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FormatEditionAnnulee() As String
            Get
                Return ResourceManager.GetString("FormatEditionAnnulee", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LabelId() As String
            Get
                Return ResourceManager.GetString("LabelId", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MesAucunPaquet() As String
            Get
                Return ResourceManager.GetString("MesAucunPaquet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MesAucunTerrCodeMuni() As String
            Get
                Return ResourceManager.GetString("MesAucunTerrCodeMuni", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MesReceptionTerr() As String
            Get
                Return ResourceManager.GetString("MesReceptionTerr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgAdminRequisDiffusion() As String
            Get
                Return ResourceManager.GetString("MsgAdminRequisDiffusion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgAjoutCompte() As String
            Get
                Return ResourceManager.GetString("MsgAjoutCompte", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgAnnulationEdition() As String
            Get
                Return ResourceManager.GetString("MsgAnnulationEdition", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgAucunAdmin() As String
            Get
                Return ResourceManager.GetString("MsgAucunAdmin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgAucunePermission() As String
            Get
                Return ResourceManager.GetString("MsgAucunePermission", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgFichierLicExists() As String
            Get
                Return ResourceManager.GetString("MsgFichierLicExists", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgFichierLicInvalid() As String
            Get
                Return ResourceManager.GetString("MsgFichierLicInvalid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgFichierLicNotFound() As String
            Get
                Return ResourceManager.GetString("MsgFichierLicNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgLicence1() As String
            Get
                Return ResourceManager.GetString("MsgLicence1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgLicence2() As String
            Get
                Return ResourceManager.GetString("MsgLicence2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgLicenceNoTerr() As String
            Get
                Return ResourceManager.GetString("MsgLicenceNoTerr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgLicenceNoTerrTitre() As String
            Get
                Return ResourceManager.GetString("MsgLicenceNoTerrTitre", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgLicenceTitre() As String
            Get
                Return ResourceManager.GetString("MsgLicenceTitre", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgPermissionLectureSeule() As String
            Get
                Return ResourceManager.GetString("MsgPermissionLectureSeule", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgPublierEditionAnnulee() As String
            Get
                Return ResourceManager.GetString("MsgPublierEditionAnnulee", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgRecupEditionAnnulee() As String
            Get
                Return ResourceManager.GetString("MsgRecupEditionAnnulee", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgTerritoireActive1() As String
            Get
                Return ResourceManager.GetString("MsgTerritoireActive1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgTerritoireActiveN() As String
            Get
                Return ResourceManager.GetString("MsgTerritoireActiveN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgTerritoireSansLicence() As String
            Get
                Return ResourceManager.GetString("MsgTerritoireSansLicence", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgVersionInterneTerritoireLicence() As String
            Get
                Return ResourceManager.GetString("MsgVersionInterneTerritoireLicence", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuesCreationBD() As String
            Get
                Return ResourceManager.GetString("QuesCreationBD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuesCreationTerr() As String
            Get
                Return ResourceManager.GetString("QuesCreationTerr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuesCreationUtil() As String
            Get
                Return ResourceManager.GetString("QuesCreationUtil", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuesDefEmplacement() As String
            Get
                Return ResourceManager.GetString("QuesDefEmplacement", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuesDonneesDiffusion() As String
            Get
                Return ResourceManager.GetString("QuesDonneesDiffusion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuesDonneesDisponible() As String
            Get
                Return ResourceManager.GetString("QuesDonneesDisponible", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuesMiseAJourMaintenant() As String
            Get
                Return ResourceManager.GetString("QuesMiseAJourMaintenant", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuesPublierMaintenant() As String
            Get
                Return ResourceManager.GetString("QuesPublierMaintenant", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuesRecupererMaintenant() As String
            Get
                Return ResourceManager.GetString("QuesRecupererMaintenant", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuesSupprimerDonneesLocales() As String
            Get
                Return ResourceManager.GetString("QuesSupprimerDonneesLocales", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TitleBDEntrepot() As String
            Get
                Return ResourceManager.GetString("TitleBDEntrepot", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TitleCopieLocale() As String
            Get
                Return ResourceManager.GetString("TitleCopieLocale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TitleEmplacement() As String
            Get
                Return ResourceManager.GetString("TitleEmplacement", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TitleErr() As String
            Get
                Return ResourceManager.GetString("TitleErr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TitleFichierLic() As String
            Get
                Return ResourceManager.GetString("TitleFichierLic", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TitlePublierDonnees() As String
            Get
                Return ResourceManager.GetString("TitlePublierDonnees", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
