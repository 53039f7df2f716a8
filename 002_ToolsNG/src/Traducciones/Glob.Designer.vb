Namespace Traducciones

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Class Glob

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ToolsNG.Glob", GetType(Glob).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to abierto.
        '''</summary>
        Public Shared ReadOnly Property abierto() As String
            Get
                Return ResourceManager.GetString("abierto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Opciones.
        '''</summary>
        Public Shared ReadOnly Property acciones() As String
            Get
                Return ResourceManager.GetString("acciones", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Actualice la aplicación para conectar con este dispositivo.
        '''</summary>
        Public Shared ReadOnly Property actualice_aplicacion_para_conectar_con_este_dispositivo() As String
            Get
                Return ResourceManager.GetString("actualice_aplicacion_para_conectar_con_este_dispositivo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Actualizar.
        '''</summary>
        Public Shared ReadOnly Property actualizar() As String
            Get
                Return ResourceManager.GetString("actualizar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Advertencia.
        '''</summary>
        Public Shared ReadOnly Property advertencia() As String
            Get
                Return ResourceManager.GetString("advertencia", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ADVERTENCIA_DESCONECCION.
        '''</summary>
        Public Shared ReadOnly Property advertencia_desconexion() As String
            Get
                Return ResourceManager.GetString("advertencia_desconexion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Advertencia desconocida.
        '''</summary>
        Public Shared ReadOnly Property advertencia_desconocida() As String
            Get
                Return ResourceManager.GetString("advertencia_desconocida", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Advertencias.
        '''</summary>
        Public Shared ReadOnly Property advertencias() As String
            Get
                Return ResourceManager.GetString("advertencias", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Se han encontrado adverencias.
        '''</summary>
        Public Shared ReadOnly Property advertencias_encontradas() As String
            Get
                Return ResourceManager.GetString("advertencias_encontradas", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ADVERTENCIAS_IREF.
        '''</summary>
        Public Shared ReadOnly Property advertencias_iref() As String
            Get
                Return ResourceManager.GetString("advertencias_iref", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ajustar.
        '''</summary>
        Public Shared ReadOnly Property ajustar() As String
            Get
                Return ResourceManager.GetString("ajustar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ajuste de cables.
        '''</summary>
        Public Shared ReadOnly Property ajuste_cables() As String
            Get
                Return ResourceManager.GetString("ajuste_cables", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ajuste de cero.
        '''</summary>
        Public Shared ReadOnly Property ajuste_cero() As String
            Get
                Return ResourceManager.GetString("ajuste_cero", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Correcto.
        '''</summary>
        Public Shared ReadOnly Property ajuste_correcto() As String
            Get
                Return ResourceManager.GetString("ajuste_correcto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Incorrecto.
        '''</summary>
        Public Shared ReadOnly Property ajuste_incorrecto() As String
            Get
                Return ResourceManager.GetString("ajuste_incorrecto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ajuste de IRef.
        '''</summary>
        Public Shared ReadOnly Property ajuste_iref() As String
            Get
                Return ResourceManager.GetString("ajuste_iref", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ajuste de load.
        '''</summary>
        Public Shared ReadOnly Property ajuste_load() As String
            Get
                Return ResourceManager.GetString("ajuste_load", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Correcto.
        '''</summary>
        Public Shared ReadOnly Property ajuste_load_correcto() As String
            Get
                Return ResourceManager.GetString("ajuste_load_correcto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ajuste de sensores.
        '''</summary>
        Public Shared ReadOnly Property ajuste_sensores() As String
            Get
                Return ResourceManager.GetString("ajuste_sensores", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ajuste de tension.
        '''</summary>
        Public Shared ReadOnly Property ajuste_tension() As String
            Get
                Return ResourceManager.GetString("ajuste_tension", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ajuste de tensión pesos brutos.
        '''</summary>
        Public Shared ReadOnly Property ajuste_tension_pesos_brutos() As String
            Get
                Return ResourceManager.GetString("ajuste_tension_pesos_brutos", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ajuste de tensión pesos netos.
        '''</summary>
        Public Shared ReadOnly Property ajuste_tension_pesos_netos() As String
            Get
                Return ResourceManager.GetString("ajuste_tension_pesos_netos", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ajustes.
        '''</summary>
        Public Shared ReadOnly Property ajustes() As String
            Get
                Return ResourceManager.GetString("ajustes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ajustes del peso.
        '''</summary>
        Public Shared ReadOnly Property ajustes_peso() As String
            Get
                Return ResourceManager.GetString("ajustes_peso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ajustes tiempo HOLD.
        '''</summary>
        Public Shared ReadOnly Property ajustes_tiempo_hold() As String
            Get
                Return ResourceManager.GetString("ajustes_tiempo_hold", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarma.
        '''</summary>
        Public Shared ReadOnly Property alarma() As String
            Get
                Return ResourceManager.GetString("alarma", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarma auxiliar.
        '''</summary>
        Public Shared ReadOnly Property alarma_auxiliar() As String
            Get
                Return ResourceManager.GetString("alarma_auxiliar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarma completo.
        '''</summary>
        Public Shared ReadOnly Property alarma_completo() As String
            Get
                Return ResourceManager.GetString("alarma_completo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarma destensado.
        '''</summary>
        Public Shared ReadOnly Property alarma_destensada() As String
            Get
                Return ResourceManager.GetString("alarma_destensada", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarma sobrecarga.
        '''</summary>
        Public Shared ReadOnly Property alarma_sobrecarga() As String
            Get
                Return ResourceManager.GetString("alarma_sobrecarga", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarma vacia.
        '''</summary>
        Public Shared ReadOnly Property alarma_vacia() As String
            Get
                Return ResourceManager.GetString("alarma_vacia", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarmas.
        '''</summary>
        Public Shared ReadOnly Property alarmas() As String
            Get
                Return ResourceManager.GetString("alarmas", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarmas/Ajustes.
        '''</summary>
        Public Shared ReadOnly Property alarmas_ajustes() As String
            Get
                Return ResourceManager.GetString("alarmas_ajustes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Alarmas.
        '''</summary>
        Public Shared ReadOnly Property alarmas_menu() As String
            Get
                Return ResourceManager.GetString("alarmas_menu", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Añadir.
        '''</summary>
        Public Shared ReadOnly Property annadir() As String
            Get
                Return ResourceManager.GetString("annadir", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Anterior.
        '''</summary>
        Public Shared ReadOnly Property anterior() As String
            Get
                Return ResourceManager.GetString("anterior", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SPAC.
        '''</summary>
        Public Shared ReadOnly Property app_name() As String
            Get
                Return ResourceManager.GetString("app_name", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to El archivo con el nombre del informe seleccionado ya existe. ¿Quiere sobrescribirlo?.
        '''</summary>
        Public Shared ReadOnly Property archivo_de_informe_existe() As String
            Get
                Return ResourceManager.GetString("archivo_de_informe_existe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Asistente de cadena.
        '''</summary>
        Public Shared ReadOnly Property asistente_cadena() As String
            Get
                Return ResourceManager.GetString("asistente_cadena", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Atención.
        '''</summary>
        Public Shared ReadOnly Property atencion() As String
            Get
                Return ResourceManager.GetString("atencion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Atrás.
        '''</summary>
        Public Shared ReadOnly Property atras() As String
            Get
                Return ResourceManager.GetString("atras", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Velocidad transmision.
        '''</summary>
        Public Shared ReadOnly Property baud_rate() As String
            Get
                Return ResourceManager.GetString("baud_rate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Average.
        '''</summary>
        Public Shared ReadOnly Property Belt_Average() As String
            Get
                Return ResourceManager.GetString("Belt_Average", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Belt configuration.
        '''</summary>
        Public Shared ReadOnly Property Belt_Config() As String
            Get
                Return ResourceManager.GetString("Belt_Config", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Belt Number.
        '''</summary>
        Public Shared ReadOnly Property Belt_num() As String
            Get
                Return ResourceManager.GetString("Belt_num", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Belt time.
        '''</summary>
        Public Shared ReadOnly Property Belt_Time() As String
            Get
                Return ResourceManager.GetString("Belt_Time", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Belt width.
        '''</summary>
        Public Shared ReadOnly Property Belt_width() As String
            Get
                Return ResourceManager.GetString("Belt_width", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Bienvenido.
        '''</summary>
        Public Shared ReadOnly Property bienvenido() As String
            Get
                Return ResourceManager.GetString("bienvenido", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Buscando dispositivo.
        '''</summary>
        Public Shared ReadOnly Property buscando_disp() As String
            Get
                Return ResourceManager.GetString("buscando_disp", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cadena.
        '''</summary>
        Public Shared ReadOnly Property cadena() As String
            Get
                Return ResourceManager.GetString("cadena", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cadena y hold.
        '''</summary>
        Public Shared ReadOnly Property cadena_y_hold() As String
            Get
                Return ResourceManager.GetString("cadena_y_hold", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Calle.
        '''</summary>
        Public Shared ReadOnly Property calle() As String
            Get
                Return ResourceManager.GetString("calle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Modificar.
        '''</summary>
        Public Shared ReadOnly Property cambiar() As String
            Get
                Return ResourceManager.GetString("cambiar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cambiar idioma.
        '''</summary>
        Public Shared ReadOnly Property cambiar_idioma() As String
            Get
                Return ResourceManager.GetString("cambiar_idioma", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hay cambios sin guardar. ¿Desea guardarlos antes de continuar?.
        '''</summary>
        Public Shared ReadOnly Property cambios_no_guardados() As String
            Get
                Return ResourceManager.GetString("cambios_no_guardados", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Can_Car_Reference.
        '''</summary>
        Public Shared ReadOnly Property can_car_reference() As String
            Get
                Return ResourceManager.GetString("can_car_reference", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Can_Event_Timer.
        '''</summary>
        Public Shared ReadOnly Property can_event_timer() As String
            Get
                Return ResourceManager.GetString("can_event_timer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cancelar.
        '''</summary>
        Public Shared ReadOnly Property cancelar() As String
            Get
                Return ResourceManager.GetString("cancelar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cancelar y salir.
        '''</summary>
        Public Shared ReadOnly Property cancelar_salir() As String
            Get
                Return ResourceManager.GetString("cancelar_salir", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Carga servicio.
        '''</summary>
        Public Shared ReadOnly Property carga_servicio() As String
            Get
                Return ResourceManager.GetString("carga_servicio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cargando parámetros iniciales....
        '''</summary>
        Public Shared ReadOnly Property cargando_parametros_iniciales() As String
            Get
                Return ResourceManager.GetString("cargando_parametros_iniciales", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cell.
        '''</summary>
        Public Shared ReadOnly Property cell() As String
            Get
                Return ResourceManager.GetString("cell", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Celula lineal.
        '''</summary>
        Public Shared ReadOnly Property celula_lineal() As String
            Get
                Return ResourceManager.GetString("celula_lineal", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cero.
        '''</summary>
        Public Shared ReadOnly Property cero() As String
            Get
                Return ResourceManager.GetString("cero", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cero externo.
        '''</summary>
        Public Shared ReadOnly Property cero_externo() As String
            Get
                Return ResourceManager.GetString("cero_externo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to cerrado.
        '''</summary>
        Public Shared ReadOnly Property cerrado() As String
            Get
                Return ResourceManager.GetString("cerrado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cerrar.
        '''</summary>
        Public Shared ReadOnly Property cerrar() As String
            Get
                Return ResourceManager.GetString("cerrar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to CERRAR_CONEX_DISPOSITIVO.
        '''</summary>
        Public Shared ReadOnly Property cerrar_conex() As String
            Get
                Return ResourceManager.GetString("cerrar_conex", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ciudad.
        '''</summary>
        Public Shared ReadOnly Property ciudad() As String
            Get
                Return ResourceManager.GetString("ciudad", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Codigo postal.
        '''</summary>
        Public Shared ReadOnly Property codigo_postal() As String
            Get
                Return ResourceManager.GetString("codigo_postal", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Comenzar estudio HOLD.
        '''</summary>
        Public Shared ReadOnly Property comenzar_estudio_hold() As String
            Get
                Return ResourceManager.GetString("comenzar_estudio_hold", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Comienzo.
        '''</summary>
        Public Shared ReadOnly Property comienzo() As String
            Get
                Return ResourceManager.GetString("comienzo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Compensando.
        '''</summary>
        Public Shared ReadOnly Property compensado() As String
            Get
                Return ResourceManager.GetString("compensado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Completo.
        '''</summary>
        Public Shared ReadOnly Property completo() As String
            Get
                Return ResourceManager.GetString("completo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Comprobación de cables.
        '''</summary>
        Public Shared ReadOnly Property comprobacion_cables() As String
            Get
                Return ResourceManager.GetString("comprobacion_cables", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Baud_rate.
        '''</summary>
        Public Shared ReadOnly Property comunicacion_baudrate() As String
            Get
                Return ResourceManager.GetString("comunicacion_baudrate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Conectado.
        '''</summary>
        Public Shared ReadOnly Property conectado() As String
            Get
                Return ResourceManager.GetString("conectado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Conectado a.
        '''</summary>
        Public Shared ReadOnly Property conectado_a() As String
            Get
                Return ResourceManager.GetString("conectado_a", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Conectando.
        '''</summary>
        Public Shared ReadOnly Property conectando() As String
            Get
                Return ResourceManager.GetString("conectando", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Conectar.
        '''</summary>
        Public Shared ReadOnly Property conectar() As String
            Get
                Return ResourceManager.GetString("conectar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Conexión restablecida.
        '''</summary>
        Public Shared ReadOnly Property conexion_restablecida() As String
            Get
                Return ResourceManager.GetString("conexion_restablecida", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Conexión terminada.
        '''</summary>
        Public Shared ReadOnly Property conexion_terminada() As String
            Get
                Return ResourceManager.GetString("conexion_terminada", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Conexión WiFi.
        '''</summary>
        Public Shared ReadOnly Property conexion_wifi() As String
            Get
                Return ResourceManager.GetString("conexion_wifi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Configuración original de fábrica.
        '''</summary>
        Public Shared ReadOnly Property config_fabrica() As String
            Get
                Return ResourceManager.GetString("config_fabrica", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Configuración.
        '''</summary>
        Public Shared ReadOnly Property configuracion() As String
            Get
                Return ResourceManager.GetString("configuracion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Configuración ADC.
        '''</summary>
        Public Shared ReadOnly Property configuracion_adc() As String
            Get
                Return ResourceManager.GetString("configuracion_adc", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Configuración de cadena.
        '''</summary>
        Public Shared ReadOnly Property configuracion_cadena() As String
            Get
                Return ResourceManager.GetString("configuracion_cadena", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Configuración CAN.
        '''</summary>
        Public Shared ReadOnly Property configuracion_can() As String
            Get
                Return ResourceManager.GetString("configuracion_can", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Configuración completa.
        '''</summary>
        Public Shared ReadOnly Property configuracion_completa() As String
            Get
                Return ResourceManager.GetString("configuracion_completa", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Se restaurarán los valores originales del dispositivo.
        '''</summary>
        Public Shared ReadOnly Property configuracion_dispositivo_sera_reseteada() As String
            Get
                Return ResourceManager.GetString("configuracion_dispositivo_sera_reseteada", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Configuración del equipo.
        '''</summary>
        Public Shared ReadOnly Property configuracion_equipo() As String
            Get
                Return ResourceManager.GetString("configuracion_equipo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Configuración de sensor.
        '''</summary>
        Public Shared ReadOnly Property configuracion_sensor() As String
            Get
                Return ResourceManager.GetString("configuracion_sensor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Confirmación.
        '''</summary>
        Public Shared ReadOnly Property confirmacion() As String
            Get
                Return ResourceManager.GetString("confirmacion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ¿Confirma que desea modificar las células?.
        '''</summary>
        Public Shared ReadOnly Property confirmacion_cambio_cell() As String
            Get
                Return ResourceManager.GetString("confirmacion_cambio_cell", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Esta seguro que desea salir del procedimiento?.
        '''</summary>
        Public Shared ReadOnly Property confirmar_salir_asistente() As String
            Get
                Return ResourceManager.GetString("confirmar_salir_asistente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Conjunto de comandos.
        '''</summary>
        Public Shared ReadOnly Property conjunto_comandos() As String
            Get
                Return ResourceManager.GetString("conjunto_comandos", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Contacto.
        '''</summary>
        Public Shared ReadOnly Property contacto() As String
            Get
                Return ResourceManager.GetString("contacto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Contacto CAN.
        '''</summary>
        Public Shared ReadOnly Property contacto_puerta_can() As String
            Get
                Return ResourceManager.GetString("contacto_puerta_can", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Continuar.
        '''</summary>
        Public Shared ReadOnly Property continuar() As String
            Get
                Return ResourceManager.GetString("continuar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to E-mail.
        '''</summary>
        Public Shared ReadOnly Property correo() As String
            Get
                Return ResourceManager.GetString("correo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to E-mail:.
        '''</summary>
        Public Shared ReadOnly Property correo_abrev() As String
            Get
                Return ResourceManager.GetString("correo_abrev", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Crear.
        '''</summary>
        Public Shared ReadOnly Property crear() As String
            Get
                Return ResourceManager.GetString("crear", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Para enviar un informe debe crearlo antes..
        '''</summary>
        Public Shared ReadOnly Property crear_el_informe_antes_de_enviarlo() As String
            Get
                Return ResourceManager.GetString("crear_el_informe_antes_de_enviarlo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Debe crear primero el informe y generar su fichero..
        '''</summary>
        Public Shared ReadOnly Property crear_el_informe_antes_de_visualizarlo() As String
            Get
                Return ResourceManager.GetString("crear_el_informe_antes_de_visualizarlo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Crear informe.
        '''</summary>
        Public Shared ReadOnly Property crear_informe() As String
            Get
                Return ResourceManager.GetString("crear_informe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cuenta atrás cero.
        '''</summary>
        Public Shared ReadOnly Property cuenta_atras_cero() As String
            Get
                Return ResourceManager.GetString("cuenta_atras_cero", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Estimado Cliente, se ha generado un informe para su instalación..
        '''</summary>
        Public Shared ReadOnly Property cuerpo_email_informe_generado() As String
            Get
                Return ResourceManager.GetString("cuerpo_email_informe_generado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Datos.
        '''</summary>
        Public Shared ReadOnly Property datos() As String
            Get
                Return ResourceManager.GetString("datos", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Datos de la empres.
        '''</summary>
        Public Shared ReadOnly Property datos_empresa() As String
            Get
                Return ResourceManager.GetString("datos_empresa", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Empresa instaladora.
        '''</summary>
        Public Shared ReadOnly Property datos_empresa_instaladora() As String
            Get
                Return ResourceManager.GetString("datos_empresa_instaladora", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Datos guardados.
        '''</summary>
        Public Shared ReadOnly Property datos_guardados() As String
            Get
                Return ResourceManager.GetString("datos_guardados", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Datos Informe.
        '''</summary>
        Public Shared ReadOnly Property datos_informe() As String
            Get
                Return ResourceManager.GetString("datos_informe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to de.
        '''</summary>
        Public Shared ReadOnly Property de() As String
            Get
                Return ResourceManager.GetString("de", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Debe instalar un visualizador de ficheros PDF para poder ver el informe.
        '''</summary>
        Public Shared ReadOnly Property debe_instalar_pdf_viewer() As String
            Get
                Return ResourceManager.GetString("debe_instalar_pdf_viewer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Debe introducir un valor numérico.
        '''</summary>
        Public Shared ReadOnly Property debe_introducir_valor_numerico() As String
            Get
                Return ResourceManager.GetString("debe_introducir_valor_numerico", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Debe seleccionar el nombre del punto de acceso WiFi..
        '''</summary>
        Public Shared ReadOnly Property debe_seleccionar_el_pto_de_acceso_wifi() As String
            Get
                Return ResourceManager.GetString("debe_seleccionar_el_pto_de_acceso_wifi", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property departamento_i_d_cynovan() As String
            Get
                Return ResourceManager.GetString("departamento_i_d_cynovan", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Entradas ADC.
        '''</summary>
        Public Shared ReadOnly Property des_menu_adc() As String
            Get
                Return ResourceManager.GetString("des_menu_adc", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Menu de las señales de las entradas.
        '''</summary>
        Public Shared ReadOnly Property des_menu_adc_signal() As String
            Get
                Return ResourceManager.GetString("des_menu_adc_signal", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Menu de las alarmas de la sobrecarga y cargas auxiliares.
        '''</summary>
        Public Shared ReadOnly Property des_menu_alarm_auxiliar() As String
            Get
                Return ResourceManager.GetString("des_menu_alarm_auxiliar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Menu de alarmas dispositivo pesacargas.
        '''</summary>
        Public Shared ReadOnly Property des_menu_alarm_completo() As String
            Get
                Return ResourceManager.GetString("des_menu_alarm_completo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Menu de los limites de sobretension destensado.
        '''</summary>
        Public Shared ReadOnly Property des_menu_alarm_slack_rope() As String
            Get
                Return ResourceManager.GetString("des_menu_alarm_slack_rope", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Menu de la alarma de sobrecarga.
        '''</summary>
        Public Shared ReadOnly Property des_menu_alarm_sobrecarga() As String
            Get
                Return ResourceManager.GetString("des_menu_alarm_sobrecarga", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Settings alarm zero.
        '''</summary>
        Public Shared ReadOnly Property des_menu_alarm_zero() As String
            Get
                Return ResourceManager.GetString("des_menu_alarm_zero", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to menu alarmas y ajustes.
        '''</summary>
        Public Shared ReadOnly Property des_menu_alarms() As String
            Get
                Return ResourceManager.GetString("des_menu_alarms", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Menu de los registros que guardan informacion util para el pesaje pesacargas.
        '''</summary>
        Public Shared ReadOnly Property des_menu_cabin() As String
            Get
                Return ResourceManager.GetString("des_menu_cabin", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Menu de comunicaciones de las cadenas.
        '''</summary>
        Public Shared ReadOnly Property des_menu_cade() As String
            Get
                Return ResourceManager.GetString("des_menu_cade", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Menu de comunicaciones del dispositivo por bus CAN.
        '''</summary>
        Public Shared ReadOnly Property des_menu_can() As String
            Get
                Return ResourceManager.GetString("des_menu_can", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Información.
        '''</summary>
        Public Shared ReadOnly Property des_menu_info() As String
            Get
                Return ResourceManager.GetString("des_menu_info", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to información acerca de los parametros de reseteo.
        '''</summary>
        Public Shared ReadOnly Property des_menu_info_reset() As String
            Get
                Return ResourceManager.GetString("des_menu_info_reset", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Settings valores indicativos.
        '''</summary>
        Public Shared ReadOnly Property des_menu_nv() As String
            Get
                Return ResourceManager.GetString("des_menu_nv", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property des_menu_principal() As String
            Get
                Return ResourceManager.GetString("des_menu_principal", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Settings del sensor.
        '''</summary>
        Public Shared ReadOnly Property des_menu_sensr() As String
            Get
                Return ResourceManager.GetString("des_menu_sensr", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Menu de los histogramas de los canales de sensores.
        '''</summary>
        Public Shared ReadOnly Property des_menu_sensr_psens() As String
            Get
                Return ResourceManager.GetString("des_menu_sensr_psens", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to signal adc1.
        '''</summary>
        Public Shared ReadOnly Property des_param_adc_signl1() As String
            Get
                Return ResourceManager.GetString("des_param_adc_signl1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to signal adc10.
        '''</summary>
        Public Shared ReadOnly Property des_param_adc_signl10() As String
            Get
                Return ResourceManager.GetString("des_param_adc_signl10", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to signal adc11.
        '''</summary>
        Public Shared ReadOnly Property des_param_adc_signl11() As String
            Get
                Return ResourceManager.GetString("des_param_adc_signl11", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to signal adc12.
        '''</summary>
        Public Shared ReadOnly Property des_param_adc_signl12() As String
            Get
                Return ResourceManager.GetString("des_param_adc_signl12", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to signal adc2.
        '''</summary>
        Public Shared ReadOnly Property des_param_adc_signl2() As String
            Get
                Return ResourceManager.GetString("des_param_adc_signl2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to signal adc3.
        '''</summary>
        Public Shared ReadOnly Property des_param_adc_signl3() As String
            Get
                Return ResourceManager.GetString("des_param_adc_signl3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to signal adc4.
        '''</summary>
        Public Shared ReadOnly Property des_param_adc_signl4() As String
            Get
                Return ResourceManager.GetString("des_param_adc_signl4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to signal adc5.
        '''</summary>
        Public Shared ReadOnly Property des_param_adc_signl5() As String
            Get
                Return ResourceManager.GetString("des_param_adc_signl5", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to signal adc6.
        '''</summary>
        Public Shared ReadOnly Property des_param_adc_signl6() As String
            Get
                Return ResourceManager.GetString("des_param_adc_signl6", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to signal adc7.
        '''</summary>
        Public Shared ReadOnly Property des_param_adc_signl7() As String
            Get
                Return ResourceManager.GetString("des_param_adc_signl7", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to signal adc8.
        '''</summary>
        Public Shared ReadOnly Property des_param_adc_signl8() As String
            Get
                Return ResourceManager.GetString("des_param_adc_signl8", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to signal adc9.
        '''</summary>
        Public Shared ReadOnly Property des_param_adc_signl9() As String
            Get
                Return ResourceManager.GetString("des_param_adc_signl9", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Estados de la alarma.
        '''</summary>
        Public Shared ReadOnly Property des_param_alarm_estados() As String
            Get
                Return ResourceManager.GetString("des_param_alarm_estados", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to level.
        '''</summary>
        Public Shared ReadOnly Property des_param_alarm_level() As String
            Get
                Return ResourceManager.GetString("des_param_alarm_level", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to rsta.
        '''</summary>
        Public Shared ReadOnly Property des_param_alarm_rsta() As String
            Get
                Return ResourceManager.GetString("des_param_alarm_rsta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Status in out.
        '''</summary>
        Public Shared ReadOnly Property des_param_alarm_status_in_out() As String
            Get
                Return ResourceManager.GetString("des_param_alarm_status_in_out", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Datos para los pesos de la cabina.
        '''</summary>
        Public Shared ReadOnly Property des_param_cabin() As String
            Get
                Return ResourceManager.GetString("des_param_cabin", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cade textbot.
        '''</summary>
        Public Shared ReadOnly Property des_param_cade_cbot() As String
            Get
                Return ResourceManager.GetString("des_param_cade_cbot", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to CadeCell.
        '''</summary>
        Public Shared ReadOnly Property des_param_cade_cell() As String
            Get
                Return ResourceManager.GetString("des_param_cade_cell", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Texto de comunicaciones de las cadenas.
        '''</summary>
        Public Shared ReadOnly Property des_param_cade_char() As String
            Get
                Return ResourceManager.GetString("des_param_cade_char", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cade_TextOff.
        '''</summary>
        Public Shared ReadOnly Property des_param_cade_csof() As String
            Get
                Return ResourceManager.GetString("des_param_cade_csof", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cade textop.
        '''</summary>
        Public Shared ReadOnly Property des_param_cade_ctop() As String
            Get
                Return ResourceManager.GetString("des_param_cade_ctop", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cade Hold indica si se ha activado la posibilidad de ignorar los estados de la alarma.
        '''</summary>
        Public Shared ReadOnly Property des_param_cade_hold() As String
            Get
                Return ResourceManager.GetString("des_param_cade_hold", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cade Tinfo1.
        '''</summary>
        Public Shared ReadOnly Property des_param_cade_t1() As String
            Get
                Return ResourceManager.GetString("des_param_cade_t1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cade Tiempo2.
        '''</summary>
        Public Shared ReadOnly Property des_param_cade_t2() As String
            Get
                Return ResourceManager.GetString("des_param_cade_t2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Define en que momento y que condiciones la cadena del dispositivo va en posicion OFF.
        '''</summary>
        Public Shared ReadOnly Property des_param_cade_type() As String
            Get
                Return ResourceManager.GetString("des_param_cade_type", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cade indica el valor medio del peso que devuelve la cadena del dispositivo.
        '''</summary>
        Public Shared ReadOnly Property des_param_cade_value() As String
            Get
                Return ResourceManager.GetString("des_param_cade_value", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Velocidad_transmision.
        '''</summary>
        Public Shared ReadOnly Property des_param_can_baud() As String
            Get
                Return ResourceManager.GetString("des_param_can_baud", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Version_can.
        '''</summary>
        Public Shared ReadOnly Property des_param_can_can_version() As String
            Get
                Return ResourceManager.GetString("des_param_can_can_version", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Contacto puerta CAN.
        '''</summary>
        Public Shared ReadOnly Property des_param_can_contact() As String
            Get
                Return ResourceManager.GetString("des_param_can_contact", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Load_detction_Can(0).
        '''</summary>
        Public Shared ReadOnly Property des_param_can_load_detection() As String
            Get
                Return ResourceManager.GetString("des_param_can_load_detection", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Identificador_nodo.
        '''</summary>
        Public Shared ReadOnly Property des_param_can_node_id() As String
            Get
                Return ResourceManager.GetString("des_param_can_node_id", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Dispositivo añadido.
        '''</summary>
        Public Shared ReadOnly Property des_param_info_add() As String
            Get
                Return ResourceManager.GetString("des_param_info_add", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Version_api.
        '''</summary>
        Public Shared ReadOnly Property des_param_info_api() As String
            Get
                Return ResourceManager.GetString("des_param_info_api", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No de equipo.
        '''</summary>
        Public Shared ReadOnly Property des_param_info_equip() As String
            Get
                Return ResourceManager.GetString("des_param_info_equip", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Un identificador para diferenciar los equipos..
        '''</summary>
        Public Shared ReadOnly Property des_param_info_idnun() As String
            Get
                Return ResourceManager.GetString("des_param_info_idnun", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Informa si se ha reseteado el dispositivo.
        '''</summary>
        Public Shared ReadOnly Property des_param_info_reset_rstd() As String
            Get
                Return ResourceManager.GetString("des_param_info_reset_rstd", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Version hardware.
        '''</summary>
        Public Shared ReadOnly Property des_param_info_ver() As String
            Get
                Return ResourceManager.GetString("des_param_info_ver", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Voltage hardware.
        '''</summary>
        Public Shared ReadOnly Property des_param_info_vhar() As String
            Get
                Return ResourceManager.GetString("des_param_info_vhar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Información sobre el voltaje hadware.
        '''</summary>
        Public Shared ReadOnly Property des_param_info_volt() As String
            Get
                Return ResourceManager.GetString("des_param_info_volt", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to sensr_cabin_weight.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_cabin_weight() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_cabin_weight", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to cell(0).
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_cell() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_cell", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to sensr_diam_rtm1.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_diam_rtm1() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_diam_rtm1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to sensr_diam_rtm2.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_diam_rtm2() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_diam_rtm2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Comunicaciones.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_lfre() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_lfre", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SensrLoadSucpension.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_load1() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_load1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Número de sensores comprobados por el dispositivo.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_nsens() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_nsens", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ps_ns1.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_psens_se1() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_psens_se1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SeN_ps_ns10.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_psens_se10() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_psens_se10", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SeN_ps_ns11.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_psens_se11() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_psens_se11", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SeN_ps_ns12.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_psens_se12() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_psens_se12", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SeN_ps_ns2.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_psens_se2() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_psens_se2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SeN_ps_ns3.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_psens_se3() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_psens_se3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ps_ns4.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_psens_se4() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_psens_se4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SeN_ps_ns5.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_psens_se5() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_psens_se5", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SeN_ps_ns6.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_psens_se6() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_psens_se6", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SeN_ps_ns7.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_psens_se7() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_psens_se7", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SeN_ps_ns8.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_psens_se8() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_psens_se8", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SeN_ps_ns9.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_psens_se9() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_psens_se9", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Dato de entrada al identificar el tipo de sensor que se usa.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_sensor_type() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_sensor_type", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Indica si es suspendido o arrastrado.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_suspe() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_suspe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Determinada la unidad de medidas de peso de la aplicación..
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_unidades() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_unidades", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to zero.
        '''</summary>
        Public Shared ReadOnly Property des_param_sensr_zero() As String
            Get
                Return ResourceManager.GetString("des_param_sensr_zero", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Desactive la señal HOLD.
        '''</summary>
        Public Shared ReadOnly Property desactive_la_senal_hold() As String
            Get
                Return ResourceManager.GetString("desactive_la_senal_hold", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Desconocido.
        '''</summary>
        Public Shared ReadOnly Property desconocido() As String
            Get
                Return ResourceManager.GetString("desconocido", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Descripción de la instalación.
        '''</summary>
        Public Shared ReadOnly Property descripcion_ascensor() As String
            Get
                Return ResourceManager.GetString("descripcion_ascensor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Desea continuar.
        '''</summary>
        Public Shared ReadOnly Property desea_continuar() As String
            Get
                Return ResourceManager.GetString("desea_continuar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Desea guardar los datos antes de continuar.
        '''</summary>
        Public Shared ReadOnly Property desea_guardar_los_datos_antes_de_continuar() As String
            Get
                Return ResourceManager.GetString("desea_guardar_los_datos_antes_de_continuar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ¿Desea salir de la aplicacion?.
        '''</summary>
        Public Shared ReadOnly Property desea_salir_de_la_aplicacion() As String
            Get
                Return ResourceManager.GetString("desea_salir_de_la_aplicacion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Deshacer.
        '''</summary>
        Public Shared ReadOnly Property deshacer() As String
            Get
                Return ResourceManager.GetString("deshacer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tiempo actualización.
        '''</summary>
        Public Shared ReadOnly Property desviacion_minima() As String
            Get
                Return ResourceManager.GetString("desviacion_minima", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Desviación permitida.
        '''</summary>
        Public Shared ReadOnly Property desviacion_permitida() As String
            Get
                Return ResourceManager.GetString("desviacion_permitida", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Desviación por defecto.
        '''</summary>
        Public Shared ReadOnly Property desviacion_por_defecto() As String
            Get
                Return ResourceManager.GetString("desviacion_por_defecto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Diámetro.
        '''</summary>
        Public Shared ReadOnly Property diametro() As String
            Get
                Return ResourceManager.GetString("diametro", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Diámetro del cable.
        '''</summary>
        Public Shared ReadOnly Property diametro_cable() As String
            Get
                Return ResourceManager.GetString("diametro_cable", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property cynovan_direccion_empresa() As String
            Get
                Return ResourceManager.GetString("cynovan_direccion_empresa", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property cynovan_direccion_para_pie_pagina_report() As String
            Get
                Return ResourceManager.GetString("cynovan_direccion_para_pie_pagina_report", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property cynovan_nombre_empresa() As String
            Get
                Return ResourceManager.GetString("cynovan_nombre_empresa", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Dir red.
        '''</summary>
        Public Shared ReadOnly Property dir_red() As String
            Get
                Return ResourceManager.GetString("dir_red", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Dirección.
        '''</summary>
        Public Shared ReadOnly Property direccion() As String
            Get
                Return ResourceManager.GetString("direccion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Dirección de la instalación.
        '''</summary>
        Public Shared ReadOnly Property direccion_instalacion() As String
            Get
                Return ResourceManager.GetString("direccion_instalacion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Dirección de red.
        '''</summary>
        Public Shared ReadOnly Property direccion_red() As String
            Get
                Return ResourceManager.GetString("direccion_red", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Display cabina.
        '''</summary>
        Public Shared ReadOnly Property display_cabina() As String
            Get
                Return ResourceManager.GetString("display_cabina", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Configuración del display.
        '''</summary>
        Public Shared ReadOnly Property Display_configuration() As String
            Get
                Return ResourceManager.GetString("Display_configuration", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Backlight.
        '''</summary>
        Public Shared ReadOnly Property Display_time_off() As String
            Get
                Return ResourceManager.GetString("Display_time_off", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Dispositivo.
        '''</summary>
        Public Shared ReadOnly Property dispositivo() As String
            Get
                Return ResourceManager.GetString("dispositivo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Dispositivo desconectado.
        '''</summary>
        Public Shared ReadOnly Property dispositivo_desconectado() As String
            Get
                Return ResourceManager.GetString("dispositivo_desconectado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Dispositivo No conectado!.
        '''</summary>
        Public Shared ReadOnly Property dispositivo_no_conectado() As String
            Get
                Return ResourceManager.GetString("dispositivo_no_conectado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Dispositivo no soportado.
        '''</summary>
        Public Shared ReadOnly Property dispositivo_no_soportado() As String
            Get
                Return ResourceManager.GetString("dispositivo_no_soportado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Dispositivo no válido.
        '''</summary>
        Public Shared ReadOnly Property dispositivo_no_valido() As String
            Get
                Return ResourceManager.GetString("dispositivo_no_valido", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to El valor debe estar entre 0 y 127.
        '''</summary>
        Public Shared ReadOnly Property el_valor_debe_estar_entre_0_y_127() As String
            Get
                Return ResourceManager.GetString("el_valor_debe_estar_entre_0_y_127", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to El valor debe estar entre 0 y 20.
        '''</summary>
        Public Shared ReadOnly Property el_valor_debe_estar_entre_0_y_20() As String
            Get
                Return ResourceManager.GetString("el_valor_debe_estar_entre_0_y_20", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to El valor debe estar entre 3 y 15.
        '''</summary>
        Public Shared ReadOnly Property el_valor_debe_estar_entre_3_y_15() As String
            Get
                Return ResourceManager.GetString("el_valor_debe_estar_entre_3_y_15", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Inglés.
        '''</summary>
        Public Shared ReadOnly Property english() As String
            Get
                Return ResourceManager.GetString("english", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Enviar.
        '''</summary>
        Public Shared ReadOnly Property enviar() As String
            Get
                Return ResourceManager.GetString("enviar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Enviar informe.
        '''</summary>
        Public Shared ReadOnly Property enviar_informe() As String
            Get
                Return ResourceManager.GetString("enviar_informe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error.
        '''</summary>
        Public Shared ReadOnly Property err() As String
            Get
                Return ResourceManager.GetString("err", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to error.
        '''</summary>
        Public Shared ReadOnly Property err1() As String
            Get
                Return ResourceManager.GetString("err1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to err11.
        '''</summary>
        Public Shared ReadOnly Property err11() As String
            Get
                Return ResourceManager.GetString("err11", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error1_accion.
        '''</summary>
        Public Shared ReadOnly Property error_1() As String
            Get
                Return ResourceManager.GetString("error_1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error2_accion.
        '''</summary>
        Public Shared ReadOnly Property error_10() As String
            Get
                Return ResourceManager.GetString("error_10", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error3_accion.
        '''</summary>
        Public Shared ReadOnly Property error_11() As String
            Get
                Return ResourceManager.GetString("error_11", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error4_accion.
        '''</summary>
        Public Shared ReadOnly Property error_12() As String
            Get
                Return ResourceManager.GetString("error_12", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error5_accion.
        '''</summary>
        Public Shared ReadOnly Property error_2() As String
            Get
                Return ResourceManager.GetString("error_2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error6_accion.
        '''</summary>
        Public Shared ReadOnly Property error_3() As String
            Get
                Return ResourceManager.GetString("error_3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error7_accion.
        '''</summary>
        Public Shared ReadOnly Property error_4() As String
            Get
                Return ResourceManager.GetString("error_4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error8_accion.
        '''</summary>
        Public Shared ReadOnly Property error_5() As String
            Get
                Return ResourceManager.GetString("error_5", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error9_accion.
        '''</summary>
        Public Shared ReadOnly Property error_6() As String
            Get
                Return ResourceManager.GetString("error_6", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error10_accion.
        '''</summary>
        Public Shared ReadOnly Property error_7() As String
            Get
                Return ResourceManager.GetString("error_7", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error11_accion.
        '''</summary>
        Public Shared ReadOnly Property error_8() As String
            Get
                Return ResourceManager.GetString("error_8", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error12_accion.
        '''</summary>
        Public Shared ReadOnly Property error_9() As String
            Get
                Return ResourceManager.GetString("error_9", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_cabina_accion.
        '''</summary>
        Public Shared ReadOnly Property error_cabina_accion() As String
            Get
                Return ResourceManager.GetString("error_cabina_accion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_cabina_descripcion.
        '''</summary>
        Public Shared ReadOnly Property error_cabina_descripcion() As String
            Get
                Return ResourceManager.GetString("error_cabina_descripcion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_cellHW_accion.
        '''</summary>
        Public Shared ReadOnly Property error_celula_hw_accion() As String
            Get
                Return ResourceManager.GetString("error_celula_hw_accion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_cellHW_descripcion.
        '''</summary>
        Public Shared ReadOnly Property error_celula_hw_descripcion() As String
            Get
                Return ResourceManager.GetString("error_celula_hw_descripcion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_CMD_Nosoportado_accion.
        '''</summary>
        Public Shared ReadOnly Property error_cmd_no_soportado_accion() As String
            Get
                Return ResourceManager.GetString("error_cmd_no_soportado_accion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_CMD_No_Soportado_descripcion.
        '''</summary>
        Public Shared ReadOnly Property error_cmd_no_soportado_descripcion() As String
            Get
                Return ResourceManager.GetString("error_cmd_no_soportado_descripcion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error al conectar. ¿Debería intentarlo otra vez?.
        '''</summary>
        Public Shared ReadOnly Property error_conexion() As String
            Get
                Return ResourceManager.GetString("error_conexion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error de configuración.
        '''</summary>
        Public Shared ReadOnly Property error_configuracion() As String
            Get
                Return ResourceManager.GetString("error_configuracion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_desbordamiento_negativo_accion.
        '''</summary>
        Public Shared ReadOnly Property error_desbordamiento_negativo_accion() As String
            Get
                Return ResourceManager.GetString("error_desbordamiento_negativo_accion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_desbordamiento_negativo_descripcion.
        '''</summary>
        Public Shared ReadOnly Property error_desbordamiento_negativo_descripcion() As String
            Get
                Return ResourceManager.GetString("error_desbordamiento_negativo_descripcion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_desbordamiento_positivo_accion.
        '''</summary>
        Public Shared ReadOnly Property error_desbordamiento_positivo_accion() As String
            Get
                Return ResourceManager.GetString("error_desbordamiento_positivo_accion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_Desbordamiento_positivo_descripcion.
        '''</summary>
        Public Shared ReadOnly Property error_desbordamiento_positivo_descripcion() As String
            Get
                Return ResourceManager.GetString("error_desbordamiento_positivo_descripcion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_Desconocido_accion.
        '''</summary>
        Public Shared ReadOnly Property error_desconocido_accion() As String
            Get
                Return ResourceManager.GetString("error_desconocido_accion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_Desconocido_descripcion.
        '''</summary>
        Public Shared ReadOnly Property error_desconocido_descripcion() As String
            Get
                Return ResourceManager.GetString("error_desconocido_descripcion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_Eeprom_accion.
        '''</summary>
        Public Shared ReadOnly Property error_eeprom_accion() As String
            Get
                Return ResourceManager.GetString("error_eeprom_accion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_Eeprom_descripcion.
        '''</summary>
        Public Shared ReadOnly Property error_eeprom_descripcion() As String
            Get
                Return ResourceManager.GetString("error_eeprom_descripcion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_ejecucion_cmd_accion.
        '''</summary>
        Public Shared ReadOnly Property error_ejecucion_cmd_accion() As String
            Get
                Return ResourceManager.GetString("error_ejecucion_cmd_accion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_Ejecucion_cmd_descripcion.
        '''</summary>
        Public Shared ReadOnly Property error_ejecucion_cmd_descripcion() As String
            Get
                Return ResourceManager.GetString("error_ejecucion_cmd_descripcion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_HB_accion.
        '''</summary>
        Public Shared ReadOnly Property error_hb_accion() As String
            Get
                Return ResourceManager.GetString("error_hb_accion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_HB_descripcion.
        '''</summary>
        Public Shared ReadOnly Property error_hb_descripcion() As String
            Get
                Return ResourceManager.GetString("error_hb_descripcion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_Lazo_abierto_accion.
        '''</summary>
        Public Shared ReadOnly Property error_lazo_abierto_accion() As String
            Get
                Return ResourceManager.GetString("error_lazo_abierto_accion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_lazo_abierto_descripcion.
        '''</summary>
        Public Shared ReadOnly Property error_lazo_abierto_descripcion() As String
            Get
                Return ResourceManager.GetString("error_lazo_abierto_descripcion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_Pendiente_negativa_accion.
        '''</summary>
        Public Shared ReadOnly Property error_pendiente_negativa_accion() As String
            Get
                Return ResourceManager.GetString("error_pendiente_negativa_accion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_pendiente_negativa_descripcion.
        '''</summary>
        Public Shared ReadOnly Property error_pendiente_negativa_descripcion() As String
            Get
                Return ResourceManager.GetString("error_pendiente_negativa_descripcion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_Pendiente_saturada_accion.
        '''</summary>
        Public Shared ReadOnly Property error_pendiente_saturada_accion() As String
            Get
                Return ResourceManager.GetString("error_pendiente_saturada_accion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_Pendiente_saturada_descripcion.
        '''</summary>
        Public Shared ReadOnly Property error_pendiente_saturada_descripcion() As String
            Get
                Return ResourceManager.GetString("error_pendiente_saturada_descripcion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error en el proceso de establecer los valores iniciales. ¿Quiere volver a reintentarlo?.
        '''</summary>
        Public Shared ReadOnly Property error_reintente_wizard() As String
            Get
                Return ResourceManager.GetString("error_reintente_wizard", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_sensor_celula_rota_accion.
        '''</summary>
        Public Shared ReadOnly Property error_sensor_celula_rota_accion() As String
            Get
                Return ResourceManager.GetString("error_sensor_celula_rota_accion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error_sensor_celula_rota_descripcion.
        '''</summary>
        Public Shared ReadOnly Property error_sensor_celula_rota_descripcion() As String
            Get
                Return ResourceManager.GetString("error_sensor_celula_rota_descripcion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errores.
        '''</summary>
        Public Shared ReadOnly Property errores() As String
            Get
                Return ResourceManager.GetString("errores", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Se han encontrado errores.
        '''</summary>
        Public Shared ReadOnly Property errores_encontrados() As String
            Get
                Return ResourceManager.GetString("errores_encontrados", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Errores y Advertencias.
        '''</summary>
        Public Shared ReadOnly Property errores_y_advertencias() As String
            Get
                Return ResourceManager.GetString("errores_y_advertencias", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Es posible que no se hayan guardado todos los valores..
        '''</summary>
        Public Shared ReadOnly Property es_posible_valor_no_guardado() As String
            Get
                Return ResourceManager.GetString("es_posible_valor_no_guardado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Espere....
        '''</summary>
        Public Shared ReadOnly Property espere() As String
            Get
                Return ResourceManager.GetString("espere", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Espere un momento, por favor....
        '''</summary>
        Public Shared ReadOnly Property espere_un_momento() As String
            Get
                Return ResourceManager.GetString("espere_un_momento", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Esta aplicacion necesita WiFi para su funcionamiento. ¿Desea activarlo?.
        '''</summary>
        Public Shared ReadOnly Property esta_aplicacion_necesita_wifi() As String
            Get
                Return ResourceManager.GetString("esta_aplicacion_necesita_wifi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Establecer las celulas.
        '''</summary>
        Public Shared ReadOnly Property establecer_cero() As String
            Get
                Return ResourceManager.GetString("establecer_cero", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Establecer IRef.
        '''</summary>
        Public Shared ReadOnly Property establecer_iref() As String
            Get
                Return ResourceManager.GetString("establecer_iref", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Establecer Load.
        '''</summary>
        Public Shared ReadOnly Property establecer_load() As String
            Get
                Return ResourceManager.GetString("establecer_load", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Establecer valor en el hardware.
        '''</summary>
        Public Shared ReadOnly Property establecer_valor_hw() As String
            Get
                Return ResourceManager.GetString("establecer_valor_hw", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to estado_rele.
        '''</summary>
        Public Shared ReadOnly Property estado_rele() As String
            Get
                Return ResourceManager.GetString("estado_rele", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Estado relé 1.
        '''</summary>
        Public Shared ReadOnly Property estado_rele_1() As String
            Get
                Return ResourceManager.GetString("estado_rele_1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Estado relé 2.
        '''</summary>
        Public Shared ReadOnly Property estado_rele_2() As String
            Get
                Return ResourceManager.GetString("estado_rele_2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Estado relé 3.
        '''</summary>
        Public Shared ReadOnly Property estado_rele_3() As String
            Get
                Return ResourceManager.GetString("estado_rele_3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Estado relé 4.
        '''</summary>
        Public Shared ReadOnly Property estado_rele_4() As String
            Get
                Return ResourceManager.GetString("estado_rele_4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Abierto.
        '''</summary>
        Public Shared ReadOnly Property estado_rele_abierto() As String
            Get
                Return ResourceManager.GetString("estado_rele_abierto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cerrado.
        '''</summary>
        Public Shared ReadOnly Property estado_rele_cerrado() As String
            Get
                Return ResourceManager.GetString("estado_rele_cerrado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Reposo.
        '''</summary>
        Public Shared ReadOnly Property estado_rele_reposo() As String
            Get
                Return ResourceManager.GetString("estado_rele_reposo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Etiqueta.
        '''</summary>
        Public Shared ReadOnly Property etiqueta() As String
            Get
                Return ResourceManager.GetString("etiqueta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Faltan datos para generar el informe. Por favor, escriba los datos en los campos obligatorios resaltados..
        '''</summary>
        Public Shared ReadOnly Property faltan_datos_informe() As String
            Get
                Return ResourceManager.GetString("faltan_datos_informe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Fax.
        '''</summary>
        Public Shared ReadOnly Property fax() As String
            Get
                Return ResourceManager.GetString("fax", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Fecha y hora.
        '''</summary>
        Public Shared ReadOnly Property fecha_y_hora() As String
            Get
                Return ResourceManager.GetString("fecha_y_hora", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Finalizar estudio HOLD.
        '''</summary>
        Public Shared ReadOnly Property finalizar_estudio_hold() As String
            Get
                Return ResourceManager.GetString("finalizar_estudio_hold", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tiempo actualización datos peso.
        '''</summary>
        Public Shared ReadOnly Property frecuencia_refresco_peso() As String
            Get
                Return ResourceManager.GetString("frecuencia_refresco_peso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Generado.
        '''</summary>
        Public Shared ReadOnly Property generado() As String
            Get
                Return ResourceManager.GetString("generado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Se está generando el informe....
        '''</summary>
        Public Shared ReadOnly Property generando_informe() As String
            Get
                Return ResourceManager.GetString("generando_informe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Generar informe.
        '''</summary>
        Public Shared ReadOnly Property generar_informe() As String
            Get
                Return ResourceManager.GetString("generar_informe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Gráfica de la cadena.
        '''</summary>
        Public Shared ReadOnly Property grafica_de_cadena() As String
            Get
                Return ResourceManager.GetString("grafica_de_cadena", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Gráfico.
        '''</summary>
        Public Shared ReadOnly Property grafico() As String
            Get
                Return ResourceManager.GetString("grafico", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Guardar.
        '''</summary>
        Public Shared ReadOnly Property guardar() As String
            Get
                Return ResourceManager.GetString("guardar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Guardar el valor obtenido.
        '''</summary>
        Public Shared ReadOnly Property guardar_valor_obtenido() As String
            Get
                Return ResourceManager.GetString("guardar_valor_obtenido", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ha ocurrido un error.
        '''</summary>
        Public Shared ReadOnly Property ha_ocurrido_error() As String
            Get
                Return ResourceManager.GetString("ha_ocurrido_error", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ha ocurrido un error al generar el informe..
        '''</summary>
        Public Shared ReadOnly Property ha_ocurrido_un_error_al_generar_el_informe() As String
            Get
                Return ResourceManager.GetString("ha_ocurrido_un_error_al_generar_el_informe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hardware.
        '''</summary>
        Public Shared ReadOnly Property hardware() As String
            Get
                Return ResourceManager.GetString("hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hay errores en el dispositivo.
        '''</summary>
        Public Shared ReadOnly Property hay_errores_en_el_dispositivo() As String
            Get
                Return ResourceManager.GetString("hay_errores_en_el_dispositivo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to HOLD.
        '''</summary>
        Public Shared ReadOnly Property hold() As String
            Get
                Return ResourceManager.GetString("hold", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hold llegada corto.
        '''</summary>
        Public Shared ReadOnly Property hold_llegada_corto() As String
            Get
                Return ResourceManager.GetString("hold_llegada_corto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hold llegada largo.
        '''</summary>
        Public Shared ReadOnly Property hold_llegada_largo() As String
            Get
                Return ResourceManager.GetString("hold_llegada_largo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hold off.
        '''</summary>
        Public Shared ReadOnly Property hold_off() As String
            Get
                Return ResourceManager.GetString("hold_off", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hold on.
        '''</summary>
        Public Shared ReadOnly Property hold_on() As String
            Get
                Return ResourceManager.GetString("hold_on", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hold salida corto.
        '''</summary>
        Public Shared ReadOnly Property hold_salida_corto() As String
            Get
                Return ResourceManager.GetString("hold_salida_corto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hold salida largo.
        '''</summary>
        Public Shared ReadOnly Property hold_salida_largo() As String
            Get
                Return ResourceManager.GetString("hold_salida_largo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hold settings.
        '''</summary>
        Public Shared ReadOnly Property hold_settings() As String
            Get
                Return ResourceManager.GetString("hold_settings", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ID de ascensor.
        '''</summary>
        Public Shared ReadOnly Property id_ascensor() As String
            Get
                Return ResourceManager.GetString("id_ascensor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ID Dispositivo.
        '''</summary>
        Public Shared ReadOnly Property id_dispositivo() As String
            Get
                Return ResourceManager.GetString("id_dispositivo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Identificador del nodo.
        '''</summary>
        Public Shared ReadOnly Property id_nodo() As String
            Get
                Return ResourceManager.GetString("id_nodo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Identificación del elevador.
        '''</summary>
        Public Shared ReadOnly Property identificacion_elevador() As String
            Get
                Return ResourceManager.GetString("identificacion_elevador", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Identificador del nodo.
        '''</summary>
        Public Shared ReadOnly Property identificador_nodo() As String
            Get
                Return ResourceManager.GetString("identificador_nodo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Identificador único.
        '''</summary>
        Public Shared ReadOnly Property identificador_unico() As String
            Get
                Return ResourceManager.GetString("identificador_unico", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Idiomas disponibles.
        '''</summary>
        Public Shared ReadOnly Property idiomas_disponibles() As String
            Get
                Return ResourceManager.GetString("idiomas_disponibles", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Inc.
        '''</summary>
        Public Shared ReadOnly Property incremental_abreviatura() As String
            Get
                Return ResourceManager.GetString("incremental_abreviatura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Información.
        '''</summary>
        Public Shared ReadOnly Property informacion() As String
            Get
                Return ResourceManager.GetString("informacion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Información adicional.
        '''</summary>
        Public Shared ReadOnly Property informacion_adicional() As String
            Get
                Return ResourceManager.GetString("informacion_adicional", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Información del dispositivo.
        '''</summary>
        Public Shared ReadOnly Property informacion_dispositivo() As String
            Get
                Return ResourceManager.GetString("informacion_dispositivo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Información del dispositivo.
        '''</summary>
        Public Shared ReadOnly Property informacion_general_dispositivo() As String
            Get
                Return ResourceManager.GetString("informacion_general_dispositivo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Info. dispositivo.
        '''</summary>
        Public Shared ReadOnly Property informacion_general_dispositivo_abrev() As String
            Get
                Return ResourceManager.GetString("informacion_general_dispositivo_abrev", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Informe.
        '''</summary>
        Public Shared ReadOnly Property informe() As String
            Get
                Return ResourceManager.GetString("informe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Informe de instalacion.
        '''</summary>
        Public Shared ReadOnly Property informe_asunto() As String
            Get
                Return ResourceManager.GetString("informe_asunto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Autor.
        '''</summary>
        Public Shared ReadOnly Property informe_autor() As String
            Get
                Return ResourceManager.GetString("informe_autor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Se ha generado el informe.
        '''</summary>
        Public Shared ReadOnly Property informe_generado() As String
            Get
                Return ResourceManager.GetString("informe_generado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Informe de instalación.
        '''</summary>
        Public Shared ReadOnly Property informe_instalacion() As String
            Get
                Return ResourceManager.GetString("informe_instalacion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No se ha encontrado el informe.
        '''</summary>
        Public Shared ReadOnly Property informe_no_encontrado() As String
            Get
                Return ResourceManager.GetString("informe_no_encontrado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No se ha generado el informe..
        '''</summary>
        Public Shared ReadOnly Property informe_no_generado() As String
            Get
                Return ResourceManager.GetString("informe_no_generado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tensión de cables.
        '''</summary>
        Public Shared ReadOnly Property informe_tension_cables() As String
            Get
                Return ResourceManager.GetString("informe_tension_cables", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Informes.
        '''</summary>
        Public Shared ReadOnly Property informes() As String
            Get
                Return ResourceManager.GetString("informes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cargar informes.
        '''</summary>
        Public Shared ReadOnly Property informes_antiguos() As String
            Get
                Return ResourceManager.GetString("informes_antiguos", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Iniciar.
        '''</summary>
        Public Shared ReadOnly Property iniciar() As String
            Get
                Return ResourceManager.GetString("iniciar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ir.
        '''</summary>
        Public Shared ReadOnly Property ir() As String
            Get
                Return ResourceManager.GetString("ir", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ir a Ajustes/Info.
        '''</summary>
        Public Shared ReadOnly Property ir_a_ajustes_info() As String
            Get
                Return ResourceManager.GetString("ir_a_ajustes_info", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Kg.
        '''</summary>
        Public Shared ReadOnly Property kg() As String
            Get
                Return ResourceManager.GetString("kg", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Kilogramos.
        '''</summary>
        Public Shared ReadOnly Property kilogramos() As String
            Get
                Return ResourceManager.GetString("kilogramos", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to La configuración del dispositivo va a cambiar.
        '''</summary>
        Public Shared ReadOnly Property la_configuracion_del_dispositivo_va_a_cambiar() As String
            Get
                Return ResourceManager.GetString("la_configuracion_del_dispositivo_va_a_cambiar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Lb.
        '''</summary>
        Public Shared ReadOnly Property lb() As String
            Get
                Return ResourceManager.GetString("lb", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Led.
        '''</summary>
        Public Shared ReadOnly Property led_abreviatura() As String
            Get
                Return ResourceManager.GetString("led_abreviatura", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to El valor de la comunicación debe ser mayor que cero.
        '''</summary>
        Public Shared ReadOnly Property lfre_debe_ser_mayor_que_cero() As String
            Get
                Return ResourceManager.GetString("lfre_debe_ser_mayor_que_cero", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Libras.
        '''</summary>
        Public Shared ReadOnly Property libras() As String
            Get
                Return ResourceManager.GetString("libras", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Llegada.
        '''</summary>
        Public Shared ReadOnly Property llegada() As String
            Get
                Return ResourceManager.GetString("llegada", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso.
        '''</summary>
        Public Shared ReadOnly Property load() As String
            Get
                Return ResourceManager.GetString("load", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Load detection.
        '''</summary>
        Public Shared ReadOnly Property load_detection() As String
            Get
                Return ResourceManager.GetString("load_detection", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ldelct.
        '''</summary>
        Public Shared ReadOnly Property load_detection_abrev() As String
            Get
                Return ResourceManager.GetString("load_detection_abrev", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Logotipo.
        '''</summary>
        Public Shared ReadOnly Property logotipo() As String
            Get
                Return ResourceManager.GetString("logotipo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Los datos no guardados se perderán y no se generaran.
        '''</summary>
        Public Shared ReadOnly Property los_datos_no_guardados_se_perderan() As String
            Get
                Return ResourceManager.GetString("los_datos_no_guardados_se_perderan", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Carga compensada máxima obtenida.
        '''</summary>
        Public Shared ReadOnly Property max_compensated_load_obtained() As String
            Get
                Return ResourceManager.GetString("max_compensated_load_obtained", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Max Desviación.
        '''</summary>
        Public Shared ReadOnly Property max_desviacion() As String
            Get
                Return ResourceManager.GetString("max_desviacion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Desviación máxima.
        '''</summary>
        Public Shared ReadOnly Property maxima_desviacion() As String
            Get
                Return ResourceManager.GetString("maxima_desviacion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Velocidad recepcion CAN.
        '''</summary>
        Public Shared ReadOnly Property mce_velocidad_recepcion_can() As String
            Get
                Return ResourceManager.GetString("mce_velocidad_recepcion_can", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Velocidad transmision CAN.
        '''</summary>
        Public Shared ReadOnly Property mce_velocidad_transmision_can() As String
            Get
                Return ResourceManager.GetString("mce_velocidad_transmision_can", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Menú.
        '''</summary>
        Public Shared ReadOnly Property menu() As String
            Get
                Return ResourceManager.GetString("menu", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Menú de display.
        '''</summary>
        Public Shared ReadOnly Property menu_display() As String
            Get
                Return ResourceManager.GetString("menu_display", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Menú de reset.
        '''</summary>
        Public Shared ReadOnly Property menu_reset() As String
            Get
                Return ResourceManager.GetString("menu_reset", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Modelo.
        '''</summary>
        Public Shared ReadOnly Property modelo() As String
            Get
                Return ResourceManager.GetString("modelo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Modelo de dispositivo de pesaje.
        '''</summary>
        Public Shared ReadOnly Property modelo_dispositivo_pesaje() As String
            Get
                Return ResourceManager.GetString("modelo_dispositivo_pesaje", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Montador.
        '''</summary>
        Public Shared ReadOnly Property montador() As String
            Get
                Return ResourceManager.GetString("montador", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to -.
        '''</summary>
        Public Shared ReadOnly Property n_a() As String
            Get
                Return ResourceManager.GetString("n_a", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Número de sensores.
        '''</summary>
        Public Shared ReadOnly Property n_sensores() As String
            Get
                Return ResourceManager.GetString("n_sensores", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Nivel de alarma.
        '''</summary>
        Public Shared ReadOnly Property nivel_alarma() As String
            Get
                Return ResourceManager.GetString("nivel_alarma", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Nivel de alarma 1.
        '''</summary>
        Public Shared ReadOnly Property nivel_alarma_1() As String
            Get
                Return ResourceManager.GetString("nivel_alarma_1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Nivel de alarma 2.
        '''</summary>
        Public Shared ReadOnly Property nivel_alarma_2() As String
            Get
                Return ResourceManager.GetString("nivel_alarma_2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Nivel de alarma 3.
        '''</summary>
        Public Shared ReadOnly Property nivel_alarma_3() As String
            Get
                Return ResourceManager.GetString("nivel_alarma_3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Nivel de alarma 4.
        '''</summary>
        Public Shared ReadOnly Property nivel_alarma_4() As String
            Get
                Return ResourceManager.GetString("nivel_alarma_4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No.
        '''</summary>
        Public Shared ReadOnly Property no() As String
            Get
                Return ResourceManager.GetString("no", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No conectado.
        '''</summary>
        Public Shared ReadOnly Property no_conectado() As String
            Get
                Return ResourceManager.GetString("no_conectado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No hay datos.
        '''</summary>
        Public Shared ReadOnly Property no_hay_datos() As String
            Get
                Return ResourceManager.GetString("no_hay_datos", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No hay informes.
        '''</summary>
        Public Shared ReadOnly Property no_hay_informes() As String
            Get
                Return ResourceManager.GetString("no_hay_informes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No requerido.
        '''</summary>
        Public Shared ReadOnly Property no_requerido() As String
            Get
                Return ResourceManager.GetString("no_requerido", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No se han podido guardar los datos.
        '''</summary>
        Public Shared ReadOnly Property no_se_han_podido_guardar_los_datos() As String
            Get
                Return ResourceManager.GetString("no_se_han_podido_guardar_los_datos", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No se puede iniciar el estudio..
        '''</summary>
        Public Shared ReadOnly Property no_se_puede_iniciar_el_estudio() As String
            Get
                Return ResourceManager.GetString("no_se_puede_iniciar_el_estudio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No se reciben pesos.
        '''</summary>
        Public Shared ReadOnly Property no_se_reciben_pesos() As String
            Get
                Return ResourceManager.GetString("no_se_reciben_pesos", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Nombre.
        '''</summary>
        Public Shared ReadOnly Property nombre() As String
            Get
                Return ResourceManager.GetString("nombre", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Nombre del dispositivo.
        '''</summary>
        Public Shared ReadOnly Property nombre_dispositivo() As String
            Get
                Return ResourceManager.GetString("nombre_dispositivo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Nombre/identificación del montador.
        '''</summary>
        Public Shared ReadOnly Property nombre_identificacion_montador() As String
            Get
                Return ResourceManager.GetString("nombre_identificacion_montador", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Número de alarmas.
        '''</summary>
        Public Shared ReadOnly Property numero_alarmas() As String
            Get
                Return ResourceManager.GetString("numero_alarmas", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Número de cables.
        '''</summary>
        Public Shared ReadOnly Property numero_cables() As String
            Get
                Return ResourceManager.GetString("numero_cables", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No infinito.
        '''</summary>
        Public Shared ReadOnly Property numero_infinito() As String
            Get
                Return ResourceManager.GetString("numero_infinito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Número de relés.
        '''</summary>
        Public Shared ReadOnly Property numero_reles() As String
            Get
                Return ResourceManager.GetString("numero_reles", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Número de sensores.
        '''</summary>
        Public Shared ReadOnly Property numero_sensores() As String
            Get
                Return ResourceManager.GetString("numero_sensores", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Número de sensores conectados.
        '''</summary>
        Public Shared ReadOnly Property numero_sensores_conectados() As String
            Get
                Return ResourceManager.GetString("numero_sensores_conectados", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Observaciones.
        '''</summary>
        Public Shared ReadOnly Property observaciones() As String
            Get
                Return ResourceManager.GetString("observaciones", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Obtener valor.
        '''</summary>
        Public Shared ReadOnly Property obtener_valor() As String
            Get
                Return ResourceManager.GetString("obtener_valor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Aceptar.
        '''</summary>
        Public Shared ReadOnly Property ok() As String
            Get
                Return ResourceManager.GetString("ok", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to On/Off.
        '''</summary>
        Public Shared ReadOnly Property on_off() As String
            Get
                Return ResourceManager.GetString("on_off", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Opciones.
        '''</summary>
        Public Shared ReadOnly Property opciones() As String
            Get
                Return ResourceManager.GetString("opciones", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Opciones WiFi.
        '''</summary>
        Public Shared ReadOnly Property opciones_wifi() As String
            Get
                Return ResourceManager.GetString("opciones_wifi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to La operación no ha resultado satisfactoria. Vuelva a intentarlo pasados unos segundos..
        '''</summary>
        Public Shared ReadOnly Property operacion_incorrecta_asistente_cadena() As String
            Get
                Return ResourceManager.GetString("operacion_incorrecta_asistente_cadena", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to La operación se ha realizado correctamente..
        '''</summary>
        Public Shared ReadOnly Property operacion_realizada_correctamente() As String
            Get
                Return ResourceManager.GetString("operacion_realizada_correctamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pág.: .
        '''</summary>
        Public Shared ReadOnly Property pag() As String
            Get
                Return ResourceManager.GetString("pag", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Página web.
        '''</summary>
        Public Shared ReadOnly Property pagina_web() As String
            Get
                Return ResourceManager.GetString("pagina_web", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pais.
        '''</summary>
        Public Shared ReadOnly Property pais() As String
            Get
                Return ResourceManager.GetString("pais", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Parámetros.
        '''</summary>
        Public Shared ReadOnly Property parametros() As String
            Get
                Return ResourceManager.GetString("parametros", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Paso.
        '''</summary>
        Public Shared ReadOnly Property paso() As String
            Get
                Return ResourceManager.GetString("paso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pasos para ajustar el dispositivo por primera vez..
        '''</summary>
        Public Shared ReadOnly Property pasos_para_ajustar() As String
            Get
                Return ResourceManager.GetString("pasos_para_ajustar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to pParametros.
        '''</summary>
        Public Shared ReadOnly Property pasos_para_conectar() As String
            Get
                Return ResourceManager.GetString("pasos_para_conectar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pesacargas.
        '''</summary>
        Public Shared ReadOnly Property pesacargas() As String
            Get
                Return ResourceManager.GetString("pesacargas", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pesaje.
        '''</summary>
        Public Shared ReadOnly Property pesaje() As String
            Get
                Return ResourceManager.GetString("pesaje", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso.
        '''</summary>
        Public Shared ReadOnly Property peso() As String
            Get
                Return ResourceManager.GetString("peso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso bruto.
        '''</summary>
        Public Shared ReadOnly Property peso_bruto() As String
            Get
                Return ResourceManager.GetString("peso_bruto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso bruto medio.
        '''</summary>
        Public Shared ReadOnly Property peso_bruto_medio() As String
            Get
                Return ResourceManager.GetString("peso_bruto_medio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso bruto total.
        '''</summary>
        Public Shared ReadOnly Property peso_bruto_total() As String
            Get
                Return ResourceManager.GetString("peso_bruto_total", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso carga.
        '''</summary>
        Public Shared ReadOnly Property peso_cabina() As String
            Get
                Return ResourceManager.GetString("peso_cabina", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso cabina abajo.
        '''</summary>
        Public Shared ReadOnly Property peso_cabina_abajo() As String
            Get
                Return ResourceManager.GetString("peso_cabina_abajo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso cabina arriba.
        '''</summary>
        Public Shared ReadOnly Property peso_cabina_arriba() As String
            Get
                Return ResourceManager.GetString("peso_cabina_arriba", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso de la cadena.
        '''</summary>
        Public Shared ReadOnly Property peso_cadena() As String
            Get
                Return ResourceManager.GetString("peso_cadena", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso Compensado.
        '''</summary>
        Public Shared ReadOnly Property peso_compensado() As String
            Get
                Return ResourceManager.GetString("peso_compensado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso de la carga.
        '''</summary>
        Public Shared ReadOnly Property peso_load() As String
            Get
                Return ResourceManager.GetString("peso_load", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso max compensado.
        '''</summary>
        Public Shared ReadOnly Property peso_max_compensado() As String
            Get
                Return ResourceManager.GetString("peso_max_compensado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso medio.
        '''</summary>
        Public Shared ReadOnly Property peso_medio() As String
            Get
                Return ResourceManager.GetString("peso_medio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso neto.
        '''</summary>
        Public Shared ReadOnly Property peso_neto() As String
            Get
                Return ResourceManager.GetString("peso_neto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso neto medio.
        '''</summary>
        Public Shared ReadOnly Property peso_neto_medio() As String
            Get
                Return ResourceManager.GetString("peso_neto_medio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso neto total.
        '''</summary>
        Public Shared ReadOnly Property peso_neto_total() As String
            Get
                Return ResourceManager.GetString("peso_neto_total", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valor sensor 1.
        '''</summary>
        Public Shared ReadOnly Property peso_sensor_1() As String
            Get
                Return ResourceManager.GetString("peso_sensor_1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valor sensor 2.
        '''</summary>
        Public Shared ReadOnly Property peso_sensor_2() As String
            Get
                Return ResourceManager.GetString("peso_sensor_2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso sensors.
        '''</summary>
        Public Shared ReadOnly Property peso_sensores() As String
            Get
                Return ResourceManager.GetString("peso_sensores", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Peso total.
        '''</summary>
        Public Shared ReadOnly Property peso_total() As String
            Get
                Return ResourceManager.GetString("peso_total", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Piso abajo.
        '''</summary>
        Public Shared ReadOnly Property piso_abajo() As String
            Get
                Return ResourceManager.GetString("piso_abajo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Piso arriba.
        '''</summary>
        Public Shared ReadOnly Property piso_arriba() As String
            Get
                Return ResourceManager.GetString("piso_arriba", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Portal.
        '''</summary>
        Public Shared ReadOnly Property portal() As String
            Get
                Return ResourceManager.GetString("portal", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Posición cabina abajo.
        '''</summary>
        Public Shared ReadOnly Property posicion_cabina_abajo() As String
            Get
                Return ResourceManager.GetString("posicion_cabina_abajo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Posición cabina abajo sin cambios.
        '''</summary>
        Public Shared ReadOnly Property posicion_cabina_abajo_sin_cambios() As String
            Get
                Return ResourceManager.GetString("posicion_cabina_abajo_sin_cambios", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Posición cabina arriba.
        '''</summary>
        Public Shared ReadOnly Property posicion_cabina_arriba() As String
            Get
                Return ResourceManager.GetString("posicion_cabina_arriba", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Posición cabina arriba sin cambios.
        '''</summary>
        Public Shared ReadOnly Property posicion_cabina_arriba_sin_cambios() As String
            Get
                Return ResourceManager.GetString("posicion_cabina_arriba_sin_cambios", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Posición inicial cabina.
        '''</summary>
        Public Shared ReadOnly Property posicion_inicial_cabina() As String
            Get
                Return ResourceManager.GetString("posicion_inicial_cabina", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Procesando.
        '''</summary>
        Public Shared ReadOnly Property procesando() As String
            Get
                Return ResourceManager.GetString("procesando", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proceso no realizado.
        '''</summary>
        Public Shared ReadOnly Property proceso_no_realizado() As String
            Get
                Return ResourceManager.GetString("proceso_no_realizado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Proceso realizado.
        '''</summary>
        Public Shared ReadOnly Property proceso_realizado() As String
            Get
                Return ResourceManager.GetString("proceso_realizado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Provincia.
        '''</summary>
        Public Shared ReadOnly Property provincia() As String
            Get
                Return ResourceManager.GetString("provincia", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ¿Quieres sobreescribir el informe?. Se borrara la información anterior.
        '''</summary>
        Public Shared ReadOnly Property quieres_sobreescribir_el_informe() As String
            Get
                Return ResourceManager.GetString("quieres_sobreescribir_el_informe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Quite.
        '''</summary>
        Public Shared ReadOnly Property quite() As String
            Get
                Return ResourceManager.GetString("quite", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Razón social.
        '''</summary>
        Public Shared ReadOnly Property razon_social() As String
            Get
                Return ResourceManager.GetString("razon_social", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Reconectando.
        '''</summary>
        Public Shared ReadOnly Property reconectando() As String
            Get
                Return ResourceManager.GetString("reconectando", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Reconexion fallida.
        '''</summary>
        Public Shared ReadOnly Property reconexion_fallida() As String
            Get
                Return ResourceManager.GetString("reconexion_fallida", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Recuperando la configuración.
        '''</summary>
        Public Shared ReadOnly Property recuperando_configuracion() As String
            Get
                Return ResourceManager.GetString("recuperando_configuracion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Red CAN.
        '''</summary>
        Public Shared ReadOnly Property red_can() As String
            Get
                Return ResourceManager.GetString("red_can", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Red no válida.
        '''</summary>
        Public Shared ReadOnly Property red_invalida() As String
            Get
                Return ResourceManager.GetString("red_invalida", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ref inicial de sensor.
        '''</summary>
        Public Shared ReadOnly Property ref_inicial_de_sensor() As String
            Get
                Return ResourceManager.GetString("ref_inicial_de_sensor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Relé.
        '''</summary>
        Public Shared ReadOnly Property rele() As String
            Get
                Return ResourceManager.GetString("rele", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Reset.
        '''</summary>
        Public Shared ReadOnly Property reset() As String
            Get
                Return ResourceManager.GetString("reset", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Reset desde el dispositivo.
        '''</summary>
        Public Shared ReadOnly Property reset_desde_dispositivo() As String
            Get
                Return ResourceManager.GetString("reset_desde_dispositivo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Reset estándar.
        '''</summary>
        Public Shared ReadOnly Property reset_estandar() As String
            Get
                Return ResourceManager.GetString("reset_estandar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Restaurar por defecto.
        '''</summary>
        Public Shared ReadOnly Property restaurar_por_defecto() As String
            Get
                Return ResourceManager.GetString("restaurar_por_defecto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Resultado de calibración.
        '''</summary>
        Public Shared ReadOnly Property resultado_calibracion() As String
            Get
                Return ResourceManager.GetString("resultado_calibracion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Resumen configuración del dispositivo.
        '''</summary>
        Public Shared ReadOnly Property resumen_configuracion_dispositivo() As String
            Get
                Return ResourceManager.GetString("resumen_configuracion_dispositivo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rl1.
        '''</summary>
        Public Shared ReadOnly Property rl_1() As String
            Get
                Return ResourceManager.GetString("rl_1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rl2.
        '''</summary>
        Public Shared ReadOnly Property rl_2() As String
            Get
                Return ResourceManager.GetString("rl_2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rl3.
        '''</summary>
        Public Shared ReadOnly Property rl_3() As String
            Get
                Return ResourceManager.GetString("rl_3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Rl4.
        '''</summary>
        Public Shared ReadOnly Property rl_4() As String
            Get
                Return ResourceManager.GetString("rl_4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Salida analógica.
        '''</summary>
        Public Shared ReadOnly Property salida_analogica() As String
            Get
                Return ResourceManager.GetString("salida_analogica", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Salida incremental.
        '''</summary>
        Public Shared ReadOnly Property salida_incremental() As String
            Get
                Return ResourceManager.GetString("salida_incremental", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Salida led.
        '''</summary>
        Public Shared ReadOnly Property salida_led() As String
            Get
                Return ResourceManager.GetString("salida_led", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Salir.
        '''</summary>
        Public Shared ReadOnly Property salir() As String
            Get
                Return ResourceManager.GetString("salir", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Se borrarán todos los informes. La acción no es reversible.
        '''</summary>
        Public Shared ReadOnly Property se_borraran_todos_los_informes() As String
            Get
                Return ResourceManager.GetString("se_borraran_todos_los_informes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to segundos.
        '''</summary>
        Public Shared ReadOnly Property segundos() As String
            Get
                Return ResourceManager.GetString("segundos", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Seleccionar el tipo de sensor.
        '''</summary>
        Public Shared ReadOnly Property seleccionar_indice_sensor() As String
            Get
                Return ResourceManager.GetString("seleccionar_indice_sensor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Seleccione el dispositivo a comprobar.
        '''</summary>
        Public Shared ReadOnly Property seleccionar_tipo_conexion() As String
            Get
                Return ResourceManager.GetString("seleccionar_tipo_conexion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Seleccione acción.
        '''</summary>
        Public Shared ReadOnly Property seleccione_accion() As String
            Get
                Return ResourceManager.GetString("seleccione_accion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Seleccione un logotipo para el informe..
        '''</summary>
        Public Shared ReadOnly Property seleccione_logo() As String
            Get
                Return ResourceManager.GetString("seleccione_logo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Seleccione método de envio.
        '''</summary>
        Public Shared ReadOnly Property seleccione_metodo_envio() As String
            Get
                Return ResourceManager.GetString("seleccione_metodo_envio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Seleccione un informe para poder visualizarlo.
        '''</summary>
        Public Shared ReadOnly Property seleccione_un_informe() As String
            Get
                Return ResourceManager.GetString("seleccione_un_informe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Seleccione visor de ficheros PDF..
        '''</summary>
        Public Shared ReadOnly Property seleccione_visor_pdf() As String
            Get
                Return ResourceManager.GetString("seleccione_visor_pdf", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Señal.
        '''</summary>
        Public Shared ReadOnly Property sennal() As String
            Get
                Return ResourceManager.GetString("sennal", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Señales de los sensores.
        '''</summary>
        Public Shared ReadOnly Property sennales_sensores() As String
            Get
                Return ResourceManager.GetString("sennales_sensores", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sensor.
        '''</summary>
        Public Shared ReadOnly Property sensor() As String
            Get
                Return ResourceManager.GetString("sensor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Diámetro del sensor.
        '''</summary>
        Public Shared ReadOnly Property sensor_diameter() As String
            Get
                Return ResourceManager.GetString("sensor_diameter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to IRef sensor.
        '''</summary>
        Public Shared ReadOnly Property sensor_iref() As String
            Get
                Return ResourceManager.GetString("sensor_iref", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sensores.
        '''</summary>
        Public Shared ReadOnly Property sensores() As String
            Get
                Return ResourceManager.GetString("sensores", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sí.
        '''</summary>
        Public Shared ReadOnly Property si() As String
            Get
                Return ResourceManager.GetString("si", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Si detecta problemas en la generación de la gráfica, disminuya el valor del parámetro L_Fre (Velocidad de comunicación en ms.).
        '''</summary>
        Public Shared ReadOnly Property si_detecta_problemas_en_la_generacion_de_la_grafica_disminuya_el_valor_del_parametro_l_fre() As String
            Get
                Return ResourceManager.GetString("si_detecta_problemas_en_la_generacion_de_la_grafica_disminuya_el_valor_del_parametro_l_fre", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Siguiente.
        '''</summary>
        Public Shared ReadOnly Property siguiente() As String
            Get
                Return ResourceManager.GetString("siguiente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ninguna.
        '''</summary>
        Public Shared ReadOnly Property sin_advertencias() As String
            Get
                Return ResourceManager.GetString("sin_advertencias", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sin errores.
        '''</summary>
        Public Shared ReadOnly Property sin_errores() As String
            Get
                Return ResourceManager.GetString("sin_errores", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sincronizando.
        '''</summary>
        Public Shared ReadOnly Property sincronizando() As String
            Get
                Return ResourceManager.GetString("sincronizando", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sincronizar.
        '''</summary>
        Public Shared ReadOnly Property sincronizar() As String
            Get
                Return ResourceManager.GetString("sincronizar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sobre nosotros.
        '''</summary>
        Public Shared ReadOnly Property sobre_nosotros() As String
            Get
                Return ResourceManager.GetString("sobre_nosotros", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sobrescribir.
        '''</summary>
        Public Shared ReadOnly Property sobreescribir() As String
            Get
                Return ResourceManager.GetString("sobreescribir", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Software.
        '''</summary>
        Public Shared ReadOnly Property software() As String
            Get
                Return ResourceManager.GetString("software", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Soporte.
        '''</summary>
        Public Shared ReadOnly Property soporte() As String
            Get
                Return ResourceManager.GetString("soporte", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Español.
        '''</summary>
        Public Shared ReadOnly Property spanish() As String
            Get
                Return ResourceManager.GetString("spanish", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Arrastrado.
        '''</summary>
        Public Shared ReadOnly Property suspension() As String
            Get
                Return ResourceManager.GetString("suspension", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tara.
        '''</summary>
        Public Shared ReadOnly Property tara_activa() As String
            Get
                Return ResourceManager.GetString("tara_activa", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tel..
        '''</summary>
        Public Shared ReadOnly Property telef() As String
            Get
                Return ResourceManager.GetString("telef", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Teléfono.
        '''</summary>
        Public Shared ReadOnly Property telefono() As String
            Get
                Return ResourceManager.GetString("telefono", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to El sistema encuentra más del 10% de desviación entre la tensión de los cables..
        '''</summary>
        Public Shared ReadOnly Property tension_baja() As String
            Get
                Return ResourceManager.GetString("tension_baja", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Todos los cables mantienen valores de tensión correctos..
        '''</summary>
        Public Shared ReadOnly Property tension_cables_correcta() As String
            Get
                Return ResourceManager.GetString("tension_cables_correcta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to El sistema esta bloqueado porque falta tensión en algún cable..
        '''</summary>
        Public Shared ReadOnly Property tension_cables_incorrecta() As String
            Get
                Return ResourceManager.GetString("tension_cables_incorrecta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ahora va a reconectar la aplicación con el dispositivo. Antes de comenzar asegurese de que la placa del dispositivo está encendida y el cable miniUSB está conectado..
        '''</summary>
        Public Shared ReadOnly Property texto_ayuda_reconexion_1() As String
            Get
                Return ResourceManager.GetString("texto_ayuda_reconexion_1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Busca el puerto USB que está conectado el cable miniUSB de la placa.
        '''</summary>
        Public Shared ReadOnly Property texto_ayuda_reconexion_2() As String
            Get
                Return ResourceManager.GetString("texto_ayuda_reconexion_2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pulse en el botón de escaneo y la aplicación buscara los dispositivos conectados. Una vez encontrados muestra el dispositivo disponible..
        '''</summary>
        Public Shared ReadOnly Property texto_ayuda_reconexion_3() As String
            Get
                Return ResourceManager.GetString("texto_ayuda_reconexion_3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Si el dispositivo se encuentra conectado debe aparecer debajo de la carpeta literal PC-DEVICES.
        '''</summary>
        Public Shared ReadOnly Property texto_ayuda_reconexion_4() As String
            Get
                Return ResourceManager.GetString("texto_ayuda_reconexion_4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tiempo de apagado.
        '''</summary>
        Public Shared ReadOnly Property Tiempo_apagado() As String
            Get
                Return ResourceManager.GetString("Tiempo_apagado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tiempo de conexión.
        '''</summary>
        Public Shared ReadOnly Property tiempo_conexion() As String
            Get
                Return ResourceManager.GetString("tiempo_conexion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tiempos HOLD.
        '''</summary>
        Public Shared ReadOnly Property tiempos_hold() As String
            Get
                Return ResourceManager.GetString("tiempos_hold", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo de compensación.
        '''</summary>
        Public Shared ReadOnly Property tipo_compensacion() As String
            Get
                Return ResourceManager.GetString("tipo_compensacion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ninguna.
        '''</summary>
        Public Shared ReadOnly Property tipo_compensacion_ninguna() As String
            Get
                Return ResourceManager.GetString("tipo_compensacion_ninguna", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo de compesancion de cadena.
        '''</summary>
        Public Shared ReadOnly Property tipo_de_compensacion_cadena() As String
            Get
                Return ResourceManager.GetString("tipo_de_compensacion_cadena", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo HW.
        '''</summary>
        Public Shared ReadOnly Property tipo_hardware() As String
            Get
                Return ResourceManager.GetString("tipo_hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ninguna.
        '''</summary>
        Public Shared ReadOnly Property tipo_none() As String
            Get
                Return ResourceManager.GetString("tipo_none", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo de salida cabina.
        '''</summary>
        Public Shared ReadOnly Property tipo_salida_cabina() As String
            Get
                Return ResourceManager.GetString("tipo_salida_cabina", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo de sensor.
        '''</summary>
        Public Shared ReadOnly Property tipo_sensor() As String
            Get
                Return ResourceManager.GetString("tipo_sensor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo Sw.
        '''</summary>
        Public Shared ReadOnly Property tipo_software() As String
            Get
                Return ResourceManager.GetString("tipo_software", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo de suspensión.
        '''</summary>
        Public Shared ReadOnly Property tipo_suspension() As String
            Get
                Return ResourceManager.GetString("tipo_suspension", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo de tensión.
        '''</summary>
        Public Shared ReadOnly Property tipo_tension() As String
            Get
                Return ResourceManager.GetString("tipo_tension", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tipo de tension de cables.
        '''</summary>
        Public Shared ReadOnly Property tipo_tension_cables() As String
            Get
                Return ResourceManager.GetString("tipo_tension_cables", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Titulo del informe.
        '''</summary>
        Public Shared ReadOnly Property titulo_informe() As String
            Get
                Return ResourceManager.GetString("titulo_informe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Todos.
        '''</summary>
        Public Shared ReadOnly Property todos() As String
            Get
                Return ResourceManager.GetString("todos", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Todos los cables mantienen valores de tensión correctos.
        '''</summary>
        Public Shared ReadOnly Property todos_cables_tension_correcta() As String
            Get
                Return ResourceManager.GetString("todos_cables_tension_correcta", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tramas recibidas.
        '''</summary>
        Public Shared ReadOnly Property tramas_recibidas() As String
            Get
                Return ResourceManager.GetString("tramas_recibidas", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Unidad de peso.
        '''</summary>
        Public Shared ReadOnly Property unidad_medida() As String
            Get
                Return ResourceManager.GetString("unidad_medida", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valor de la célula.
        '''</summary>
        Public Shared ReadOnly Property valor_cell() As String
            Get
                Return ResourceManager.GetString("valor_cell", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valor de cell de cadena.
        '''</summary>
        Public Shared ReadOnly Property valor_cell_cadena() As String
            Get
                Return ResourceManager.GetString("valor_cell_cadena", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valor de la compensación HW.
        '''</summary>
        Public Shared ReadOnly Property valor_compensacion_hw() As String
            Get
                Return ResourceManager.GetString("valor_compensacion_hw", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valor de la compensación SW.
        '''</summary>
        Public Shared ReadOnly Property valor_compesancion_sw() As String
            Get
                Return ResourceManager.GetString("valor_compesancion_sw", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valor de cadena.
        '''</summary>
        Public Shared ReadOnly Property valor_de_cadena() As String
            Get
                Return ResourceManager.GetString("valor_de_cadena", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to El valor del parámetro no es válido..
        '''</summary>
        Public Shared ReadOnly Property valor_de_parametro_no_valido() As String
            Get
                Return ResourceManager.GetString("valor_de_parametro_no_valido", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valor de peso.
        '''</summary>
        Public Shared ReadOnly Property valor_de_peso() As String
            Get
                Return ResourceManager.GetString("valor_de_peso", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valor en el dispositivo.
        '''</summary>
        Public Shared ReadOnly Property valor_en_dispositivo() As String
            Get
                Return ResourceManager.GetString("valor_en_dispositivo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valor inválido.
        '''</summary>
        Public Shared ReadOnly Property valor_invalido() As String
            Get
                Return ResourceManager.GetString("valor_invalido", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valor de Load.
        '''</summary>
        Public Shared ReadOnly Property valor_load() As String
            Get
                Return ResourceManager.GetString("valor_load", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valor máximo de cadena.
        '''</summary>
        Public Shared ReadOnly Property valor_maximo_cadena() As String
            Get
                Return ResourceManager.GetString("valor_maximo_cadena", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valor máximo de cadena obtenido.
        '''</summary>
        Public Shared ReadOnly Property valor_maximo_cadena_obtenido() As String
            Get
                Return ResourceManager.GetString("valor_maximo_cadena_obtenido", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valor máximo compesador.
        '''</summary>
        Public Shared ReadOnly Property valor_maximo_compensado() As String
            Get
                Return ResourceManager.GetString("valor_maximo_compensado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ha ocurrido un error al guardar el valor..
        '''</summary>
        Public Shared ReadOnly Property valor_no_guardado() As String
            Get
                Return ResourceManager.GetString("valor_no_guardado", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valores cero.
        '''</summary>
        Public Shared ReadOnly Property valores_cero() As String
            Get
                Return ResourceManager.GetString("valores_cero", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valores fábrica.
        '''</summary>
        Public Shared ReadOnly Property valores_fabrica() As String
            Get
                Return ResourceManager.GetString("valores_fabrica", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Valores validos.
        '''</summary>
        Public Shared ReadOnly Property valores_validos() As String
            Get
                Return ResourceManager.GetString("valores_validos", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Velocidad.
        '''</summary>
        Public Shared ReadOnly Property velocidad() As String
            Get
                Return ResourceManager.GetString("velocidad", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ver.
        '''</summary>
        Public Shared ReadOnly Property ver() As String
            Get
                Return ResourceManager.GetString("ver", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ver informe.
        '''</summary>
        Public Shared ReadOnly Property ver_informe() As String
            Get
                Return ResourceManager.GetString("ver_informe", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Versión.
        '''</summary>
        Public Shared ReadOnly Property version() As String
            Get
                Return ResourceManager.GetString("version", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Vers. Api.
        '''</summary>
        Public Shared ReadOnly Property version_api() As String
            Get
                Return ResourceManager.GetString("version_api", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Version_can.
        '''</summary>
        Public Shared ReadOnly Property version_can() As String
            Get
                Return ResourceManager.GetString("version_can", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Versión hardware.
        '''</summary>
        Public Shared ReadOnly Property version_hw() As String
            Get
                Return ResourceManager.GetString("version_hw", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Versión software.
        '''</summary>
        Public Shared ReadOnly Property version_sw() As String
            Get
                Return ResourceManager.GetString("version_sw", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Visualizar por.
        '''</summary>
        Public Shared ReadOnly Property visualizar_por() As String
            Get
                Return ResourceManager.GetString("visualizar_por", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Voltaje.
        '''</summary>
        Public Shared ReadOnly Property voltaje() As String
            Get
                Return ResourceManager.GetString("voltaje", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Y.
        '''</summary>
        Public Shared ReadOnly Property y() As String
            Get
                Return ResourceManager.GetString("y", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Zero salida.
        '''</summary>
        Public Shared ReadOnly Property zero_salida() As String
            Get
                Return ResourceManager.GetString("zero_salida", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
