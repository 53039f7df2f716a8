Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "12.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ComprobarHeartBeat() As Boolean
            Get
                Return CType(Me("ComprobarHeartBeat"),Boolean)
            End Get
            Set
                Me("ComprobarHeartBeat") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5")>  _
        Public Property DesviacionPermitida() As Single
            Get
                Return CType(Me("DesviacionPermitida"),Single)
            End Get
            Set
                Me("DesviacionPermitida") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Industrias Ejemplo S.A.")>  _
        Public Property Empresa_Nombre() As String
            Get
                Return CType(Me("Empresa_Nombre"),String)
            End Get
            Set
                Me("Empresa_Nombre") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("B00000000")>  _
        Public Property Empresa_CIF() As String
            Get
                Return CType(Me("Empresa_CIF"),String)
            End Get
            Set
                Me("Empresa_CIF") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C/ Ejemplo, 1 00000 Ciudad Ejemplo (España)")>  _
        Public Property Empresa_Direccion() As String
            Get
                Return CType(Me("Empresa_Direccion"),String)
            End Get
            Set
                Me("Empresa_Direccion") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("900 000 000")>  _
        Public Property Empresa_Telefono() As String
            Get
                Return CType(Me("Empresa_Telefono"),String)
            End Get
            Set
                Me("Empresa_Telefono") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("900 000 001")>  _
        Public Property Empresa_Fax() As String
            Get
                Return CType(Me("Empresa_Fax"),String)
            End Get
            Set
                Me("Empresa_Fax") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("www.ejemplo.example")>  _
        Public Property Empresa_Web() As String
            Get
                Return CType(Me("Empresa_Web"),String)
            End Get
            Set
                Me("Empresa_Web") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("info@ejemplo.example")>  _
        Public Property Empresa_Email() As String
            Get
                Return CType(Me("Empresa_Email"),String)
            End Get
            Set
                Me("Empresa_Email") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("logo.png")>  _
        Public Property Empresa_Logo() As String
            Get
                Return CType(Me("Empresa_Logo"),String)
            End Get
            Set
                Me("Empresa_Logo") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("PesoNeto")>  _
        Public Property DatoMostrado() As String
            Get
                Return CType(Me("DatoMostrado"),String)
            End Get
            Set
                Me("DatoMostrado") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0.1")>  _
        Public Property HisteresisDesviaciones() As Single
            Get
                Return CType(Me("HisteresisDesviaciones"),Single)
            End Get
            Set
                Me("HisteresisDesviaciones") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-")>  _
        Public Property Instalacion_montador() As String
            Get
                Return CType(Me("Instalacion_montador"),String)
            End Get
            Set
                Me("Instalacion_montador") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-")>  _
        Public Property Instalacion_contacto() As String
            Get
                Return CType(Me("Instalacion_contacto"),String)
            End Get
            Set
                Me("Instalacion_contacto") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-")>  _
        Public Property Instalacion_direccion() As String
            Get
                Return CType(Me("Instalacion_direccion"),String)
            End Get
            Set
                Me("Instalacion_direccion") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-")>  _
        Public Property Instalacion_idAscensor() As String
            Get
                Return CType(Me("Instalacion_idAscensor"),String)
            End Get
            Set
                Me("Instalacion_idAscensor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-")>  _
        Public Property Instalacion_pais() As String
            Get
                Return CType(Me("Instalacion_pais"),String)
            End Get
            Set
                Me("Instalacion_pais") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-")>  _
        Public Property Instalacion_pesoCabina() As String
            Get
                Return CType(Me("Instalacion_pesoCabina"),String)
            End Get
            Set
                Me("Instalacion_pesoCabina") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-")>  _
        Public Property Instalacion_ciudad() As String
            Get
                Return CType(Me("Instalacion_ciudad"),String)
            End Get
            Set
                Me("Instalacion_ciudad") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-")>  _
        Public Property Instalacion_provincia() As String
            Get
                Return CType(Me("Instalacion_provincia"),String)
            End Get
            Set
                Me("Instalacion_provincia") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-")>  _
        Public Property Instalacion_diametroCable() As String
            Get
                Return CType(Me("Instalacion_diametroCable"),String)
            End Get
            Set
                Me("Instalacion_diametroCable") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-")>  _
        Public Property Instalacion_numCables() As String
            Get
                Return CType(Me("Instalacion_numCables"),String)
            End Get
            Set
                Me("Instalacion_numCables") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-")>  _
        Public Property Instalacion_Observaciones() As String
            Get
                Return CType(Me("Instalacion_Observaciones"),String)
            End Get
            Set
                Me("Instalacion_Observaciones") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("en-US")>  _
        Public Property Idioma() As String
            Get
                Return CType(Me("Idioma"),String)
            End Get
            Set
                Me("Idioma") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-")>  _
        Public Property Instalacion_PesoCarga() As String
            Get
                Return CType(Me("Instalacion_PesoCarga"),String)
            End Get
            Set
                Me("Instalacion_PesoCarga") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-")>  _
        Public Property Instalacion_TipoSensor() As String
            Get
                Return CType(Me("Instalacion_TipoSensor"),String)
            End Get
            Set
                Me("Instalacion_TipoSensor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Modo_Depuracion() As Byte
            Get
                Return CType(Me("Modo_Depuracion"),Byte)
            End Get
            Set
                Me("Modo_Depuracion") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Tools NG")>  _
        Public Property Nombre_Aplicacion_ToolsNG() As String
            Get
                Return CType(Me("Nombre_Aplicacion_ToolsNG"),String)
            End Get
            Set
                Me("Nombre_Aplicacion_ToolsNG") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("192.168.1.1:2000;1.2.3.4:2000")>  _
        Public ReadOnly Property DireccionesTcpIp() As String
            Get
                Return CType(Me("DireccionesTcpIp"),String)
            End Get
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.ToolsNG.My.MySettings
            Get
                Return Global.ToolsNG.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
