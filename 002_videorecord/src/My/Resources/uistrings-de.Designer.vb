Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class uistrings_de
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("videorecord.uistrings-de", GetType(uistrings_de).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Remplace la propriété CurrentUICulture du thread actuel pour toutes
        '''  les consultations de ressources à l'aide de cette classe de ressource fortement typée.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Audio:.
        '''</summary>
        Friend Shared ReadOnly Property audioLabel() As String
            Get
                Return ResourceManager.GetString("audioLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à AudioFormat:.
        '''</summary>
        Friend Shared ReadOnly Property audioParametersLabel() As String
            Get
                Return ResourceManager.GetString("audioParametersLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Lautstärke:.
        '''</summary>
        Friend Shared ReadOnly Property audioVolumeLabel() As String
            Get
                Return ResourceManager.GetString("audioVolumeLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Annulieren.
        '''</summary>
        Friend Shared ReadOnly Property cancelButtonText() As String
            Get
                Return ResourceManager.GetString("cancelButtonText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Compte à rebours activé.
        '''</summary>
        Friend Shared ReadOnly Property countdownShowBeforeRecord() As String
            Get
                Return ResourceManager.GetString("countdownShowBeforeRecord", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Compte à rebours.
        '''</summary>
        Friend Shared ReadOnly Property CountDownTitle() As String
            Get
                Return ResourceManager.GetString("CountDownTitle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Achtung, es wurde kein Besuchersymbol erkannt!.
        '''</summary>
        Friend Shared ReadOnly Property errorNoDevices() As String
            Get
                Return ResourceManager.GetString("errorNoDevices", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Vorsicht, das Aufzeichnungsgerät wurde unsachgemäß entfernt!.
        '''</summary>
        Friend Shared ReadOnly Property errorOnStop() As String
            Get
                Return ResourceManager.GetString("errorOnStop", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Statut:.
        '''</summary>
        Friend Shared ReadOnly Property noAudioDeviceLabel() As String
            Get
                Return ResourceManager.GetString("noAudioDeviceLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Statut:.
        '''</summary>
        Friend Shared ReadOnly Property noVideoDeviceLabel() As String
            Get
                Return ResourceManager.GetString("noVideoDeviceLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à OK.
        '''</summary>
        Friend Shared ReadOnly Property okButtonText() As String
            Get
                Return ResourceManager.GetString("okButtonText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Im Konferenzmodus.
        '''</summary>
        Friend Shared ReadOnly Property parameterShowInConferenceModeLabel() As String
            Get
                Return ResourceManager.GetString("parameterShowInConferenceModeLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Im Studiomodus.
        '''</summary>
        Friend Shared ReadOnly Property parameterShowInStudioModeLabel() As String
            Get
                Return ResourceManager.GetString("parameterShowInStudioModeLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Please wait....
        '''</summary>
        Friend Shared ReadOnly Property recordWindowTitle() As String
            Get
                Return ResourceManager.GetString("recordWindowTitle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Parametre.
        '''</summary>
        Friend Shared ReadOnly Property settingsWindowTitle() As String
            Get
                Return ResourceManager.GetString("settingsWindowTitle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Videogerät:.
        '''</summary>
        Friend Shared ReadOnly Property videoDevicesLabel() As String
            Get
                Return ResourceManager.GetString("videoDevicesLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Video:.
        '''</summary>
        Friend Shared ReadOnly Property videoLabel() As String
            Get
                Return ResourceManager.GetString("videoLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Sollte video vidéo enregistrer.
        '''</summary>
        Friend Shared ReadOnly Property videoRecordCheckboxLabel() As String
            Get
                Return ResourceManager.GetString("videoRecordCheckboxLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à VideoSize:.
        '''</summary>
        Friend Shared ReadOnly Property videoSizeLabel() As String
            Get
                Return ResourceManager.GetString("videoSizeLabel", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
