Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GOarchiveEntrepot.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property ErreurStructure() As String
            Get
                Return ResourceManager.GetString("ErreurStructure", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FormatArchivesSupprimees() As String
            Get
                Return ResourceManager.GetString("FormatArchivesSupprimees", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FormatCopieEditionPar() As String
            Get
                Return ResourceManager.GetString("FormatCopieEditionPar", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FormatCopieLecturePar() As String
            Get
                Return ResourceManager.GetString("FormatCopieLecturePar", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FormatDerniereRecup() As String
            Get
                Return ResourceManager.GetString("FormatDerniereRecup", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FormatDernierPublication() As String
            Get
                Return ResourceManager.GetString("FormatDernierPublication", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FormatDonneeEditionPar() As String
            Get
                Return ResourceManager.GetString("FormatDonneeEditionPar", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FormatEditionAnnulee() As String
            Get
                Return ResourceManager.GetString("FormatEditionAnnulee", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FormatFichierArchiveNonExistant() As String
            Get
                Return ResourceManager.GetString("FormatFichierArchiveNonExistant", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FormatMsgAutresArchives() As String
            Get
                Return ResourceManager.GetString("FormatMsgAutresArchives", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FormatPubliéPar() As String
            Get
                Return ResourceManager.GetString("FormatPubliéPar", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FormatVerrouilleDepuis() As String
            Get
                Return ResourceManager.GetString("FormatVerrouilleDepuis", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelADiffuser() As String
            Get
                Return ResourceManager.GetString("LabelADiffuser", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelAnnulee() As String
            Get
                Return ResourceManager.GetString("LabelAnnulee", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelAttente() As String
            Get
                Return ResourceManager.GetString("LabelAttente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelCode() As String
            Get
                Return ResourceManager.GetString("LabelCode", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelCompletee() As String
            Get
                Return ResourceManager.GetString("LabelCompletee", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelDiffusionWeb() As String
            Get
                Return ResourceManager.GetString("LabelDiffusionWeb", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelDonneesPubliees() As String
            Get
                Return ResourceManager.GetString("LabelDonneesPubliees", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelEnAttente() As String
            Get
                Return ResourceManager.GetString("LabelEnAttente", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelEnCours() As String
            Get
                Return ResourceManager.GetString("LabelEnCours", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelEnvoyee() As String
            Get
                Return ResourceManager.GetString("LabelEnvoyee", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelErreur() As String
            Get
                Return ResourceManager.GetString("LabelErreur", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelFichier() As String
            Get
                Return ResourceManager.GetString("LabelFichier", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelId() As String
            Get
                Return ResourceManager.GetString("LabelId", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelInfoArchive() As String
            Get
                Return ResourceManager.GetString("LabelInfoArchive", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelJeuDeDonne() As String
            Get
                Return ResourceManager.GetString("LabelJeuDeDonne", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelNombreFichier() As String
            Get
                Return ResourceManager.GetString("LabelNombreFichier", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelNonDetermine() As String
            Get
                Return ResourceManager.GetString("LabelNonDetermine", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelNote() As String
            Get
                Return ResourceManager.GetString("LabelNote", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelPublication() As String
            Get
                Return ResourceManager.GetString("LabelPublication", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelPublieDuPoste() As String
            Get
                Return ResourceManager.GetString("LabelPublieDuPoste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelPublieLe() As String
            Get
                Return ResourceManager.GetString("LabelPublieLe", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelPubliePar() As String
            Get
                Return ResourceManager.GetString("LabelPubliePar", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelRecupEditionLe() As String
            Get
                Return ResourceManager.GetString("LabelRecupEditionLe", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelTerritoire() As String
            Get
                Return ResourceManager.GetString("LabelTerritoire", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelTerritoire1() As String
            Get
                Return ResourceManager.GetString("LabelTerritoire1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelTous() As String
            Get
                Return ResourceManager.GetString("LabelTous", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelTousLesTerritoires() As String
            Get
                Return ResourceManager.GetString("LabelTousLesTerritoires", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelWebNon() As String
            Get
                Return ResourceManager.GetString("LabelWebNon", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LabelWebOui() As String
            Get
                Return ResourceManager.GetString("LabelWebOui", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgAAutoriserParAdmin() As String
            Get
                Return ResourceManager.GetString("MsgAAutoriserParAdmin", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgAnnulationEdition() As String
            Get
                Return ResourceManager.GetString("MsgAnnulationEdition", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgArchiveNonSupprimee() As String
            Get
                Return ResourceManager.GetString("MsgArchiveNonSupprimee", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgArchiveSupprimee() As String
            Get
                Return ResourceManager.GetString("MsgArchiveSupprimee", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgAucuneArchiveSupprimee() As String
            Get
                Return ResourceManager.GetString("MsgAucuneArchiveSupprimee", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgAucuneCopie() As String
            Get
                Return ResourceManager.GetString("MsgAucuneCopie", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgAucuneDonnee() As String
            Get
                Return ResourceManager.GetString("MsgAucuneDonnee", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgAucunMiseAJour() As String
            Get
                Return ResourceManager.GetString("MsgAucunMiseAJour", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgAucunTerritoire() As String
            Get
                Return ResourceManager.GetString("MsgAucunTerritoire", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgAucunTerritoireLocal() As String
            Get
                Return ResourceManager.GetString("MsgAucunTerritoireLocal", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgCopieAJour() As String
            Get
                Return ResourceManager.GetString("MsgCopieAJour", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgCopieAncienne() As String
            Get
                Return ResourceManager.GetString("MsgCopieAncienne", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgDejaDiffuse() As String
            Get
                Return ResourceManager.GetString("MsgDejaDiffuse", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgDiffusionPrevue() As String
            Get
                Return ResourceManager.GetString("MsgDiffusionPrevue", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgDisponibleEdition() As String
            Get
                Return ResourceManager.GetString("MsgDisponibleEdition", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgDisponibleLectureSeule() As String
            Get
                Return ResourceManager.GetString("MsgDisponibleLectureSeule", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgDonneesNonRecuperees() As String
            Get
                Return ResourceManager.GetString("MsgDonneesNonRecuperees", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgDonneesRecuperees() As String
            Get
                Return ResourceManager.GetString("MsgDonneesRecuperees", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgDonneesVerroullees() As String
            Get
                Return ResourceManager.GetString("MsgDonneesVerroullees", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgEditionAnnulee() As String
            Get
                Return ResourceManager.GetString("MsgEditionAnnulee", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgEmplacementExistePas() As String
            Get
                Return ResourceManager.GetString("MsgEmplacementExistePas", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgFichierArchSupp() As String
            Get
                Return ResourceManager.GetString("MsgFichierArchSupp", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgModifPerdues() As String
            Get
                Return ResourceManager.GetString("MsgModifPerdues", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgOPerationAdmin() As String
            Get
                Return ResourceManager.GetString("MsgOPerationAdmin", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgPremiereArchive() As String
            Get
                Return ResourceManager.GetString("MsgPremiereArchive", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgRecupEditionAnnulee() As String
            Get
                Return ResourceManager.GetString("MsgRecupEditionAnnulee", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgSelectionnerTerr() As String
            Get
                Return ResourceManager.GetString("MsgSelectionnerTerr", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgStructureCreee() As String
            Get
                Return ResourceManager.GetString("MsgStructureCreee", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgTerritoireNonAutorise() As String
            Get
                Return ResourceManager.GetString("MsgTerritoireNonAutorise", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property QuesAnnulerEdition() As String
            Get
                Return ResourceManager.GetString("QuesAnnulerEdition", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property QuesDiffuserAutreArchive() As String
            Get
                Return ResourceManager.GetString("QuesDiffuserAutreArchive", resourceCulture)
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
        
        Friend ReadOnly Property QuesRecupArchive() As String
            Get
                Return ResourceManager.GetString("QuesRecupArchive", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property QuesRecupArchiveCopieEdition() As String
            Get
                Return ResourceManager.GetString("QuesRecupArchiveCopieEdition", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property QuesRecupCopieEdition() As String
            Get
                Return ResourceManager.GetString("QuesRecupCopieEdition", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property QuesRecupCopieLecture() As String
            Get
                Return ResourceManager.GetString("QuesRecupCopieLecture", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property QuesRecupCopieLectureAcces() As String
            Get
                Return ResourceManager.GetString("QuesRecupCopieLectureAcces", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property QuesRecupEditionExiste() As String
            Get
                Return ResourceManager.GetString("QuesRecupEditionExiste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property QuesSuppressionArchive() As String
            Get
                Return ResourceManager.GetString("QuesSuppressionArchive", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TitleAnnulerEdition() As String
            Get
                Return ResourceManager.GetString("TitleAnnulerEdition", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TitleAvertissement() As String
            Get
                Return ResourceManager.GetString("TitleAvertissement", resourceCulture)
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
        
        Friend ReadOnly Property TitlePublierDonnees() As String
            Get
                Return ResourceManager.GetString("TitlePublierDonnees", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TitleRecupArchive() As String
            Get
                Return ResourceManager.GetString("TitleRecupArchive", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TitleStructureCreee() As String
            Get
                Return ResourceManager.GetString("TitleStructureCreee", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TitleSupprimerArchive() As String
            Get
                Return ResourceManager.GetString("TitleSupprimerArchive", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
