' A user control that shows whether the device's hold is active and its two hold times, in
' seconds, read from the chain module's T1 (departure) and T2 (arrival) values. Iniciar subscribes
' to the time-change events, lays out the UI, applies any times already received, and starts a
' background worker. The worker polls the hold state and re-requests every time still unknown
' every 200 ms. Parar unsubscribes and stops the worker, and AplicarIdioma sets the localized
' texts, including the on/off texts that AsignarEstadoHold displays.
Imports ToolsNG.Traducciones
Imports ToolsNG.MetodosAuxiliares
Imports ProtocoloNG
Imports ProtocoloNG.Delegates
Imports ProtocoloNG.Dispositivos
Imports System.ComponentModel
Imports System.Threading
Public Class EHold
    Implements IToolsNGExpander
#Region "CONSTANTES"
    Private Const NOMBRE_HILO_COMPROBAR_VALORES As String = "Expander Hold Sync"
    Private Const TIEMPO_ESPERA_ACTUALIZAR_VALORES As Integer = 200
    ''' <summary>
    ''' How long Parar waits for the worker's completion signal before it requests cancellation.
    ''' </summary>
    Private Const TIEMPO_ESPERA_TERMINAR_WORKER As Integer = 210

    Public Const NOMBRE_WORKER_COMPROBAR_VALORES As String = "bckCompValoresHold"
#End Region

#Region "PROPIEDADES PRIVADAS"
    ''' <summary> Dispositivo del Expander. </summary>
    Private _dispositivo As Dispositivo = Nothing
    ''' <summary> Indica que ha sido inicializado el expander. </summary>
    Private _expanderInicializado As Boolean = False
    ''' <summary> Indica que el expander está configurado para mostrar los valores del modo rexroth. </summary>
    Private _manejadoresImagenesAñadidos As Boolean = False
    ''' <summary> Indica si actualmente hay HOLD activo. </summary>
    Private _isHoldActivo As Boolean = False
    ''' <summary>
    ''' Texts shown in lblEstadoHold for each hold state; they stay empty until AplicarIdioma
    ''' assigns them.
    ''' </summary>
    Private _holdInactivo As String = String.Empty
    Private _holdActivo As String = String.Empty
    ''' <summary> Indica que ya se han cargado las traducciones en la IU. </summary>
    Private _localizacionAsignada As Boolean = False
    ''' <summary> [ID, VALOR] Valores a comprobar si se han recibido</summary>
    Private _comandosParaComprobar(,) As Object
    ''' <summary> Worker que comprueba de forma secuencial los "comandosParaComprobar"</summary>
    Private _bckComprobarValores As BackgroundWorker
    ''' <summary>
    ''' Set by the worker when its loop ends, reset in Iniciar before the worker starts, and waited
    ''' on by Parar.
    ''' </summary>
    Private _tControlComprobarValores As New AutoResetEvent(False)
    ''' <summary>
    ''' Single.MinValue means the time has not been received yet, and the worker keeps requesting it
    ''' while it holds this value.
    ''' </summary>
    Private _tiempoHoldSalida As Single = Single.MinValue
    Private _tiempoHoldLlegada As Single = Single.MinValue
#End Region

#Region "PROPIEDADES PÚBLICAS"
    <Browsable(False)>
    Public Property ActualizacionSolicitada As Boolean = False Implements IToolsNGExpander.ActualizacionSolicitada
    ''' <summary>
    ''' Indica si se han recibido los valores de la centralita del Hilo.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)>
    Public ReadOnly Property ValoresRecibidos() As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            ' Returns False until Iniciar has run, which also avoids reading the array that only
            ' Iniciar creates.
            If IsNothing(_dispositivo) Or Not Me.Iniciado Then Return False
            For i = 0 To _comandosParaComprobar.GetLength(0) - 1
                ' Each row pairs a module (column 0) with a command name (column 1), and the
                ' property is True only when every row has been received.
                If Not _dispositivo.ValorRecibido(_comandosParaComprobar(i, 0), CStr(_comandosParaComprobar(i, 1))) Then
                    Return False
                End If
            Next

            Return True
        End Get
    End Property
    ''' <summary>
    ''' Indica que ha sido inicializado.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)>
    Public ReadOnly Property Iniciado As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return _expanderInicializado
        End Get
    End Property
