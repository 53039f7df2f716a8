' Main window of the device tool once a connection is open. It requests the device's initial
' values, keeps the ribbon buttons in step with the state the device reports, and watches the link
' until the window closes. Three timers drive the background work. A thread-pool timer re-requests
' start-up values until all of them have arrived. A second timer compares the time since the last
' received frame with the disconnect timeout. A UI timer refreshes the connection time and the
' frame count. Disconnect checks and factory resets each run a BackgroundWorker whose DoWork shows
' a modal waiting dialog; its completion handler then decides whether to close, report a failure
' or carry on, using flags such as _desconexionForzada and _mensajeMostrado that these threads
' share. Every close passes through TerminarConexion from FormClosing, which detaches handlers,
' closes the connections and the other forms, stops the timers and waits briefly on each worker's
' AutoResetEvent.
Imports System.Threading
Imports ProtocoloNG
Imports System.ComponentModel

Public Class frmPrincipal

#Region "Constantes"
    ''' <summary>
    ''' Set as the device connection's disconnect timeout in the constructor. It is also the waiting
    ''' time given to the "device disconnected" dialog, so a reconnect wait lasts as long as
    ''' disconnect detection does.
    ''' </summary>
    Public Const TIEMPO_ESPERA_DESCONEXION_DISPOSITIVO As Integer = 10000
    ''' <summary>
    ''' Pause taken at the end of a ComprobarValores tick that still found values missing.
    ''' </summary>
    Public Const TIEMPO_ESPERA_COMPROBAR_VALORES_RECIBIDOS As Integer = 100
    ''' <summary>
    ''' Waiting time given to the factory-reset dialog. The reset worker stays busy while that
    ''' dialog is open, and OnResetNoRealizado runs when it returns.
    ''' </summary>
    Public Const TIEMPO_ESPERA_PETICION_RESET_NO_REALIZADA As Integer = 12000
    'Nombres de los hilos.
    Public Const NOMBRE_WORKER_GESTIONAR_RESET As String = "bckGestionarReset"
    ''' <summary>
    ''' Given to the worker threads when their DoWork starts, so each thread carries this name while
    ''' its waiting dialog runs.
    ''' </summary>
    Public Const NOMBRE_WORKER_COMPROBAR_CONEXION As String = "bckComprobarConexion"

    ''' <summary>
    ''' Milisegundos que se esperarán al cerrar automáticamente los workers en ejecución.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const TIEMPO_ESPERA_TERMINAR_WORKERS As Integer = 50
#End Region

#Region "Atributos"

    ''' <summary>
    ''' Set by OnResetRealizado and cleared only at the end of a reset wait in OnResetNoRealizado,
    ''' so a confirmation reported twice during the wait is recognised as the same reset.
    ''' </summary>
    Private _resetRealizado As Boolean = False
    ''' <summary>
    ''' Integer.MinValue until the first one-second refresh copies the device counter.
    ''' </summary>
    Private _tramasIncorrectas As Integer = Integer.MinValue
    ''' <summary>
    ''' -1 marks that no error report has been handled yet; OnErroresRecibidos updates the buttons
    ''' on the first report and afterwards only when the value changes.
    ''' </summary>
    Private _enumError As ProtocoloNG.Dispositivos.ModuloInfo.STAErroresEnum = CType(-1, ProtocoloNG.Dispositivos.ModuloInfo.STAErroresEnum)
    Private _comunicacion As ProtocoloNG.Comunicacion.Comunicacion
    Private _dispositivo As ProtocoloNG.Dispositivos.Dispositivo
    ''' <summary>
    ''' Frame count recorded when a connection check starts. If the device counter still equals it
    ''' when the wait dialog returns, the connection is taken as lost.
    ''' </summary>
    Private _cantTramasLeidasDesconex As Integer = Integer.MinValue
    Private _btnCambiarIdiomaPresionado As Boolean = True
    ''' <summary>
    ''' True from a factory-reset request until its confirmation or failure. It tells
    ''' OnResetRealizado whether the reset came from this window or from the device itself, and
    ''' tells IniciarFrmCargando whether to send the reset again.
    ''' </summary>
    Private _resetEnCursoDesdeAplicacion As Boolean = False
    Private _detenerComprobarValores As Boolean = False
    ''' <summary>
    ''' When True, TerminarConexion closes without asking. It is set by the explicit close, by
    ''' connection failure, by disconnect events and by a failed reconnection, and cleared when
    ''' frames resume.
    ''' </summary>
    Private _desconexionForzada As Boolean = False
    'Variable de apoyo para comprobar que solamente se muestra un mensaje.
    Private _mensajeMostrado As Boolean = False
    Private _detenerMostrarFrmCargando As Boolean = False

    'Objetos de bloqueo.
    Private _syncObjConexion As Object = New Object
    Private _syncObjReset As Object = New Object
    Private _syncMostrandoMensajeCierre As Object = New Object
    ''' <summary>
    ''' Refreshed from the device on every connection-loss tick.
    ''' </summary>
    Private _fechaUltimaTramaRx As Date = Date.Now
    Private _syncCerrandoFormulario As Object = New Object
    ''' <summary>
    ''' Conditions for the start-up retry loop: zero value received, maximum sensor count received,
    ''' and every sensor signal received. Once the signal flag becomes True it is not recomputed.
    ''' </summary>
    Private _condicionCeroRecibido As Boolean = False
    Private _condicionNumMaxSensores As Boolean = False
    Private _condicionSeñalesRecibidas As Boolean = False
    '-------------------------------------------

    'Timers.
    Private _timerTramasRx As System.Windows.Forms.Timer
    ''' <summary>
    ''' The interval is the device disconnect timeout plus 2 ms. Elapsed runs on a thread-pool
    ''' thread because no synchronizing object is set.
    ''' </summary>
    Private _timerComprobarConexPerdida As New System.Timers.Timer
    ''' <summary>
    ''' Left at the System.Timers.Timer defaults (100 ms, AutoReset). ComprobarValores runs on each
    ''' tick until every start-up value is present.
    ''' </summary>
    Private _timerComprobarValores As New System.Timers.Timer
    Private _bckGestionarReset As System.ComponentModel.BackgroundWorker
    Private _bckComprobarConex As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Each event is reset when its worker's DoWork starts and set by the worker's completion
    ''' handler. TerminarConexion waits on them briefly before cancelling a worker that is still
    ''' running.
    ''' </summary>
    Private _tControlGestionarReset As New AutoResetEvent(False)
    Private _tControlComprobarConexion As New AutoResetEvent(False)
    ''' <summary>
    ''' Marks that the average clear came from btnClearAvg, so the next BeltAverageChanged is
    ''' treated as its confirmation.
    ''' </summary>
    Private _limpiarMediaPendiente As Boolean = False

    'Formularios.
    Private _frmComprobarConexion As frmCargando
    Private _frmRealizandoReset As frmCargando
    Private _frmLoad As frmLoad
    Private _frmDatosInf As frmDatosInf
    Private _frmAjusteSensores As frmAjusteSensores
    Private _frmAsistenteCadena As frmAsistCadena
#End Region

    ''' <summary>
    ''' Nothing is set up unless the communication singleton has at least one connection; if its
    ''' first connection has no devices, the constructor throws with the "connection ended" text.
    ''' Values are requested before the UI is filled. RellenarElementosIU runs before
    ''' AñadirManejadores, so values that have already arrived are applied directly and later ones
    ''' arrive through the events.
    ''' </summary>
    Public Sub New(disp As ProtocoloNG.Dispositivos.Dispositivo)
        InitializeComponent()

        _comunicacion = ProtocoloNG.Comunicacion.Comunicacion.GetInstance
        If Not IsNothing(_comunicacion) AndAlso _comunicacion.Conexiones.Count > 0 Then
            If _comunicacion.Conexiones(0).Dispositivos.Count = 0 Then
                Throw New Exception(Traducciones.Glob.conexion_terminada)
            End If

            Me.SuspendLayout()
            _dispositivo = disp
            _dispositivo.Conexion.DispositivoDesconectadoTimeOut = TIEMPO_ESPERA_DESCONEXION_DISPOSITIVO
            ' With the 10000 ms timeout this gives 10002 ms, so a tick only acts on a silence
            ' longer than the device's own timeout.
            _timerComprobarConexPerdida.Interval = _dispositivo.Conexion.DispositivoDesconectadoTimeOut + 2

            SolicitarValoresIniciales()

            ' Only cable-family devices show the sensor panel.
            If Not _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = Enumerados.FAMILIAS_MENU.Familia_cables Then
                expSensores.Visible = False
            End If

            If _dispositivo.PoseeAlarmas Then
                expAlarmas.Iniciar(_dispositivo, Nothing)
            End If

            IToolsNGExpander.Metodos.Iniciar(Me, _dispositivo, Nothing)

            RellenarElementosIU()
            RellenarDatosEmpresa()
            AñadirManejadores()
            AplicarIdioma()
            MetodosAuxiliares.EstablecerIdiomaCbox(Idioma.ObtenerIdioma, Idioma.CulturasDisponibles, cboxIdioma)
            Me.ResumeLayout(False)
            Me.PerformLayout()
        End If
    End Sub

