Imports System
Imports ProtocoloNG.Comunicacion
Imports ProtocoloNG.Delegates
Imports ProtocoloNG.Dispositivos
Imports ProtocoloNG.Tramas
Imports ProtocoloNG

''' <summary>
''' Runs one connection attempt, over USB auto-detection or over the TCP/IP addresses in _dirTcpIp.
''' It raises ComunicacionEstablecida once the device's API version is known, and
''' ComunicacionFallida when no connection, device or API version is obtained.
''' </summary>
Public Class GestionarConexion

    Private Const STR_CONEXION_CORRECTA As String = "ConexionCorrecta"
    Private Const STR_CONEXION_FALLIDA As String = "ConexionFallida"
    ''' <summary>
    ''' Milliseconds between API requests in SolicitarApi. With at most 8 requests, the worker stops
    ''' after about 8 × 300 = 2400 ms without an answer.
    ''' </summary>
    Private Const TIEMPO_SOLICITUD_VERSION_API As Integer = 300

#Region "DECLARACION VARIABLES E INSTANCIAS"
    ' *************************************************************************************************
    '
    '               DECLARACION DE VARIABLES E INSTANCIAS
    '
    ' *************************************************************************************************
    Private _EventList As New System.ComponentModel.EventHandlerList     ' _EventList es un objeto que contiene una lista de handlers

    Private _reiniciarContador As Boolean = False           ' Variable que indica si es necesario reiniciar el contador para establecer comunicacion por TCP/IP
    Private _com As ProtocoloNG.Comunicacion.Comunicacion
    Private _bckPedirApi As System.ComponentModel.BackgroundWorker
    Private _cantSolicitudApi As Integer = 0
    Private _dispositivo As Dispositivos.Dispositivo
    Private _dispositivoEncontrado As Boolean = False

    ''' <summary>
    ''' Index into _dirTcpIp for the next TCP/IP attempt. Once it equals the number of addresses,
    ''' IniciarComunicacionTCPIP raises ComunicacionFallida instead of connecting.
    ''' </summary>
    Private _intentos As Integer = 0            ' Variable que indica el numero de intentos de conexion que se han realizado
    ' Variable que indica la direcion y el puerto con el cual es recomendable intentar obtener comunicacion si la comunicacion por USB ha fallado
    ' (lista "host:puerto;host:puerto" del ajuste DireccionesTcpIp, ToolsNG.exe.config)
    Private _dirTcpIp() As String = My.Settings.DireccionesTcpIp.Split(";"c)

#End Region

#Region "PUBLIC PROPERTIES"
    ' *************************************************************************************************
    '
    '               PUBLIC PROPERTIES
    '
    ' *************************************************************************************************

    ''' <summary>
    ''' Funcion que nos devuelve la instancai del dispositivo seleccionado
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Dispositivo() As Dispositivos.Dispositivo  ' Variable que contiene la instancia del dispositivo que se ha seleccionado
        Get
            Return _dispositivo
        End Get
    End Property

#End Region

#Region "PUBLIC EVENTS"
    ' *************************************************************************************************
    '
    '               PUBLIC EVENTS
    '
    ' *************************************************************************************************

    ''' <summary>
    ''' Delegado de los eventos del gestor de conexion
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Delegate Sub GestionarConexionEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Evento que se lanza si se ha establecido comunicacion
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ComunicacionEstablecida As GestionarConexionEventHandler
    ''' <summary>
    ''' Evento que se lanza si no se ha okdido establecer comunicacion
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ComunicacionFallida As GestionarConexionEventHandler

#End Region

#Region "PUBLIC METHODS"
    ' *************************************************************************************************
    '
    '               PUBLIC METHODS
    '
    ' *************************************************************************************************
    ''' <summary>
    ''' Constructor que obtiene la instancia de la comunicacion y conecta los manejadores de eventos
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        System.Diagnostics.Debug.WriteLine("ToolsNG-> Creando una nueva instancia del gestor de conexión...")

        ' Se obtiene la instancia de la comunicacion, si todabia no estaba creada se creara
        _com = ProtocoloNG.Comunicacion.Comunicacion.GetInstance()
        AddHandler _com.AutoConectarFinalizado, AddressOf GestionarAutoUsbFinalizado        ' Conectamos el manejador del evento que se salta cuando se encuentra un puerto com que responde segun nuestro protocolo
        AddHandler _com.NuevaConexionEstablecida, AddressOf GestionarConexionEstablecida    ' Conectamos el manejador del evento que se salta cuando una conexion se establece con un puerto com que responde segun nuestro protocolo
        _bckPedirApi = New System.ComponentModel.BackgroundWorker
        ' Visual Basic relaxed delegate conversion lets SolicitarApi and GestionarApiNoRecibida be
        ' attached even though they take no parameters.
        AddHandler _bckPedirApi.DoWork, AddressOf SolicitarApi
        ' RunWorkerCompleted fires however the request loop ends, including after an answer or a
        ' cancellation, so GestionarApiNoRecibida has to check the API value itself.
        AddHandler _bckPedirApi.RunWorkerCompleted, AddressOf GestionarApiNoRecibida
        ' CancelAsync in GestionarApiRecibida needs this, or it throws InvalidOperationException.
        ' SolicitarApi never reads CancellationPending; its loop stops when the API value changes.
        _bckPedirApi.WorkerSupportsCancellation = True
    End Sub

    ''' <summary>
    ''' Funcion que se encargar de cerrar la conexion
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CerrarConexion()

        'Cerramos todas las conexiones

        If (Not IsNothing(_com)) Then
            _com.CerrarTodasConexiones()
            Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Cerrando todas las conexiones...")          ' Escribimos mediante el nivel logger que se estan cerrando las conexiones
        End If
    End Sub

    ''' <summary>
    ''' Funcion que se encargar de reiniciar la comunicacion por TCp/IP
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub IniciarComunicacionTCPIP(Optional ByVal reiniciarContador As Boolean = False)
        ' Each failed address advances _intentos and calls this method again with False, whether
        ' Conectar returned Nothing or threw. The recursion is therefore at most one level per
        ' address. With two addresses that both fail, _intentos goes 0, 1, 2 and the third call
        ' raises ComunicacionFallida.
        Try
            ' Iniciamos la comunicacion, puesto que no es la primera vez que se intenta establecer comunicacino, reiniciamos el componente de la comunicacion
            IniciarComunicacion(reiniciarContador)

            ' Only a caller passing True restarts from the first address. The recursive calls pass
            ' False so the index keeps moving forward.
            If (_reiniciarContador = True) Then _intentos = 0   ' Si se incia de nuevo 

            If Not IsNothing(_com) And _intentos < _dirTcpIp.Count Then
                Logger.Añadir(Logger.TipoMensaje.INFO, "Inciando comunicacion por TCP/IP, en el intento " + _intentos.ToString())
                Dim conexionTcp As Conexion
                ' Each entry must be "host:port". A port that CInt cannot convert throws, and the
                ' Catch below counts it as a failed attempt.
                conexionTcp = _com.Conectar(_dirTcpIp(_intentos).Split(":"c)(0), CInt(_dirTcpIp(_intentos).Split(":"c)(1)))  ' Establecemos conexion
                ' A non-null connection leaves this method without raising anything.
                ' ComunicacionEstablecida is raised only from GestionarApiRecibida.
                If IsNothing(conexionTcp) Then
                    reiniciarContador = False
                    _intentos += 1
                    IniciarComunicacionTCPIP(False)
                End If
            Else
                ' The UI culture is set before raising the event so handlers on this thread load
                ' resources in the selected language.
                Threading.Thread.CurrentThread.CurrentUICulture = Idioma.CulturaActual      ' Inicializamos la cultura
                RaiseEvent ComunicacionFallida(Me, New EventArgs)                           ' Lanzamos el evento de que la comunicacion ha fallado
                Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Lanzando evento de comunicacion fallida")
            End If
        Catch ex As Exception
            _reiniciarContador = False
            _intentos += 1
            IniciarComunicacionTCPIP(False)
        End Try
    End Sub

    ''' <summary>
    ''' Funcion que se encargar de iniciar la comunicacion por usb
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub IniciarComunicacionUSB(Optional ByVal reiniciarContador As Boolean = False)
        ' The USB path does not use _intentos. The result arrives through AutoConectarFinalizado
        ' in GestionarAutoUsbFinalizado.
        IniciarComunicacion(reiniciarContador)
        Logger.Añadir(Logger.TipoMensaje.INFO, "Iniciando comunicacion por el puerto serie...")
        _com.ConectarComPortAutomatico()
    End Sub

#End Region

#Region "PRIVATE METHODS"
    ' *************************************************************************************************
    '
    '               PRIVATE METHODS
    '
    ' *************************************************************************************************


    Private Sub IniciarComunicacion(Optional ByVal resetCounter As Boolean = False)
        ' Clears the flags of a previous attempt so the next device found is handled again and
        ' SolicitarApi starts its count at 0.
        _reiniciarContador = resetCounter
        Me._dispositivoEncontrado = False
        Me._cantSolicitudApi = 0
    End Sub

    Private Sub GestionarAutoUsbFinalizado(ByVal sender As Object, ByVal e As AutoDetectarEventArgs)
        ' Si la respuesta no ha sido correcta salimos del proceso
        If Not e.Correcto Then
            Logger.Añadir(Logger.TipoMensaje.INFO, "No se pudo establecer la conexion")           ' Enviamos el nivel de log info
            Threading.Thread.CurrentThread.CurrentUICulture = Idioma.CulturaActual                  ' Actualizamos la cultura
            _com.CerrarTodasConexiones()                                                            ' Cerramos todas las conexiones
            RaiseEvent ComunicacionFallida(Me, New EventArgs)                                       ' Lanzamos el evento que informa que la comunicacion ha fallado con usb
        Else
            ' Esperamos hasta que todas las conexiones sean cerradas
            While (_com.Conexiones.Count > 0)
                ' Polls every 20 ms with no time limit, so this handler does not return while any
                ' connection stays open.
                System.Threading.Thread.Sleep(20)
            End While

            ' Establecemos conexion con el puerto COM
            _com.Conectar(e.ComPort)
        End If
        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Autousb finalizado")            ' Enviamos el nivel de log info
    End Sub

    ''' <summary>
    ''' Ignored once a device has been found. The handler is attached before Dispositivos is
    ''' checked, so a device reported later on this connection still reaches
    ''' GestionarDispositivoEncontrado. If a device is already listed, the handler is detached and
    ''' the first device is handled directly.
    ''' </summary>
    Private Sub GestionarConexionEstablecida(ByVal sender As Object, ByVal e As ConexionEventArgs)
        If Not _dispositivoEncontrado Then
            Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Conexion establecida...")            ' Enviamos el nivel de log info
            ' Gestionamos el evento que se activa cuando un dispositivo nuevo ha sido encontrado
            AddHandler e.Conexion.NuevoDispositivoEncontrado, AddressOf GestionarDispositivoEncontrado
            If Not IsNothing(_com) AndAlso _com.Conexiones.Count > 0 Then
                ' Logs the name of the first connection in the list, which is not necessarily
                ' e.Conexion.
                Logger.Añadir(Logger.TipoMensaje.INFO, "Conexion establecida: " & _com.Conexiones(0).Nombre)            ' Enviamos el nivel de log info
                If e.Conexion.Dispositivos.Count > 0 Then

                    ' Nos desvinculamos del manejador para no reconectarnos mas con esta Conexion
                    RemoveHandler e.Conexion.NuevoDispositivoEncontrado, AddressOf GestionarDispositivoEncontrado

                    _dispositivo = e.Conexion.Dispositivos(0)
                    ' The sender is a placeholder; GestionarDispositivoEncontrado only reads
                    ' e.Dispositivo.
                    GestionarDispositivoEncontrado(New Object, New DispositivoEventArgs(New Object, _dispositivo))
                End If
            End If
        End If
    End Sub

    Private Sub GestionarDispositivoEncontrado(ByVal sender As Object, ByVal e As DispositivoEventArgs)
        Try
            ' Only the first device is accepted. The flag is reset only by IniciarComunicacion.
            If Not _dispositivoEncontrado Then
                Logger.Añadir(Logger.TipoMensaje.INFO, "Dispositivo encontrado...")            ' Enviamos el nivel de log info
                _dispositivoEncontrado = True

                ' Desvinculamos la gestion del evento para que no se lance de tema ninguna vez
                RemoveHandler e.Dispositivo.Conexion.NuevoDispositivoEncontrado, AddressOf GestionarDispositivoEncontrado

                _dispositivo = e.Dispositivo

                ' Conectamos el manejador del evento que se lancara cuando obtengamos la api
                AddHandler _dispositivo.ModuloInfo.ApiChanged, AddressOf GestionarApiRecibida
                ' Si ya conocemos la api, lanzamos el evento manualmente, si no, lo lanzara automaticamente el dispositivo
                If (_dispositivo.ModuloInfo.ApiConocida) Then
                    Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Gestionando la version de la api del dispositivo recibida...")            ' Enviamos el nivel de log info
                    GestionarApiRecibida(Nothing, Nothing)
                Else
                    Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Iniciando el timer para pedir la version de la api del dispositivo...")            ' Enviamos el nivel de log info
                    ' RunWorkerAsync throws InvalidOperationException if the worker is still busy
                    ' from an earlier attempt. The Catch below only logs it and raises no event.
                    _bckPedirApi.RunWorkerAsync()
                End If

            End If
        Catch ex As Exception
            Logger.Añadir(Logger.TipoMensaje.LERROR, "frmPrincipal_Load: " & ex.Message, ex, New System.Diagnostics.StackFrame(1, True))
        End Try
    End Sub

    Private Sub GestionarApiRecibida(ByVal sender As Object, ByVal e As ComandoEventArgs)
        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Api recibida...")            ' Enviamos el nivel de log info
        ' Detached first so a repeated ApiChanged does not raise ComunicacionEstablecida again.
        RemoveHandler _dispositivo.ModuloInfo.ApiChanged, AddressOf GestionarApiRecibida
        ' Cancelling only sets a flag. RunWorkerCompleted still runs GestionarApiNoRecibida, which
        ' raises nothing if the API value has been set by then.
        If Not IsNothing(_bckPedirApi) And _bckPedirApi.IsBusy Then _bckPedirApi.CancelAsync()

        Logger.Añadir(Logger.TipoMensaje.INFO, "Api " & _dispositivo.ModuloInfo.cINFO_API_MENU & " recibida...")            ' Enviamos el nivel de log info

        ' Informamos que el proceso se ha realizado con éxito
        RaiseEvent ComunicacionEstablecida(Me, New EventArgs)

    End Sub

    Private Sub SolicitarApi()

        ' Int32.MinValue means the API version is still unknown. The loop sends at most 8 requests
        ' and stops earlier as soon as the value changes.
        While Not IsNothing(_dispositivo) And _cantSolicitudApi < 8 And _dispositivo.ModuloInfo.cINFO_API_MENU = Int32.MinValue

            ' CByte throws OverflowException if cINFO_DIR_COM is outside 0 to 255. An exception in
            ' DoWork ends the worker, and RunWorkerCompleted still runs.
            _dispositivo.EnviarTrama(
            Trama.Crear(
                1, CByte(_dispositivo.ModuloInfo.cINFO_DIR_COM), 1, 1, 0,
                13, 0, String.Empty, New Byte() {0, 0, 0, 0, 0}, True))
            _cantSolicitudApi += 1
            Logger.Añadir(Logger.TipoMensaje.INFO, "Solicitando API...")            ' Enviamos el nivel de log info
            ' The pause gives the device time to answer before the next request and the next check
            ' of the loop condition.
            System.Threading.Thread.Sleep(TIEMPO_SOLICITUD_VERSION_API)
        End While
    End Sub

    ''' <summary>
    ''' Raises ComunicacionFallida only when the value is still Int32.MinValue after the request
    ''' loop. In that case the ApiChanged handler is detached and all connections are closed.
    ''' </summary>
    Private Sub GestionarApiNoRecibida()
        ' Si no se ha recibido la api, cerramos las conexiones
        If _dispositivo.ModuloInfo.cINFO_API_MENU = Int32.MinValue Then
            Logger.Añadir(Logger.TipoMensaje.INFO, "No se recibio ninguna API. Cerrando conexiones y reseteando opciones...")
            RemoveHandler _dispositivo.ModuloInfo.ApiChanged, AddressOf GestionarApiRecibida
            If Not IsNothing(_com) Then _com.CerrarTodasConexiones()
            RaiseEvent ComunicacionFallida(Me, New EventArgs)                           ' Lanzamos el evento de que la comunicacion ha fallado
        End If
    End Sub

#End Region

End Class
