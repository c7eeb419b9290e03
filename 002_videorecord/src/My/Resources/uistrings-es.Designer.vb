Option Strict On
Option Explicit On


Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class uistrings_es
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("videorecord.uistrings-es", GetType(uistrings_es).Assembly)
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
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property audioLabel() As String
            Get
                Return ResourceManager.GetString("audioLabel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property audioParametersLabel() As String
            Get
                Return ResourceManager.GetString("audioParametersLabel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property audioVolumeLabel() As String
            Get
                Return ResourceManager.GetString("audioVolumeLabel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cancelButtonText() As String
            Get
                Return ResourceManager.GetString("cancelButtonText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property countdownShowBeforeRecord() As String
            Get
                Return ResourceManager.GetString("countdownShowBeforeRecord", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CountDownTitle() As String
            Get
                Return ResourceManager.GetString("CountDownTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property errorNoDevices() As String
            Get
                Return ResourceManager.GetString("errorNoDevices", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property errorOnStop() As String
            Get
                Return ResourceManager.GetString("errorOnStop", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property noAudioDeviceLabel() As String
            Get
                Return ResourceManager.GetString("noAudioDeviceLabel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property noVideoDeviceLabel() As String
            Get
                Return ResourceManager.GetString("noVideoDeviceLabel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property okButtonText() As String
            Get
                Return ResourceManager.GetString("okButtonText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property parameterShowInConferenceModeLabel() As String
            Get
                Return ResourceManager.GetString("parameterShowInConferenceModeLabel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property parameterShowInStudioModeLabel() As String
            Get
                Return ResourceManager.GetString("parameterShowInStudioModeLabel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property recordWindowTitle() As String
            Get
                Return ResourceManager.GetString("recordWindowTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property settingsWindowTitle() As String
            Get
                Return ResourceManager.GetString("settingsWindowTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property videoDevicesLabel() As String
            Get
                Return ResourceManager.GetString("videoDevicesLabel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property videoLabel() As String
            Get
                Return ResourceManager.GetString("videoLabel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property videoRecordCheckboxLabel() As String
            Get
                Return ResourceManager.GetString("videoRecordCheckboxLabel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property videoSizeLabel() As String
            Get
                Return ResourceManager.GetString("videoSizeLabel", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