#Region "CONEXIÓN Y RESET"

    ''' <summary>
    ''' Raised when the chain wizard finishes. The button, disabled while the wizard ran, is enabled
    ''' again whatever the outcome; only success changes the icon.
    ''' </summary>
    Private Sub GestionarAsistenteCadenaFinalizado(procesoOk As Boolean)
        If procesoOk Then
            MetodosAuxiliares.AsignarImagenRibbonButton(btnAsistenteCadena, My.Resources.asistente_ok)
        End If
        btnAsistenteCadena.Enabled = True
    End Sub

    ''' <summary>
    ''' DoWork of the factory-reset worker. ShowDialog blocks this worker thread until the waiting
    ''' dialog closes, so the completion handler OnResetNoRealizado runs only after the dialog has
    ''' ended.
    ''' </summary>
    Private Sub IniciarFrmCargando()
        _tControlGestionarReset.Reset()
        Thread.CurrentThread.Name = NOMBRE_WORKER_GESTIONAR_RESET

        'Comprobar si se realiza el reset.
        _frmRealizandoReset = New frmCargando(String.Empty, Traducciones.Glob.espere_un_momento, TIEMPO_ESPERA_PETICION_RESET_NO_REALIZADA)
        _frmRealizandoReset.StartPosition = FormStartPosition.CenterScreen
        _frmRealizandoReset.TopMost = True
        _frmRealizandoReset.ShowDialog()

        ' OnResetRealizado clears this flag, so it is still True here only when no confirmation
        ' arrived while the dialog was open. In that case the reset is sent once more, with second
        ' argument 1 instead of 0 and first data byte 0 instead of 1. The thread then waits 500 ms
        ' before the worker completes.
        If _resetEnCursoDesdeAplicacion Then
            _dispositivo.EnviarTrama(1, 1, 1,
                                     0, Comando.Reset.cRESET_ESTANDAR,
                                     0, {0, 0, 0, 0, 0}, True)
            Thread.Sleep(500)
        End If
    End Sub

    ''' <summary>
    ''' Recorre todos los controles del panel principal que pertenezca a la clase TextBox en busca de un evento asociado al clic 
    ''' y lo selecciona en el caso el control no le pertenezca.
    ''' </summary>
    ''' <param name="parent">Panel principal.</param>
    ''' <remarks></remarks>
    Private Sub AñadirManejadoresClicSeleccionarTexto_Recursivo(parent As Control)
        Dim tbox As TextBox = Nothing
        For i As Integer = 0 To parent.Controls.Count - 1
            If TypeOf (parent.Controls(i)) Is TextBox Then
                tbox = CType(parent.Controls(i), TextBox)
                AddHandler tbox.Click, AddressOf SeleccionarTexto
            Else
                If (parent.Controls(i).HasChildren) Then
                    AñadirManejadoresClicSeleccionarTexto_Recursivo(parent.Controls(i))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Click handler that selects the whole text, so typing after a click replaces the value.
    ''' </summary>
    Private Sub SeleccionarTexto(sender As Object, e As EventArgs)
        Dim tbox As TextBox = CType(sender, TextBox)
        tbox.SelectionStart = 0
        tbox.SelectionLength = tbox.Text.Length
    End Sub

    ''' <summary>
    ''' Handler of STAErroresChanged. For example, a report with TEMPERATURE_SENSOR_ERROR set
    ''' disables Cero, Load and Iref, and an identical report after it changes nothing.
    ''' </summary>
    Private Sub OnErroresRecibidos(sender As Object, e As EventArgs)
        Dim errores As ProtocoloNG.Dispositivos.ModuloInfo.STAErroresEnum = _dispositivo.ModuloInfo.cINFO_STA_ERRORES
        Dim habilitar As Boolean = True
        If _enumError = -1 Or _enumError <> errores Then
            _enumError = errores
            habilitar = Not _enumError.HasFlag(ProtocoloNG.Dispositivos.ModuloInfo.STAErroresEnum.TEMPERATURE_SENSOR_ERROR) And
                Not _enumError.HasFlag(ProtocoloNG.Dispositivos.ModuloInfo.STAErroresEnum.SYSTEM_NOT_OK)
            btnCero.Enabled = habilitar
            btnLoad.Enabled = habilitar
            btnIref.Enabled = habilitar
            If _dispositivo.PoseeModuloCadena Then
                ' The chain wizard and sensor adjustment are enabled only while
                ' NO_ZERO_VALUE_RECEIVED is set; the wizard also needs a compensation mode other
                ' than None.
                btnAsistenteCadena.Enabled = errores.HasFlag(ProtocoloNG.Dispositivos.ModuloInfo.STAErroresEnum.NO_ZERO_VALUE_RECEIVED) And
                (_dispositivo.ModuloCadena.cCADE_MODE <> _
                ProtocoloNG.Dispositivos.ModuloCadena.TipoCompensacionEnum.None)
            End If
            If _dispositivo.PoseeCables Then
                btnAjusteSensores.Enabled = errores.HasFlag(ProtocoloNG.Dispositivos.ModuloInfo.STAErroresEnum.NO_ZERO_VALUE_RECEIVED)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends the start-up requests one at a time with a 50 ms pause after each, then starts the
    ''' retry timer that re-requests whatever did not arrive.
    ''' </summary>
    Private Sub SolicitarValoresIniciales()

        _dispositivo.EnviarTrama(1, 1, 1,
                                 0, Comando.Info.cINFO_TODOS, 0,
                                 {1, 0, 0, 0, 0}, True)
        Thread.Sleep(TIEMPO_ESPERA_TERMINAR_WORKERS)

        _dispositivo.EnviarTrama(1, 1, 1,
                                 0, Comando.Pesaje.cPESAJE_N_SENSORES, 0,
                                 {0, 0, 0, 0, 0}, True)
        Thread.Sleep(TIEMPO_ESPERA_TERMINAR_WORKERS)

        _dispositivo.EnviarTrama(1, 1, 1,
                                 0, Comando.Pesaje.cPESAJE_NUM_MAX_SENSORES, 0,
                                 {0, 0, 0, 0, 0}, True)
        Thread.Sleep(TIEMPO_ESPERA_TERMINAR_WORKERS)

        ' The relay count is requested only if it has not already been received; the pause after
        ' it is taken either way.
        If _dispositivo.PoseeAlarmas AndAlso Not _dispositivo.ValorRecibido(_dispositivo.ModuloAlarma, Comando.Alarma.cALARM_RELES_NUMERO.ToString) Then
            _dispositivo.EnviarTrama(1, 1, 1,
                                     0, Comando.Alarma.cALARM_RELES_NUMERO, 0,
                                     {0, 0, 0, 0, 0}, True)
        End If
        Thread.Sleep(TIEMPO_ESPERA_TERMINAR_WORKERS)

        ' The zero value is requested here with parameter 255; the retries in ComprobarValores use
        ' 0.
        _dispositivo.EnviarTrama(1, 1, 1,
                                 0, Comando.Pesaje.cPESAJE_CERO, 255,
                                 {0, 0, 0, 0, 0}, True)
        Thread.Sleep(TIEMPO_ESPERA_TERMINAR_WORKERS)

        _dispositivo.EnviarTrama(1, 1, 1,
                                 0, Comando.Info.cINFO_POWER_VOLT, 0,
                                 {0, 0, 0, 0, 0}, True)
        Thread.Sleep(TIEMPO_ESPERA_TERMINAR_WORKERS)
        _timerComprobarValores.Start()
    End Sub

    ''' <summary>
    ''' Runs on each tick of _timerComprobarValores. Values not yet received still hold
    ''' Integer.MinValue or Single.MinValue, which is how each condition is tested.
    ''' </summary>
    Private Sub ComprobarValores()
        _condicionNumMaxSensores = (_dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES <> Integer.MinValue)
        _condicionCeroRecibido = (_dispositivo.ModuloPesaje.cPESAJE_CERO <> Single.MinValue)

        If Not _condicionCeroRecibido Then
            _dispositivo.EnviarTrama(1, 1, 1,
                                     0, Comando.Pesaje.cPESAJE_CERO, 0,
                                     {0, 0, 0, 0, 0}, True)
        End If

        ' The maximum sensor count is re-requested only for devices with cables, yet the timer
        ' stops only once that count is present.
        If Not _condicionNumMaxSensores And _dispositivo.PoseeCables Then
            '//-> Número máximo de sensores.
            _dispositivo.EnviarTrama(1, 1, 1,
                                     0, Comando.Pesaje.cPESAJE_NUM_MAX_SENSORES, 0,
                                     {0, 0, 0, 0, 0}, True)
        End If

        If Not _condicionSeñalesRecibidas Then
            ' If any sensor lacks a signal, every sensor's signal is requested, not only the
            ' missing ones. With 4 sensors this sends 4 frames 25 ms apart, about 100 ms in all.
            If (_dispositivo.Sensores.Count > 0 AndAlso _dispositivo.Sensores.Any(Function(p As Dispositivos.Sensor) p.cPESAJE_SEÑAL_SENSOR = Single.MinValue)) Then
                Dim i As Integer
                '//-> Estado de las células.
                For i = 0 To _dispositivo.Sensores.Count - 1
                    _dispositivo.EnviarTrama(1, 1, 1,
                                             0, Comando.ADC.cADC_SIGNAL_SENSOR, CType(i, Byte),
                                             {0, 0, 0, 0, 0}, True)
                    Thread.Sleep(25)
                Next
            End If
            ' Evaluated right after sending, so answers that arrive later are counted on a later
            ' tick. With no sensors, Any is False and the condition holds at once.
            _condicionSeñalesRecibidas = Not _dispositivo.Sensores.Any(Function(p As Dispositivos.Sensor) p.cPESAJE_SEÑAL_SENSOR = Single.MinValue)
        End If

        ' All three conditions must hold to stop the timer; otherwise the handler sleeps 100 ms on
        ' its thread-pool thread before returning.
        _detenerComprobarValores = (_condicionCeroRecibido And _condicionNumMaxSensores And _condicionSeñalesRecibidas)
        If (_detenerComprobarValores) Then
            MetodosAuxiliares.DetenerTimer(_timerComprobarValores)
        Else
            System.Threading.Thread.Sleep(TIEMPO_ESPERA_COMPROBAR_VALORES_RECIBIDOS)
        End If
    End Sub

    ''' <summary>
    ''' The argument is checked for Nothing; the requests and the result then read _dispositivo.
    ''' Missing sensor signals are requested one by one. In hardware compensation mode the hardware
    ''' chain sensor is requested with index Sensores.Count, one past the last sensor (index 3 with
    ''' three sensors). The result is True when no sensor signal holds Single.MinValue and the
    ''' hardware chain signal holds a value, read under a lock on the sensor list.
    ''' </summary>
    Private Function ComprobarTodasSeñalesDisponibles(ByRef dispositivo As ProtocoloNG.Dispositivos.Dispositivo) As Boolean
        If IsNothing(dispositivo) Then
            Return False
        Else
            Dim i As Integer
            '//-> Estado de las células.
            For i = 0 To _dispositivo.Sensores.Count - 1
                If _dispositivo.Sensores(i).cPESAJE_SEÑAL_SENSOR = Single.MinValue Then
                    _dispositivo.EnviarTrama(1, 1, 1,
                                             0, Comando.ADC.cADC_SIGNAL_SENSOR, CType(i, Byte),
                                             {0, 0, 0, 0, 0}, True)
                End If
            Next

            If _dispositivo.ModuloCadena.cCADE_MODE = ProtocoloNG.Dispositivos.ModuloCadena.TipoCompensacionEnum.Hardware And _
                _dispositivo.ModuloCadena.cCADE_SEÑAL_SENSOR_HARDWARE = Single.MinValue Then
                _dispositivo.EnviarTrama(1, 1, 1,
                                         0, Comando.ADC.cADC_SIGNAL_SENSOR, CType(_dispositivo.Sensores.Count, Byte),
                                         {0, 0, 0, 0, 0}, True)
            End If

            Dim salida As Boolean = False
            SyncLock _dispositivo.Sensores
                salida = Not _dispositivo.Sensores.Any(Function(p As Dispositivos.Sensor) p.cPESAJE_SEÑAL_SENSOR = Single.MinValue) And
                    (_dispositivo.ModuloCadena.cCADE_SEÑAL_SENSOR_HARDWARE <> Single.MinValue)
            End SyncLock

            Return salida
        End If
    End Function

    ''' <summary>
    ''' Handler of TipoCompensacionChanged, applying the same chain-wizard rule as
    ''' OnErroresRecibidos.
    ''' </summary>
    Private Sub GestionarCambioCompensacionCadena(sender As Object, e As EventArgs)
        btnAsistenteCadena.Enabled = (Not _dispositivo.ModuloCadena.cCADE_MODE = ProtocoloNG.Dispositivos.ModuloCadena.TipoCompensacionEnum.None) And _
            _dispositivo.ModuloInfo.cINFO_STA_ERRORES.HasFlag(ProtocoloNG.Dispositivos.ModuloInfo.STAErroresEnum.NO_ZERO_VALUE_RECEIVED)

    End Sub

    ''' <summary>
    ''' Elapsed of _timerComprobarConexPerdida: when no frame has come from the device for longer
    ''' than the interval, the connection check runs (again). The forced flag is cleared before the
    ''' check is rerun, so a later close still asks for confirmation unless the check fails again.
    ''' </summary>
    Private Sub ControlarEstadoConexion()
        ' Example: with the 10002 ms interval, a last frame 12 s ago gives espera of about 12000,
        ' which exceeds the interval and starts a check; a last frame 8 s ago does nothing.
        _fechaUltimaTramaRx = _dispositivo.UltimaTramaRecibida
        Dim espera As Double = (Date.Now - _fechaUltimaTramaRx).TotalMilliseconds
        ' Before any disconnect event has created the worker, the silence is handled as a
        ' disconnect event. After that, the existing worker is rerun only when it is idle and no
        ' closing message is up.
        If IsNothing(_bckComprobarConex) AndAlso espera > _timerComprobarConexPerdida.Interval Then
            GestionarFalloComunicacionDispositivo(Nothing, Nothing)
        ElseIf espera > _timerComprobarConexPerdida.Interval AndAlso Not _bckComprobarConex.IsBusy AndAlso Not _mensajeMostrado Then
            _desconexionForzada = False
            _cantTramasLeidasDesconex = _dispositivo.TramasRecibidas
            _bckComprobarConex.RunWorkerAsync()
            Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Cerrando la conexión desde el timer que controla que no se reciba el evento de dispositivo desconectado...", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Añadir manejadores de eventos.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AñadirManejadores()

        ' Protocol-layer events are attached here. EliminarManejadores mirrors this list on
        ' closing, and ModificarIUPorCantSensores later detaches itself.
        If IsNothing(_dispositivo) Then

        Else
            '//-> Timer que comprueba los valores recibidos al iniciar la aplicación.
            AddHandler _timerComprobarValores.Elapsed, AddressOf ComprobarValores
            AddHandler _timerComprobarConexPerdida.Elapsed, AddressOf ControlarEstadoConexion
            AddHandler _comunicacion.ConexionTerminada, AddressOf GestionarFalloConexion

            If Not IsNothing(_dispositivo) Then
                AddHandler _dispositivo.Conexion.DispositivoDesconectado, AddressOf GestionarFalloComunicacionDispositivo
            End If
            AddHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
            AddHandler _dispositivo.ModuloPesaje.SensoresNumMaxChanged, AddressOf ModificarIUPorCantSensores
            AddHandler _dispositivo.ModuloPesaje.NumSensoresChanged, AddressOf ModificarIUPorCantSensores
            AddHandler _dispositivo.ModuloCadena.TipoCompensacionChanged, AddressOf GestionarCambioCompensacionCadena
            AddHandler _dispositivo.ModuloInfo.STAErroresChanged, AddressOf OnErroresRecibidos
            AddHandler _dispositivo.ModuloCinta.BeltAverageChanged, AddressOf OnAverageClear
        End If
    End Sub

    ''' <summary>
    ''' Called by TerminarConexion before the connections close, so no device event reaches the
    ''' closing form. It also detaches the wireless reset handler that btnReset attaches.
    ''' </summary>
    Private Sub EliminarManejadores()

        If IsNothing(_dispositivo) OrElse IsNothing(_dispositivo.Conexion) Then
        Else
            RemoveHandler _dispositivo.Conexion.DispositivoDesconectado, AddressOf GestionarFalloComunicacionDispositivo
        End If
        RemoveHandler _comunicacion.ConexionTerminada, AddressOf GestionarFalloConexion
        RemoveHandler _comunicacion.ConexionTerminada, AddressOf GestionarFalloConexion
        RemoveHandler _dispositivo.Conexion.DispositivoDesconectado, AddressOf GestionarFalloComunicacionDispositivo
        RemoveHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
        RemoveHandler _dispositivo.ModuloPesaje.SensoresNumMaxChanged, AddressOf ModificarIUPorCantSensores
        RemoveHandler _dispositivo.ModuloPesaje.NumSensoresChanged, AddressOf ModificarIUPorCantSensores
        RemoveHandler _dispositivo.ModuloCadena.TipoCompensacionChanged, AddressOf GestionarCambioCompensacionCadena
        RemoveHandler _dispositivo.ModuloInfo.STAErroresChanged, AddressOf OnErroresRecibidos
        RemoveHandler _dispositivo.ModuloCinta.BeltAverageChanged, AddressOf OnAverageClear
        If Not IsNothing(_dispositivo.ModuloInalambrico) Then
            RemoveHandler _dispositivo.ModuloInalambrico.ResetRealizadoChanged, AddressOf GestionarResetDesactivado
        End If

    End Sub

    ''' <summary>
    ''' Once both the maximum and the current sensor count have been received, it enables sensor
    ''' adjustment and detaches itself from both events. When RellenarElementosIU calls it before
    ''' AñadirManejadores, the removals do nothing, and the handlers attached afterwards detach on
    ''' their next event.
    ''' </summary>
    Private Sub ModificarIUPorCantSensores(sender As Object, e As EventArgs)
        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_NUM_MAX_SENSORES.ToString) And
            _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_N_SENSORES.ToString) Then
            RemoveHandler _dispositivo.ModuloPesaje.SensoresNumMaxChanged, AddressOf ModificarIUPorCantSensores
            RemoveHandler _dispositivo.ModuloPesaje.NumSensoresChanged, AddressOf ModificarIUPorCantSensores
            btnAjusteSensores.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Sets visibility and enabled states from the values already received; later values adjust
    ''' them through the handlers attached afterwards.
    ''' </summary>
    Private Sub RellenarElementosIU()
        Me.WindowState = FormWindowState.Maximized
        Me.Text = String.Concat(Me.Text, " ", My.Application.Info.Version.ToString)
        tslblCantTrRx.Text = _dispositivo.TramasRecibidas.ToString
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        ' Stretches the right panel down to one pixel past the top of the status bar.
        panelDerecho.Size = New Size(panelDerecho.Width, statusBar.Location.Y - panelDerecho.Location.Y + 1)
        btnLoad.Visible = Not _dispositivo.ModuloInfo.cINFO_API_MENU = Enumerados.TIPO_DE_PRODUCTO.Cadena_75412
        btnIref.Visible = (_dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = Enumerados.FAMILIAS_MENU.Familia_cables)

        btnAjusteSensores.Visible = (_dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = Enumerados.FAMILIAS_MENU.Familia_cables)
        btnReset.Visible = My.Settings.Modo_Depuracion = 1

        If (_dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_NUM_MAX_SENSORES.ToString) And
        _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_N_SENSORES.ToString)) Then
            ModificarIUPorCantSensores(Nothing, Nothing)
        End If
        If Not _dispositivo.PoseeModuloCadena Then
            btnAsistenteCadena.Visible = False
        End If

        ' -1 means the compensation mode has not been received yet.
        If _dispositivo.ModuloCadena.cCADE_MODE <> -1 Then
            btnAsistenteCadena.Enabled = _dispositivo.ModuloCadena.cCADE_MODE <> _
              ProtocoloNG.Dispositivos.ModuloCadena.TipoCompensacionEnum.None
        End If

        If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = Enumerados.FAMILIAS_MENU.Familia_Multiplus_MCE Then
            btnLoad.Visible = False 'No poseen Load.
            btnClearAvg.Visible = True
        End If

        MetodosAuxiliares.DeshabilitarScrollCombobox_Recursivo(Me)
        AñadirManejadoresClicSeleccionarTexto_Recursivo(Me)

        ' When the error state is known, it decides these enabled states, overriding the
        ' mode-based setting above; -1 means no error report has arrived yet.
        If _dispositivo.PoseeModuloCadena And _dispositivo.ModuloInfo.cINFO_STA_ERRORES <> -1 Then
            btnAsistenteCadena.Enabled = _dispositivo.ModuloInfo.cINFO_STA_ERRORES.HasFlag(ProtocoloNG.Dispositivos.ModuloInfo.STAErroresEnum.NO_ZERO_VALUE_RECEIVED)
        End If
        If _dispositivo.PoseeCables And _dispositivo.ModuloInfo.cINFO_STA_ERRORES <> -1 Then
            btnAjusteSensores.Enabled = _dispositivo.ModuloInfo.cINFO_STA_ERRORES.HasFlag(ProtocoloNG.Dispositivos.ModuloInfo.STAErroresEnum.NO_ZERO_VALUE_RECEIVED)
        End If
    End Sub

    ''' <summary>
    ''' LoadRealizado passes its success flag as sender; only True changes the icon.
    ''' </summary>
    Private Sub GestionarCerrarFrmLoad(sender As Object, e As EventArgs)
        If CType(sender, Boolean) Then
            btnLoad.Image = My.Resources.LOAD_OK
        End If
    End Sub

    ''' <summary>
    ''' Tick of the one-second UI timer. Elapsed time is counted from the device's creation: 125 s
    ''' gives 02' 05", and minutes are not folded into hours, so 6000 s gives 100' 00". The frame
    ''' count is left-padded with spaces to 8 characters.
    ''' </summary>
    Private Sub RellenarTramasRecibidasyTiempoConexion()
        Dim tiempo As Long = DateDiff(DateInterval.Second, _dispositivo.FechaCreacion, Date.Now)
        Dim minutos As String = CInt(Math.Floor(tiempo / 60)).ToString.PadLeft(2, "0"c)
        Dim segundos As String = CInt(tiempo Mod 60).ToString.PadLeft(2, "0"c)
        Dim texto As String = minutos + "' " + segundos + """"
        tslblTiempo.Text = texto
        _tramasIncorrectas = _dispositivo.TramasIncorrectas
        If _tramasIncorrectas <> 0 Then
            _tramasIncorrectas = 0
        End If
        tslblCantTrRx.Text = _dispositivo.TramasRecibidas.ToString.PadLeft(8, " "c) + "/ " + _tramasIncorrectas.ToString
    End Sub

    ''' <summary>
    ''' Handler of ResetRealizadoChanged; it shows a fixed message whatever the realizado value.
    ''' </summary>
    Private Sub GestionarResetDesactivado(dispositivo As ProtocoloNG.Dispositivos.Dispositivo, realizado As Boolean)
        MessageBox.Show("El autoreset se ha desactivado correctamente.")
    End Sub

    ''' <summary>
    ''' For a change that is not the default language, the panel is hidden only after the user
    ''' confirms discarding unsaved changes; a default change hides it directly.
    ''' </summary>
    Private Sub GuardarCambios(cambioIdiomaPorDefecto As Boolean, pbox As PictureBox, panel As Panel)
        If Not cambioIdiomaPorDefecto Then
            Dim result As DialogResult = MessageBox.Show(Traducciones.Glob.cambios_no_guardados, Traducciones.Glob.informacion,
                                          MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If result = DialogResult.Yes Then
                _btnCambiarIdiomaPresionado = False
                panel.Visible = False
            End If
        Else
            panel.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Falls back to the "image not available" resource when the logo file is missing. The logo is
    ''' copied into a new Bitmap and the file-backed one is disposed, because GDI+ keeps a file
    ''' locked while a Bitmap loaded from it is alive. The old image is disposed only after the new
    ''' one is shown. This method is also frmInfoEmpresa's FormClosed handler, which enables
    ''' btnDatosEmpresa again.
    ''' </summary>
    Private Sub RellenarDatosEmpresa()
        Dim img As Image = My.Resources.IMAGEN_NO_DISPONIBLE
        If IO.File.Exists(IO.Directory.GetCurrentDirectory & "\" & My.Settings.Empresa_Logo) Then
            Using tmp As New Bitmap(My.Settings.Empresa_Logo)
                img = New Bitmap(tmp)
            End Using
        End If
        Dim anterior As Image = picLogo.Image
        picLogo.Image = img
        If Not IsNothing(anterior) Then anterior.Dispose()
        lblEmpresa.Text = My.Settings.Empresa_Nombre
        btnDatosEmpresa.Enabled = True
    End Sub

    ''' <summary>
    ''' Aplica el idioma actual de la aplicación a todos los elementos del formulario.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AplicarIdioma()
        ' Called at start-up and after each language change. The ribbon panels are refreshed after
        ' their captions change so the new text is drawn.
        IToolsNGExpander.Metodos.AplicarIdioma(Idioma.CulturaActual, Me)

        btnCambiarIdioma.Text = Traducciones.Glob.cambiar_idioma
        btnCerrar.Text = Traducciones.Glob.cerrar_conex
        btnDatosEmpresa.Text = Traducciones.Glob.datos_empresa

        btnAsistenteCadena.Text = Traducciones.Glob.asistente_cadena
        btnAjusteSensores.Text = Traducciones.Glob.ajuste_tension

        btnFabrica.Text = Traducciones.Glob.config_fabrica
        btnCero.Text = Traducciones.Glob.establecer_cero
        btnCrearInf.Text = Traducciones.Glob.crear_informe
        btnLoad.Text = Traducciones.Glob.establecer_load

        lblIdiomasDisponibles.Text = Traducciones.Glob.idiomas_disponibles & ":"

        tslblTiempoConex.Text = Traducciones.Glob.tiempo_conexion & ":"
        tslblCantTrEtiq.Text = Traducciones.Glob.tramas_recibidas & ":"

        tabPage.Text = Traducciones.Glob.acciones

        btnSincronizar.Text = Traducciones.Glob.sincronizar

        rpanelEquipo.Text = Traducciones.Glob.dispositivo
        rpanelEquipo.Refresh()

        rpanelInformes.Text = Traducciones.Glob.informe
        rpanelInformes.Refresh()

        rpanelAjustes.Text = Traducciones.Glob.ajustes
        rpanelAjustes.Refresh()

        ribbon.Refresh()

        If _comunicacion.Conexiones.Count > 0 AndAlso Not String.IsNullOrWhiteSpace(_comunicacion.Conexiones(0).Nombre) Then
            tsBtn.Text = Traducciones.Glob.conectado_a & ": " & _comunicacion.Conexiones(0).Nombre
        End If

        If _comunicacion.Conexiones.Count > 0 AndAlso Not String.IsNullOrWhiteSpace(_comunicacion.Conexiones(0).Nombre) Then
            Dim conexion As String = _comunicacion.Conexiones(0).Nombre
            Dim datos() As String
            ' For a serial connection whose name splits into exactly two parts on ':', a space is
            ' inserted after the colon, so A:B becomes A: B; other names are shown as they are.
            If _comunicacion.Conexiones(0).Tipo = ProtocoloNG.Comunicacion.Conexion.TipoConexionEnum.SerialPort Then
                datos = conexion.Split(":"c)
                If datos.Length = 2 Then
                    conexion = datos(0) & ": " & datos(1)
                End If
            End If
            tsBtn.Text = Traducciones.Glob.conectado_a & ": " & conexion
        End If

        ' Alarm controls translate themselves, but only once the alarm expander has been started.
        If _dispositivo.PoseeAlarmas AndAlso expAlarmas.Iniciado Then
            Dim ctrlAM As ctrlAlarmaModif = Nothing
            For i As Integer = 0 To expAlarmas.Controls.Count - 1
                If TypeOf (expAlarmas.Controls(i)) Is ctrlAlarmaModif Then
                    ctrlAM = CType(expAlarmas.Controls(i), ctrlAlarmaModif)
                    ctrlAM.AplicarIdioma()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Handler of the device's disconnect event and, before any worker exists, of a silence seen by
    ''' ControlarEstadoConexion. Under _syncObjConexion it detaches from the first connection's
    ''' disconnect event, so later losses are detected by the timer. It then marks the disconnect as
    ''' forced, records the frame count, creates the check worker the first time, and runs it.
    ''' </summary>
    Private Sub GestionarFalloComunicacionDispositivo(sender As Object, e As ProtocoloNG.Delegates.DispositivoEventArgs)
        If Not IsNothing(_syncObjConexion) Then
            SyncLock _syncObjConexion
                RemoveHandler _comunicacion.Conexiones(0).DispositivoDesconectado, AddressOf GestionarFalloComunicacionDispositivo
                _desconexionForzada = True
                _cantTramasLeidasDesconex = _dispositivo.TramasRecibidas
                If IsNothing(_bckComprobarConex) Then
                    _bckComprobarConex = New System.ComponentModel.BackgroundWorker
                    _bckComprobarConex.WorkerSupportsCancellation = True
                    AddHandler _bckComprobarConex.DoWork, AddressOf IniciarFrmComprobandoConexion_Async
                    AddHandler _bckComprobarConex.RunWorkerCompleted, AddressOf GestionarRestableciendoConexion
                End If
                _bckComprobarConex.RunWorkerAsync()
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' DoWork of the connection check. The culture is set on the worker thread so the dialog text
    ''' is translated, and the worker stays busy until the dialog closes.
    ''' </summary>
    Private Sub IniciarFrmComprobandoConexion_Async()
        _tControlComprobarConexion.Reset()
        Thread.CurrentThread.Name = NOMBRE_WORKER_COMPROBAR_CONEXION
        Thread.CurrentThread.CurrentUICulture = Idioma.CulturaActual
        _frmComprobarConexion = New frmCargando(String.Empty,
                                        Traducciones.Glob.dispositivo_desconectado,
                                        TIEMPO_ESPERA_DESCONEXION_DISPOSITIVO)
        _frmComprobarConexion.TopMost = True
        _frmComprobarConexion.ShowDialog()
    End Sub

    ''' <summary>
    ''' RunWorkerCompleted of the check. If no frame arrived during the wait, no message is up and
    ''' the form is visible, it reports the failed reconnection and closes the form without
    ''' confirmation. For example, 1520 frames before and 1520 after leads to closing, while 1530
    ''' after counts as restored and clears the forced flag. Unless cancelled, it then signals
    ''' _tControlComprobarConexion for TerminarConexion.
    ''' </summary>
    Private Sub GestionarRestableciendoConexion()
        If _bckComprobarConex.CancellationPending Then
        Else
            If (_cantTramasLeidasDesconex = _dispositivo.TramasRecibidas) And Not _mensajeMostrado And Me.Visible Then
                ' Shares its lock with the closing message in TerminarConexion, so the two
                ' messages are not shown at the same time.
                SyncLock _syncMostrandoMensajeCierre
                    _mensajeMostrado = True
                    Thread.CurrentThread.CurrentUICulture = Idioma.CulturaActual
                    MessageBox.Show(Traducciones.Glob.reconexion_fallida, Traducciones.Glob.err, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    _desconexionForzada = True
                    MetodosAuxiliares.CerrarForm(Me)
                End SyncLock

            Else
                _desconexionForzada = False
            End If
            _tControlComprobarConexion.Set()
        End If
    End Sub

    ''' <summary>
    ''' Handler of ConexionTerminada; it closes with the forced flag set, so TerminarConexion skips
    ''' the confirmation.
    ''' </summary>
    Private Sub GestionarFalloConexion(sender As Object, conex As ProtocoloNG.Delegates.ConexionEventArgs)
        Debug.WriteLine("ToolsNG-> Entrando en el metodo que gestiona el fallo en la conexion...")
        _desconexionForzada = True
        MetodosAuxiliares.CerrarForm(Me)
    End Sub
#End Region

    ''' <summary>
    ''' IrefRealizado passes its success flag as sender; only True sets the OK icon.
    ''' </summary>
    Private Sub GestionarIrefRealizado(sender As Object, e As EventArgs)
        If CType(sender, Boolean) Then
            btnIref.Image = My.Resources.IREF_OK
        End If
    End Sub

    ''' <summary>
    ''' Walks OpenForms backwards because closing a form removes it from the collection. Waiting
    ''' dialogs (frmCargando) are skipped. With a list, forms whose exact type is listed are kept;
    ''' without a list, every other form is closed.
    ''' </summary>
    Private Sub CerrarFormulariosAbiertos(Optional frmList As List(Of Type) = Nothing)
        Dim frm As Form = Nothing
        Dim cerrar As Boolean = True
        For i As Integer = My.Application.OpenForms.Count - 1 To 0 Step -1
            frm = My.Application.OpenForms.Item(i)
            If TypeOf (frm) IsNot frmCargando Then
                If Not IsNothing(frmList) Then cerrar = Not frmList.Any(Function(p As Type) p Is frm.GetType)
                If cerrar Then MetodosAuxiliares.CerrarForm(frm)
            End If
        Next
    End Sub

#Region "Gestionar conexión"

    ''' <summary>
    ''' Called from FormClosing, and its result becomes e.Cancel, so True keeps the form open. A
    ''' completed teardown sets _syncCerrandoFormulario to Nothing, so the cleanup runs once: a
    ''' caller that was waiting on the lock, or any later call, finds Nothing and returns False,
    ''' letting the close go ahead.
    ''' </summary>
    Private Function TerminarConexion() As Boolean

        If IsNothing(_syncCerrandoFormulario) Then Return False
        SyncLock _syncCerrandoFormulario
            If IsNothing(_syncCerrandoFormulario) Then Return False
            Dim resultado As DialogResult = DialogResult.Yes

            ' _mensajeMostrado is raised while the question is up, which keeps the connection-loss
            ' timer from starting a check in the meantime.
            If Not _desconexionForzada Then
                resultado = MessageBox.Show(Traducciones.Glob.desea_salir_de_la_aplicacion, Traducciones.Glob.confirmacion, _
                                               MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                _mensajeMostrado = True
            End If

            ' A forced close or a Yes answer tears down. Handlers are removed first so no event
            ' reaches the form while the connections close; then every other form except this one
            ' and the connection selector is closed.
            If Not (resultado = DialogResult.No) Then
                EliminarManejadores()
                expAlarmas.Parar()
                IToolsNGExpander.Metodos.Parar(Me)

                Dim instanciaComunicacion As ProtocoloNG.Comunicacion.Comunicacion = ProtocoloNG.Comunicacion.Comunicacion.GetInstance
                If Not IsNothing(instanciaComunicacion) Then
                    instanciaComunicacion.CerrarTodasConexiones()
                End If

                If Not IsNothing(_frmAsistenteCadena) Then _frmAsistenteCadena.Parar()

                'Cerramos el resto de forms abiertos, menos el actual y el de selección de conexión.
                Dim frmList As New List(Of Type)
                frmList.Add(Me.GetType)
                frmList.Add(GetType(FrmSelecConexion))
                CerrarFormulariosAbiertos(frmList)
                If Not _mensajeMostrado And Not _desconexionForzada Then
                    SyncLock _syncMostrandoMensajeCierre
                        MessageBox.Show(Traducciones.Glob.conexion_terminada, String.Empty, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                        _mensajeMostrado = True
                    End SyncLock

                End If

                ' Stopping the retry and loss timers keeps their handlers from running against
                ' closed connections.
                _detenerComprobarValores = True
                MetodosAuxiliares.DetenerTimer(_timerComprobarValores)
                MetodosAuxiliares.DetenerTimer(_timerComprobarConexPerdida)
                MetodosAuxiliares.DetenerTimer(_timerTramasRx)

                _syncCerrandoFormulario = Nothing

                'Terminación de los workers en el caso de no pararse.
                If Not IsNothing(_tControlComprobarConexion) Then
                    ' Each worker gets 50 ms to signal completion. A worker still running is only
                    ' asked to cancel: its dialog stays up, but its completion handler then
                    ' returns without acting.
                    If Not _tControlComprobarConexion.WaitOne(TIEMPO_ESPERA_TERMINAR_WORKERS) Then
                        Try
                            If Not IsNothing(_bckComprobarConex) AndAlso _bckComprobarConex.IsBusy Then
                                _bckComprobarConex.CancelAsync()
                            End If
                        Catch ex As Exception
                            Logger.Añadir(Logger.TipoMensaje.LERROR, "Worker comprobar estado de la conexion abortado.", ex, New StackFrame(1, True))
                        End Try
                    End If
                End If

                If Not IsNothing(_tControlGestionarReset) Then
                    If Not _tControlGestionarReset.WaitOne(TIEMPO_ESPERA_TERMINAR_WORKERS) Then
                        Try
                            If Not IsNothing(_bckGestionarReset) AndAlso _bckGestionarReset.IsBusy Then
                                _bckGestionarReset.CancelAsync()
                            End If
                        Catch ex As Exception
                            Logger.Añadir(Logger.TipoMensaje.LERROR, "Worker gestionar reset abortado.", ex, New StackFrame(1, True))
                        End Try
                    End If
                End If
            Else
                ' Answer No: the flag is cleared so connection monitoring and its messages work
                ' again.
                _mensajeMostrado = False
            End If

            Return resultado = DialogResult.No
        End SyncLock

    End Function
#End Region

    ''' <summary>
    ''' Reloads the values through the expanders, then confirms to the user.
    ''' </summary>
    Private Sub btnActualizarValores_Click(sender As System.Object, e As System.EventArgs) Handles btnSincronizar.Click
        IToolsNGExpander.Metodos.ActualizarValores(Me)
        MessageBox.Show(Traducciones.Glob.operacion_realizada_correctamente, Traducciones.Glob.informacion, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub pboxClose_Click(sender As System.Object, e As System.EventArgs) Handles pboxClose.Click
        panelIdioma.Visible = False
    End Sub

    Private Sub frmPrincipal_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = TerminarConexion()
    End Sub

    ''' <summary>
    ''' Fits the content panels to the space left of the right panel and between the ribbon and the
    ''' status bar. For example, a right panel at X 801, a ribbon 150 high and a status bar at Y 900
    ''' give a width of 800 and heights of 742 and 744. Sizes are assigned only when they differ.
    ''' </summary>
    Private Sub frmPrincipal_SizeChanged(sender As System.Object, e As System.EventArgs) Handles Me.SizeChanged

        Dim anchoPDerecho As Integer = panelDerecho.Location.X - 1
        Dim altoCtrlPrinipal As Integer = statusBar.Location.Y - ribbon.Height

        If Not panelContenedor.Width = anchoPDerecho Then
            panelContenedor.Width = anchoPDerecho
        End If
        If Not panelContenedor.Height = (altoCtrlPrinipal - 8) Then
            panelContenedor.Height = altoCtrlPrinipal - 8
        End If
        If Not panelContenido.Width = anchoPDerecho Then
            panelContenido.Width = anchoPDerecho
        End If
        If Not panelContenido.Height = (altoCtrlPrinipal - 6) Then
            panelContenido.Height = altoCtrlPrinipal - 6
        End If

    End Sub

    ''' <summary>
    ''' Gives the panel focus while it scrolls.
    ''' </summary>
    Private Sub panelDerecho_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles panelDerecho.Scroll
        panelDerecho.Select()
    End Sub

    ''' <summary>
    ''' Starts the one-second label timer, which ticks on the UI thread, and the connection-loss
    ''' timer; the constructor has already started the retry timer.
    ''' </summary>
    Private Sub frmPrincipal_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ribbon.Select()

        _timerTramasRx = New System.Windows.Forms.Timer
        AddHandler _timerTramasRx.Tick, AddressOf RellenarTramasRecibidasyTiempoConexion
        _timerTramasRx.Interval = 1000
        _timerTramasRx.Start()

        _timerComprobarConexPerdida.Start()
    End Sub

    Private Sub cboxContact_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs)
        MetodosAuxiliares.AplicarEstiloCombo(sender, e, ProtocoloNG.Tipos.ETipoDato.Comunicacion)
    End Sub

    Private Sub panelContenido_Scroll(sender As Object, e As System.EventArgs) Handles panelContenido.Scroll, panelContenido.MouseWheel
        panelContenido.Select()
    End Sub

    ''' <summary>
    ''' The icon is set to its not-done state before the dialog; GestionarIrefRealizado sets the OK
    ''' icon when the dialog reports success.
    ''' </summary>
    Private Sub btnIRef_Click(sender As Object, e As EventArgs) Handles btnIref.Click
        btnIref.Image = My.Resources.iref_new
        Dim frm As New frmIRef(Idioma.CulturaActual, _dispositivo)
        AddHandler frm.IrefRealizado, AddressOf GestionarIrefRealizado
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Removing the handler before adding it keeps a single subscription however often the button
    ''' is clicked.
    ''' </summary>
    Private Sub RibbonButton1_Click_1(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        RemoveHandler _dispositivo.ModuloInalambrico.ResetRealizadoChanged, AddressOf GestionarResetDesactivado
        AddHandler _dispositivo.ModuloInalambrico.ResetRealizadoChanged, AddressOf GestionarResetDesactivado
        _dispositivo.EnviarTrama(
            1, 0, 1,
            0, Comando.Inalambrico.cWF_RESET, 0,
            New Byte() {0, 0, 0, 0, 0}, True)
    End Sub

    ''' <summary>
    ''' Same pattern as Iref: the icon is cleared first, and GestionarCerrarFrmLoad sets the OK icon
    ''' on success.
    ''' </summary>
    Private Sub btnLoad_Click(sender As System.Object, e As System.EventArgs) Handles btnLoad.Click
        btnLoad.Image = My.Resources.LOAD
        btnLoad.Refresh()
        _frmLoad = New frmLoad(_dispositivo, Me)
        AddHandler _frmLoad.LoadRealizado, AddressOf GestionarCerrarFrmLoad
        _frmLoad.ShowDialog()
    End Sub

    ''' <summary>
    ''' Acts only when the chosen native name differs from the current language, so selecting the
    ''' language already in use does nothing. The culture is set on the UI thread before the texts
    ''' are reapplied.
    ''' </summary>
    Private Sub cboxIdioma_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboxIdioma.SelectedIndexChanged
        Dim idIdioma As String = CType(cboxIdioma.SelectedItem, String)
        If Not String.IsNullOrWhiteSpace(idIdioma) AndAlso Not idIdioma.Equals(Idioma.NombreNativoIdioma) Then
            _btnCambiarIdiomaPresionado = True
            Idioma.GuardarIdioma = MetodosAuxiliares.ObtenerIdiomaSeleccionado(cboxIdioma)
            Thread.CurrentThread.CurrentUICulture = Idioma.CulturaActual
            AplicarIdioma()
            MessageBox.Show(Traducciones.Glob.operacion_realizada_correctamente, Traducciones.Glob.informacion,
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Enlarges the close icon by one pixel while it is hovered; MouseLeave restores 14×14.
    ''' </summary>
    Private Sub pboxClose_MouseEnter(sender As System.Object, e As System.EventArgs) Handles pboxClose.MouseEnter
        If TypeOf (sender) Is PictureBox Then
            Dim pbox As PictureBox = CType(sender, PictureBox)
            pbox.Size = New Size(15, 15)
        End If
    End Sub

    Private Sub pboxClose_MouseLeave(sender As System.Object, e As System.EventArgs) Handles pboxClose.MouseLeave
        If TypeOf (sender) Is PictureBox Then
            Dim pbox As PictureBox = CType(sender, PictureBox)
            pbox.Size = New Size(14, 14)
        End If
    End Sub

    Private Sub btnAjusteSensores_Click(sender As System.Object, e As System.EventArgs) Handles btnAjusteSensores.Click
        _frmAjusteSensores = New frmAjusteSensores(_dispositivo)
        _frmAjusteSensores.ShowDialog()
    End Sub

    Private Sub cboxIdioma_DrawItem(sender As System.Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cboxIdioma.DrawItem
        MetodosAuxiliares.AplicarEstiloCombo(sender, e, ProtocoloNG.Tipos.ETipoDato.Comunicacion)
    End Sub

    ''' <summary>
    ''' The button stays disabled until the wizard raises AsistenteCadenaTerminado. The wizard is
    ''' kept in a field so TerminarConexion can stop it.
    ''' </summary>
    Private Sub btnAsistenteCadena_Click(sender As System.Object, e As System.EventArgs) Handles btnAsistenteCadena.Click
        btnAsistenteCadena.Image = My.Resources.asistente
        btnAsistenteCadena.Enabled = False
        _frmAsistenteCadena = New frmAsistCadena
        AddHandler _frmAsistenteCadena.AsistenteCadenaTerminado, AddressOf GestionarAsistenteCadenaFinalizado
        _frmAsistenteCadena.Iniciar(Idioma.CulturaActual, _
                                    _dispositivo)
        _frmAsistenteCadena.ShowDialog()
    End Sub

    Private Sub btnDatosInf_Click(sender As System.Object, e As System.EventArgs) Handles btnCrearInf.Click
        _frmDatosInf = New frmDatosInf(_dispositivo, expSensores)
        _frmDatosInf.ShowDialog()
    End Sub

    ''' <summary>
    ''' Disabled until the dialog closes; RellenarDatosEmpresa, attached to FormClosed, reloads the
    ''' data and enables the button again.
    ''' </summary>
    Private Sub btnDatosEmpresa_Click(sender As System.Object, e As System.EventArgs) Handles btnDatosEmpresa.Click

        btnDatosEmpresa.Enabled = False

        Dim form As New frmInfoEmpresa
        AddHandler form.FormClosed, AddressOf RellenarDatosEmpresa
        form.ShowDialog()
    End Sub

    ''' <summary>
    ''' On Yes both flags are raised, so TerminarConexion neither asks again nor shows a second
    ''' message.
    ''' </summary>
    Private Sub btnCerrar_Click(sender As System.Object, e As System.EventArgs) Handles btnCerrar.Click
        Dim resp As DialogResult = MessageBox.Show(Traducciones.Glob.advertencia_desconexion,
                                         Traducciones.Glob.advertencia,
                                         MessageBoxButtons.YesNo,
                                         MessageBoxIcon.Exclamation)
        If resp = DialogResult.Yes Then
            _desconexionForzada = True
            _mensajeMostrado = True
            Me.Close()

        End If
    End Sub

    ''' <summary>
    ''' Factory reset. The request is sent, then a worker shows a waiting dialog on its own thread;
    ''' OnResetRealizado (the device confirms) or OnResetNoRealizado (the worker finishes) enables
    ''' the button again. Each confirmed click creates a new worker.
    ''' </summary>
    Private Sub btnFabrica_Click(sender As System.Object, e As System.EventArgs) Handles btnFabrica.Click
        btnFabrica.Image = My.Resources.RESET

        Dim result As DialogResult = MessageBox.Show(Traducciones.Glob.valores_fabrica,
                                         Traducciones.Glob.advertencia,
                                         MessageBoxButtons.YesNo,
                                         MessageBoxIcon.Exclamation)

        If result = DialogResult.Yes Then
            btnFabrica.Enabled = False
            _resetEnCursoDesdeAplicacion = True
            _dispositivo.EnviarTrama(1, 0, 1,
                                     0, Comando.Reset.cRESET_ESTANDAR, 0,
                                     {1, 0, 0, 0, 0}, True)

            _bckGestionarReset = New BackgroundWorker
            AddHandler _bckGestionarReset.DoWork, AddressOf IniciarFrmCargando
            AddHandler _bckGestionarReset.RunWorkerCompleted, AddressOf OnResetNoRealizado
            _bckGestionarReset.WorkerSupportsCancellation = True
            _bckGestionarReset.RunWorkerAsync()
        End If
    End Sub

    Private Sub btnCero_Click(sender As System.Object, e As System.EventArgs) Handles btnCero.Click
        btnCero.Image = My.Resources.CERO
        Dim frm As New frmCero(_dispositivo)
        AddHandler frm.CeroRealizado, AddressOf OnCeroRecibido
        frm.ShowDialog()
    End Sub

    Private Sub expInfo_Scroll(sender As System.Object, e As System.Windows.Forms.ScrollEventArgs)
        panelContenido.Focus()
    End Sub

    Private Sub btnCambiarIdioma_Click(sender As System.Object, e As System.EventArgs) Handles btnCambiarIdioma.Click
        panelIdioma.Visible = True
    End Sub

    ''' <summary>
    ''' Keeps the language button disabled while the language panel is open.
    ''' </summary>
    Private Sub panelIdioma_VisibleChanged(sender As System.Object, e As System.EventArgs) Handles panelIdioma.VisibleChanged
        btnCambiarIdioma.Enabled = Not panelIdioma.Visible
    End Sub

    ''' <summary>
    ''' Returns the scroll position to the top-left after each resize.
    ''' </summary>
    Private Sub panelContenido_SizeChanged(sender As System.Object, e As System.EventArgs) Handles panelContenido.SizeChanged
        panelContenido.AutoScrollPosition = New Point(0, 0)
    End Sub

    Private Sub panelDerecho_SizeChanged(sender As System.Object, e As System.EventArgs) Handles panelDerecho.SizeChanged
        panelDerecho.AutoScrollPosition = New Point(0, 0)
    End Sub

    ''' <summary>
    ''' Marks the request so the next BeltAverageChanged is taken as its confirmation.
    ''' </summary>
    Private Sub btnClearAvg_Click(sender As System.Object, e As System.EventArgs) Handles btnClearAvg.Click
        _limpiarMediaPendiente = True
        _dispositivo.EnviarTrama(
            1, 0, 1,
            0, Comando.Cinta.cBELT_Average, 0,
            New Byte() {0, 0, 0, 0, 0}, True)
    End Sub

    ''' <summary>
    ''' A change that follows a request shows the OK icon and clears the stored average list; any
    ''' other average change restores the plain icon.
    ''' </summary>
    Private Sub OnAverageClear(ByVal sender As Object, ByVal e As Integer)
        If _limpiarMediaPendiente Then
            MetodosAuxiliares.AsignarImagenRibbonButton(btnClearAvg, My.Resources.edit_clear_all_ok)
            _limpiarMediaPendiente = False
            _dispositivo.ModuloCinta.cBELT_Average_List.Clear()
        Else
            MetodosAuxiliares.AsignarImagenRibbonButton(btnClearAvg, My.Resources.edit_clear_all)
        End If
    End Sub

    ''' <summary>
    ''' Only a successful zero changes the icon.
    ''' </summary>
    Private Sub OnCeroRecibido(ByVal correcto As Boolean)
        If correcto Then
            MetodosAuxiliares.AsignarImagenRibbonButton(btnCero, My.Resources.CERO_OK)
        End If
    End Sub

#Region "Gestión del reset"
    ''' <summary>
    ''' Handler of ResetStatusChanged, serialised with OnResetNoRealizado by _syncObjReset. It stops
    ''' the reset waiting dialog and returns the Cero, Iref, Load and chain wizard icons to their
    ''' initial images. It then tells a reset from this window (OK icon on btnFabrica) apart from
    ''' one the device did itself (information message).
    ''' </summary>
    Private Sub OnResetRealizado(sender As Object, e As ProtocoloNG.Delegates.ComandoEventArgs)
        SyncLock _syncObjReset
            ' The device's answer may be reported twice (frame after the request, then the echo); the
            ' repeat, while the wait started here still runs, is not a reset from the device.
            If _resetRealizado AndAlso Not IsNothing(_bckGestionarReset) AndAlso _bckGestionarReset.IsBusy Then Return
            _resetRealizado = True
            If Not IsNothing(_frmRealizandoReset) Then _frmRealizandoReset.Detener = True
            btnCero.Image = My.Resources.CERO
            btnCero.Invalidate()
            btnIref.Image = My.Resources.iref_new
            btnIref.Invalidate()
            btnLoad.Image = My.Resources.LOAD
            btnLoad.Invalidate()
            btnAsistenteCadena.Image = My.Resources.asistente
            btnAsistenteCadena.Invalidate()

            If Not _resetEnCursoDesdeAplicacion Then
                MessageBox.Show(Traducciones.Glob.reset_desde_dispositivo, Traducciones.Glob.informacion, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                btnFabrica.Image = My.Resources.restaurar_ok
                btnFabrica.Refresh()
            End If
            ' Cleared here so IniciarFrmCargando does not send the reset again after the dialog.
            _resetEnCursoDesdeAplicacion = False
            btnFabrica.Enabled = True
            Me.Select()
        End SyncLock
    End Sub

    ''' <summary>
    ''' RunWorkerCompleted of the reset worker; it does nothing when TerminarConexion has cancelled
    ''' the worker.
    ''' </summary>
    Private Sub OnResetNoRealizado()
        If _bckGestionarReset.CancellationPending Then
        Else
            SyncLock _syncObjReset
                btnFabrica.Enabled = True
                ' No confirmation arrived during the wait: stop the dialog, end the request and
                ' report the failure.
                If Not _resetRealizado Then
                    If Not IsNothing(_bckGestionarReset) AndAlso _bckGestionarReset.IsBusy Then
                        _bckGestionarReset.CancelAsync()
                    End If

                    If Not IsNothing(_frmRealizandoReset) Then
                        _frmRealizandoReset.DetenerFormulario()
                    End If
                    _resetEnCursoDesdeAplicacion = False
                    MessageBox.Show(Traducciones.Glob.ajuste_incorrecto, Traducciones.Glob.err, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Me.Select()
                End If
                ' Cleared for the next reset whatever the outcome, and the worker's completion is
                ' signalled to TerminarConexion.
                _resetRealizado = False
                _tControlGestionarReset.Set()
            End SyncLock
        End If
    End Sub
#End Region
End Class