#End Region

#Region "EVENTOS"
    Private Sub OnComandoConError(sender As Object, e As ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError
        'Nada de momento
    End Sub
#End Region

#Region "SUBRUTINAS PRIVADAS"
    Private Sub SolicitarParametrosDispositivo()
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_T2, 0, {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_T1, 0, {0, 0, 0, 0, 0}, True)

        ' Clearing the flag means one request is sent each time ActualizacionSolicitada is set to
        ' True.
        ActualizacionSolicitada = False
    End Sub
    ''' <summary>
    ''' Oculta los PictureBox para el Modo Rexroth.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OcultarPictureBox(control As Control)
        ' Walks the control tree recursively, hiding every PictureBoxToolsNG at any depth and
        ' descending into every other control.
        If Not IsNothing(control.Controls) AndAlso control.Controls.Count > 0 Then
            For Each control In control.Controls
                If TypeOf control Is PictureBoxToolsNG Then
                    control.Visible = False
                Else
                    OcultarPictureBox(control)
                End If
            Next
        End If
    End Sub
    Private Sub ComprobarValores()
        Dim worker As BackgroundWorker = _bckComprobarValores
        Do While Not IsNothing(worker) AndAlso Not worker.CancellationPending
            ' The LED and text change only when the device's hold state differs from the last one
            ' shown.
            If _dispositivo.ModuloInfo.IsHoldActivo <> _isHoldActivo Then AsignarEstadoHold()
            ' Keeps requesting T2 while the arrival time is still at its sentinel or its label
            ' still shows "-".
            If _tiempoHoldLlegada = Single.MinValue Or lblHoldLlegada.Text.Equals("-") Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_T2, 0, {0, 0, 0, 0, 0}, True)
            End If
            If _tiempoHoldSalida = Single.MinValue Or lblHoldSalida.Text.Equals("-") Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_T1, 0, {0, 0, 0, 0, 0}, True)
            End If
            Thread.Sleep(TIEMPO_ESPERA_ACTUALIZAR_VALORES)

            ' A refresh requested from outside is served after the pause, on the worker's thread.
            If ActualizacionSolicitada Then
                SolicitarParametrosDispositivo()
            End If
        Loop
        If worker Is _bckComprobarValores Then _tControlComprobarValores.Set()
    End Sub
    Private Sub AsignarEstadoHold()
        _isHoldActivo = _dispositivo.ModuloInfo.IsHoldActivo
        ' Red LED when the hold is active, grey otherwise.
        MetodosAuxiliares.AsignarImagen(If(_isHoldActivo, My.Resources.led_rojo, My.Resources.led_gris_500), Me.picEstadoHold)
        MetodosAuxiliares.AsignarTextoIfNotFocused(If(_isHoldActivo, _holdActivo, _holdInactivo), lblEstadoHold)
    End Sub
    Private Sub AsignarValoresIniciales()
        If IsNothing(_dispositivo) Then Return
        ' Applies only the times already received, through the same handlers that the change
        ' events use.
        If _dispositivo.ValorRecibido(_dispositivo.ModuloCadena, Comando.Cadena.cCADE_T1.ToString) Then
            OnTiempoAdelantoChanged(Nothing, Nothing)
        End If
        If _dispositivo.ValorRecibido(_dispositivo.ModuloCadena, Comando.Cadena.cCADE_T2.ToString) Then
            OnTiempoRetrasoChanged(Nothing, Nothing)
        End If

        ' A value of -1 is excluded before the HoldActivo flag is tested.
        If CInt(_dispositivo.ModuloInfo.cINFO_STA_AVISOS) <> -1 And _dispositivo.ModuloInfo.cINFO_STA_AVISOS.HasFlag(Dispositivos.ModuloInfo.STAAvisosEnum.HoldActivo) Then
            picEstadoHold.Image = My.Resources.led_rojo
        End If

    End Sub
    ''' <summary>
    ''' Rellena los elementos de la interfaz de usuario.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RellenarElementosIU()
        If IsNothing(_dispositivo) Then Return

        AsignarEstadoHold()

        Me.OcultarPictureBox(Me)
        ' Both time labels are right-aligned 7 pixels from the expander's edge using the width of
        ' the sample "0.6 s". If expHold is 200 wide and the text measures 30, X = 163.
        Dim sizeLabel As Integer = CInt(Me.CreateGraphics.MeasureString("0.6 s", lblHoldLlegada.Font).Width)
        lblHoldLlegada.Location = New Point(expHold.Width - sizeLabel - 7, lblHoldLlegada.Location.Y)
        lblHoldSalida.Location = New Point(expHold.Width - sizeLabel - 7, lblHoldSalida.Location.Y)

    End Sub

    Private Sub AñadirManejadores()
        ' EliminarManejadores must remove these same three handlers, and Parar calls it.
        AddHandler _dispositivo.ModuloCadena.TiempoAdelantoChanged, AddressOf OnTiempoAdelantoChanged
        AddHandler _dispositivo.ModuloCadena.TiempoRetrasoChanged, AddressOf OnTiempoRetrasoChanged
        AddHandler _dispositivo.ModuloCadena.ComandoNoReconocido, AddressOf OnComandoConError
    End Sub
    Private Sub EliminarManejadores()
        RemoveHandler _dispositivo.ModuloCadena.TiempoAdelantoChanged, AddressOf OnTiempoAdelantoChanged
        RemoveHandler _dispositivo.ModuloCadena.TiempoRetrasoChanged, AddressOf OnTiempoRetrasoChanged
        RemoveHandler _dispositivo.ModuloCadena.ComandoNoReconocido, AddressOf OnComandoConError
    End Sub
    Private Sub OnTiempoAdelantoChanged(sender As Object, e As EventArgs)
        _tiempoHoldSalida = _dispositivo.ModuloCadena.cCADE_T1
        ' The raw value is in tenths of a second. A raw 6 becomes 0.6 and is shown as "0.6 s". The
        ' label is rewritten only when the text changes.
        _tiempoHoldSalida /= 10

        Dim strTiempoHoldSalida As String = DarFormatoADecimalesConPunto(_tiempoHoldSalida, 1) + " s"
        If Not strTiempoHoldSalida.Equals(lblHoldSalida.Text) Then lblHoldSalida.Text = strTiempoHoldSalida
    End Sub
    Private Sub OnTiempoRetrasoChanged(sender As Object, e As EventArgs)
        _tiempoHoldLlegada = _dispositivo.ModuloCadena.cCADE_T2
        _tiempoHoldLlegada /= 10

        Dim strTiempoHoldLlegada As String = DarFormatoADecimalesConPunto(_tiempoHoldLlegada, 1) + " s"
        If Not strTiempoHoldLlegada.Equals(lblHoldLlegada.Text) Then lblHoldLlegada.Text = strTiempoHoldLlegada
    End Sub
#End Region

#Region "SUBRUTINAS PÚBLICAS"
    ''' <summary>
    ''' Inicia el Expander a interactuar con el dispositivo
    ''' </summary>
    Public Sub Iniciar(ByRef dispositivo As Dispositivo, Optional ByRef objetos() As Object = Nothing) Implements IToolsNGExpander.Iniciar
        ' A second call, or a call without a device, hides the control and starts nothing.
        If _expanderInicializado Or IsNothing(dispositivo) Then
            Me.Visible = False
            Return
        End If


        If dispositivo.PoseeHold Then
            _dispositivo = dispositivo

            _expanderInicializado = True

            ' A 2×2 table: row 0 is T1, row 1 is T2, column 0 holds the module and column 1 the
            ' command name, read by ValoresRecibidos.
            _comandosParaComprobar = New Object(1, 1) {}
            _comandosParaComprobar(0, 0) = _dispositivo.ModuloCadena : _comandosParaComprobar(0, 1) = Comando.Cadena.cCADE_T1.ToString
            _comandosParaComprobar(1, 0) = _dispositivo.ModuloCadena : _comandosParaComprobar(1, 1) = Comando.Cadena.cCADE_T2.ToString

            ' Handlers come first so that later changes update the labels. RellenarElementosIU
            ' sets _isHoldActivo before the worker starts, so the worker reacts only to later
            ' state changes.
            AñadirManejadores()
            RellenarElementosIU()
            AsignarValoresIniciales()

            ' The worker also starts when both times are already known, because it is what shows
            ' the hold state on the LED.
            _bckComprobarValores = New BackgroundWorker
            AddHandler _bckComprobarValores.DoWork, AddressOf ComprobarValores
            _bckComprobarValores.WorkerSupportsCancellation = True
            ' Clears any signal left by an earlier run so that Parar's wait reflects this worker.
            _tControlComprobarValores.Reset()
            _bckComprobarValores.RunWorkerAsync()

            Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de hold lateral iniciado", Nothing)

            lblEstadoHold.Select()
        End If
        Me.Visible = dispositivo.PoseeHold
    End Sub
    Public Sub Parar() Implements IToolsNGExpander.Parar
        If Not Me.Iniciado Then Return
        ' Clearing the flag first makes ValoresRecibidos return False and lets Iniciar run again.
        _expanderInicializado = False

        EliminarManejadores()

        ' If no signal arrives within 210 ms, cancellation is requested. The loop then ends at its
        ' next check, which can come after the 200 ms sleep, and Parar does not wait for it.
        If Not _tControlComprobarValores.WaitOne(TIEMPO_ESPERA_TERMINAR_WORKER) Then
            Try
                If Not IsNothing(_bckComprobarValores) AndAlso _bckComprobarValores.IsBusy Then _bckComprobarValores.CancelAsync()
            Catch ex As Exception
                Logger.Añadir(Logger.TipoMensaje.LERROR, "Hilo expander cadena y hold abortado.", ex, New StackFrame(1, True))
            End Try
        End If
        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de hold lateral detenido", Nothing)
    End Sub
    Public Sub AplicarIdioma(idioma As Globalization.CultureInfo) Implements IToolsNGExpander.AplicarIdioma
        ' Requires a started expander on a device with a chain module. Otherwise the labels keep
        ' their previous texts.
        If IsNothing(_dispositivo) OrElse Not _dispositivo.PoseeModuloCadena OrElse Not _expanderInicializado Then Return
        System.Threading.Thread.CurrentThread.CurrentCulture = idioma

        lblHoldSal.Text = Glob.hold_salida_corto & ":"

        ' For this menu value the title, both state texts and the arrival label use the
        ' external-zero texts instead of the hold texts.
        If _dispositivo.ModuloInfo.cINFO_API_MENU = 10307 Then
            _holdActivo = Glob.cero_externo
            _holdInactivo = Glob.cero_externo
            lblTitulo.Text = Glob.cero_externo
            lblHoldLleg.Text = Glob.zero_salida & ":"
        Else
            _holdActivo = Glob.hold_on
            _holdInactivo = Glob.hold_off
            lblTitulo.Text = Glob.hold
            lblHoldLleg.Text = Glob.hold_llegada_corto & ":"
        End If


        ' Redraws the state label so that the current state appears in the new language.
        AsignarTextoIfNotFocused(If(_isHoldActivo, _holdActivo, _holdInactivo), lblEstadoHold)
    End Sub
#End Region

End Class
