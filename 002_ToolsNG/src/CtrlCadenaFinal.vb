' Final screen of a chain-compensation wizard, which obtains a maximum chain value, shows it and,
' in one mode, writes it back to the device. Iniciar must run first: it stores the device that
' every other method dereferences, and it wires the worker's DoWork and the timer's Tick. In
' VolumenMaximoDeCarga mode, MostrarPantalla subscribes to ValorMaxCadenaChanged, starts the
' worker that polls the device, and arms a 7 s timer that raises ProcesoIncorrecto if no reply
' comes. In the other modes the value arrives as an argument, and the save button sends it to the
' device; OnValorMaxCadenaChanged then compares the echoed value. Parar stops the timer, cancels
' the worker, removes the handlers and clears the once-only flags, so the screen can be shown
' again.
#Region "Imports"

Imports ProtocoloNG.Dispositivos
Imports System.ComponentModel
Imports System.Threading
Imports ProtocoloNG.Delegates


#End Region

Public Class CtrlCadenaFinal
    Implements IControlCadena

#Region "Declaraciones"

    ''' <summary>
    ''' Timeout in milliseconds for the device reply; Iniciar copies it into the timer interval.
    ''' </summary>
    Public Const TIEMPO_ESPERA_RECIBIR_VALOR_MAX_COMPENSACION As Integer = 7000
    ''' <summary>
    ''' Parar waits this many milliseconds for the worker's completion signal before it asks the
    ''' worker to cancel.
    ''' </summary>
    Private Const TIEMPO_ESPERA_WORKER As Integer = 50

    Public Const NOMBRE_WORKER_VALOR_CADENA As String = "bckValorCadena"

    Private _peticionCorrecta As Boolean
    Private _posicionCabina As IControlCadena.EPosicionCabina
    Private _controlIniciado As Boolean
    Private _dispositivo As Dispositivo
    Private _numPantallaTotal As Integer
    ''' <summary>
    ''' Integer.MinValue is the sentinel for "no value yet". The worker loop, the timer start and
    ''' the label text all test against it.
    ''' </summary>
    Private _valorCadObtenido As Integer = Integer.MinValue
    Private _numPantallaActual As Integer
    ''' <summary>
    ''' Culture kept when AplicarIdioma is called before Iniciar, so that MostrarPantalla can apply
    ''' it later.
    ''' </summary>
    Private _idioma As Globalization.CultureInfo
    Private _bwSolicitarValorMaxCade As BackgroundWorker
    Private _localizacionesModificadas As Boolean
    ''' <summary>
    ''' This flag and _mensajeMostrado limit each message box to one showing until Parar clears
    ''' them.
    ''' </summary>
    Private _mensajeErrorMostrado As Boolean
    Private _syncObj As Object
    Private _valorMaximo As String
    Private _valorNoGuardado As String
    Private _timerCompensacionNoRecibida As System.Windows.Forms.Timer
    Private _mensajeMostrado As Boolean
    ''' <summary>
    ''' This flag and _manejadorGuardarAñadido record the live subscriptions, so that handlers are
    ''' added only once and Parar removes only what was added.
    ''' </summary>
    Private _manejadorAñadido As Boolean
    Private _manejadorGuardarAñadido As Boolean
    ''' <summary>
    ''' Designer position of btnSalir, restored whenever it has been moved onto btnGuardarValor's
    ''' place.
    ''' </summary>
    Private _btnSalirLocation As Point
    Private _tControlSolicitarValorMax As AutoResetEvent

#End Region

#Region "Métodos públicos"

    Public Sub New()
        InitializeComponent()

        ' El worker avisa por _tControlSolicitarValorMax al terminar, lo que espera Parar.
        _bwSolicitarValorMaxCade = New BackgroundWorker
        AddHandler _bwSolicitarValorMaxCade.RunWorkerCompleted, Sub() _tControlSolicitarValorMax.Set()
        _tControlSolicitarValorMax = New AutoResetEvent(False)
        _timerCompensacionNoRecibida = New System.Windows.Forms.Timer
        _syncObj = New Object
        ' The position is taken here, before any code moves the button, so it holds the designer
        ' layout.
        _btnSalirLocation = btnSalir.Location
    End Sub

    Public Sub MostrarPantalla(Optional ByVal valorCadena As Integer = Integer.MinValue, Optional ByVal posicionCabina As IControlCadena.EPosicionCabina = IControlCadena.EPosicionCabina.NoAplica) Implements IControlCadena.MostrarPantalla
        ' Clearing the value first makes the polling loop and the timeout work again on every
        ' showing.
        _valorCadObtenido = Integer.MinValue
        If Not Me.Visible Then
            Me.Visible = True
        End If

        Me.SuspendLayout()
        Me.BringToFront()
        Me.ResumeLayout(False)
        Me.PerformLayout()

        'Aset event for value
        If _dispositivo.ModuloCadena.cCADE_MODE = ModuloCadena.TipoCompensacionEnum.VolumenMaximoDeCarga Then
            ' The guard keeps repeated showings from stacking duplicate subscriptions, which would
            ' run AsignarValorCadenaRecibido once per copy.
            If Not _manejadorAñadido Then
                AddHandler _dispositivo.ModuloCadena.ValorMaxCadenaChanged, AddressOf AsignarValorCadenaRecibido
                _manejadorAñadido = True
            End If

            ' A worker still running from an earlier showing is left alone; RunWorkerAsync would
            ' throw if it were busy.
            If Not IsNothing(_bwSolicitarValorMaxCade) AndAlso Not _bwSolicitarValorMaxCade.IsBusy Then
                _bwSolicitarValorMaxCade.RunWorkerAsync()
            End If

        Else
            ' In the other modes the caller supplies the value, and MinValue (the default) later
            ' shows the failure text and disables saving.
            _valorCadObtenido = valorCadena
        End If

        ModificarPosicionCabinaIU(posicionCabina)
        If Not IsNothing(_idioma) Then
            AplicarIdioma(_idioma)
        End If

        ' This must come before the timer start below, because ReiniciarControlesIU stops the
        ' timer.
        ReiniciarControlesIU(_numPantallaTotal)
        ModificarVisibilidadBotones()

        ' Espera del valor pedido por el worker; OnValorMaxCadenaNoRecibido salta si no llega.
        If _dispositivo.ModuloCadena.cCADE_MODE = ModuloCadena.TipoCompensacionEnum.VolumenMaximoDeCarga AndAlso _valorCadObtenido = Integer.MinValue Then
            _timerCompensacionNoRecibida.Start()
        End If
    End Sub

    ''' <summary>
    ''' Texts come from Traducciones.Glob; the culture argument is only checked for Nothing and
    ''' stored.
    ''' </summary>
    Public Sub AplicarIdioma(ByVal idioma As System.Globalization.CultureInfo) Implements IControlCadena.AplicarIdioma
        If IsNothing(idioma) Then
            Return
        End If

        ' Before Iniciar there is no device, and ReiniciarControlesIU would dereference it, so the
        ' culture is only stored.
        If Not _controlIniciado Then
            _idioma = idioma
            Return
        End If

        btnAnt.Text = Traducciones.Glob.anterior
        btnGuardarValor.Text = Traducciones.Glob.guardar_valor_obtenido
        lblPaso.Text = Traducciones.Glob.paso
        lblDe.Text = Traducciones.Glob.de

        If Not IsNothing(_dispositivo) Then
            ReiniciarControlesIU(_numPantallaTotal)
        End If

        ' These two texts are stored for the error label built in OnValorMaxCadenaChanged.
        _valorMaximo = Traducciones.Glob.valor_maximo_compensado
        _valorNoGuardado = Traducciones.Glob.valor_no_guardado
    End Sub

    Public Sub Iniciar(ByVal pantallaActual As Integer, ByVal numTotalPantallas As Integer, ByVal mostrarAnimacion As Boolean, ByRef disp As ProtocoloNG.Dispositivos.Dispositivo) Implements IControlCadena.Iniciar
        If IsNothing(disp) Then
            Return
        End If

        _controlIniciado = True
        _dispositivo = disp
        _numPantallaTotal = numTotalPantallas
        lblPasoNum.Text = numTotalPantallas.ToString
        lblPasoFinal.Text = numTotalPantallas.ToString

        ReiniciarControlesIU(numTotalPantallas)

        ' Cancellation support is required for CancelAsync in Parar. The loop notices it only
        ' between its 250 ms sleeps.
        _bwSolicitarValorMaxCade.WorkerSupportsCancellation = True
        AddHandler _bwSolicitarValorMaxCade.DoWork, AddressOf SolicitarValorCadena

        lblErr.Visible = False
        _timerCompensacionNoRecibida.Interval = CtrlCadenaFinal.TIEMPO_ESPERA_RECIBIR_VALOR_MAX_COMPENSACION
        AddHandler _timerCompensacionNoRecibida.Tick, AddressOf OnValorMaxCadenaNoRecibido

    End Sub

    Public Sub Parar() Implements IControlCadena.Parar
        If Not _controlIniciado Then
            Return
        End If

        ' Stopping the timer here keeps ProcesoIncorrecto from firing after the screen is left.
        MetodosAuxiliares.DetenerTimer(_timerCompensacionNoRecibida)

        ' The completion signal stays set after the worker ends, so a finished worker passes at
        ' once. A running worker, or one never started, costs the full 50 ms before the IsBusy
        ' check.
        If Not _tControlSolicitarValorMax.WaitOne(TIEMPO_ESPERA_WORKER) Then
            Try

                If Not IsNothing(_bwSolicitarValorMaxCade) AndAlso _bwSolicitarValorMaxCade.IsBusy Then
                    _bwSolicitarValorMaxCade.CancelAsync()
                End If

            Catch ex As Exception
                Logger.Añadir(Logger.TipoMensaje.LERROR, "Control de cadena final abortado.", ex, New StackFrame(1, True))
            End Try
        End If

        ' AddressOf yields an equal delegate, so RemoveHandler detaches the handler added in
        ' MostrarPantalla.
        If _manejadorAñadido Then
            RemoveHandler _dispositivo.ModuloCadena.ValorMaxCadenaChanged, AddressOf AsignarValorCadenaRecibido
        End If
        If _manejadorGuardarAñadido Then
            RemoveHandler _dispositivo.ModuloCadena.ValorMaxCadenaChanged, AddressOf OnValorMaxCadenaChanged
            RemoveHandler pboxEstado.ValorNoRecibido, AddressOf OnValorMaxCadenaChanged
        End If

        ' Resetting every flag lets the next showing subscribe again and show its messages again.
        _localizacionesModificadas = False
        _mensajeErrorMostrado = False
        _mensajeMostrado = False
        _manejadorAñadido = False
        _manejadorGuardarAñadido = False
    End Sub

#End Region

#Region "Propiedades públicas"

    ''' <summary>
    ''' The control is always the last screen, never the first.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property IsPrimeraPantalla() As Boolean Implements IControlCadena.IsPrimeraPantalla
        Get
            Return False
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property IsPantallaFinal() As Boolean Implements IControlCadena.IsPantallaFinal
        Get
            Return True
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property PosicionCabina() As IControlCadena.EPosicionCabina Implements IControlCadena.PosicionCabina
        Get
            Return _posicionCabina
        End Get
    End Property

    ''' <summary>
    ''' As the final screen, its number equals the total screen count given to Iniciar.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property NumeroPantalla() As Integer Implements IControlCadena.NumeroPantalla
        Get
            Return _numPantallaTotal
        End Get
    End Property

    <Browsable(False)> _
    Public Property ControlSiguiente() As IControlCadena Implements IControlCadena.ControlSiguiente

    ''' <summary>
    ''' Always the sentinel, so this screen passes no chain value onward.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property ValorCadena() As Integer Implements IControlCadena.ValorCadena
        Get
            Return Integer.MinValue
        End Get
    End Property

#End Region

#Region "Eventos públicos"

    Public Event ProcesoIncorrecto()
    Public Event ValorNoGuardado()
    ''' <summary>
    ''' btnAnt raises this with True as the first argument; btnSalir and a confirmed save raise it
    ''' with False.
    ''' </summary>
    Public Event ProcesoFinalizado As IControlCadena.ProcesoFinalizadoEventHandler Implements IControlCadena.ProcesoFinalizado
    Public Event GuardarValorObtenidoEvent()

#End Region

#Region "Métodos privados"

    ''' <summary>
    ''' Runs on the Windows Forms timer tick, so it executes on the UI thread. Stopping the timer
    ''' first makes it fire once, and unsubscribing keeps a late reply from overwriting the screen
    ''' after the failure is reported.
    ''' </summary>
    Private Sub OnValorMaxCadenaNoRecibido()

        _timerCompensacionNoRecibida.Stop()
        If _manejadorAñadido Then
            RemoveHandler _dispositivo.ModuloCadena.ValorMaxCadenaChanged, AddressOf AsignarValorCadenaRecibido
            _manejadorAñadido = False
        End If
        RaiseEvent ProcesoIncorrecto()
    End Sub

    ''' <summary>
    ''' In VolumenMaximoDeCarga mode btnSalir takes btnGuardarValor's place and text; otherwise it
    ''' goes back to its designer position.
    ''' </summary>
    Private Sub ModificarVisibilidadBotones()
        btnGuardarValor.Visible = (_dispositivo.ModuloCadena.cCADE_MODE = ModuloCadena.TipoCompensacionEnum.FinalCarrera)
        btnSalir.Visible = True

        If _dispositivo.ModuloCadena.cCADE_MODE = ModuloCadena.TipoCompensacionEnum.VolumenMaximoDeCarga Then
            btnSalir.Location = btnGuardarValor.Location
            btnSalir.Text = Traducciones.Glob.salir
        Else
            btnSalir.Location = _btnSalirLocation
            btnSalir.Text = Traducciones.Glob.cancelar_salir
        End If
    End Sub

    Private Sub ModificarPosicionCabinaIU(ByVal posicionCabina As IControlCadena.EPosicionCabina)

        _posicionCabina = posicionCabina

        ' NoAplica changes neither picture nor cabin position, but it is still stored for the
        ' PosicionCabina property.
        If posicionCabina = IControlCadena.EPosicionCabina.Abajo Then
            pboxCable.Visible = True
            pboxCadena.Visible = False
            pboxCabina.Location = New System.Drawing.Point(40, 305)
        ElseIf posicionCabina = IControlCadena.EPosicionCabina.Arriba Then
            pboxCadena.Visible = True
            pboxCable.Visible = False
            pboxCabina.Location = New System.Drawing.Point(40, 65)
        End If

    End Sub

    ''' <summary>
    ''' The setter of _valorCadObtenido in VolumenMaximoDeCarga mode: this ends the worker loop, and
    ''' the ReiniciarControlesIU call below stops the timeout timer.
    ''' </summary>
    Private Sub AsignarValorCadenaRecibido(sender As Object, e As ComandoEventArgs)
        btnSalir.Visible = True

        If _dispositivo.ModuloCadena.cCADE_MODE = ModuloCadena.TipoCompensacionEnum.VolumenMaximoDeCarga Then
            btnSalir.Location = btnGuardarValor.Location
            btnGuardarValor.Visible = False
            btnSalir.Text = Traducciones.Glob.cerrar
        Else
            btnSalir.Location = _btnSalirLocation
            btnGuardarValor.Visible = True
            btnGuardarValor.ForeColor = Color.FromArgb(86, 166, 254)
            btnGuardarValor.FlatAppearance.BorderColor = Color.FromArgb(86, 166, 254)
            btnSalir.Text = Traducciones.Glob.cancelar_salir
        End If

        ' Math.Round rounds halves to even. For example, 1199.5 becomes 1200 and 1200.5 also
        ' becomes 1200.
        _valorCadObtenido = CInt(Math.Round(CDbl(_dispositivo.ModuloCadena.cCADE_VALUE)))

        ReiniciarControlesIU(_numPantallaTotal)
    End Sub


    Private Sub SolicitarValorCadena()

        ' Polls until _valorCadObtenido leaves the Integer.MinValue sentinel, sending a read of
        ' variable 340 every 250 ms. Only AsignarValorCadenaRecibido sets it in this mode, so the
        ' loop ends when the device answers or Parar cancels the worker.
        While _valorCadObtenido = Integer.MinValue AndAlso Not _bwSolicitarValorMaxCade.CancellationPending

            ' arbol=1 bloque=1 modulo=1 grupo=0 variable=340 (INT32)
            _dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Cadena.cCADE_VALUE, ProtocoloNG.Tipos.ETipoDato.Entero, {0, 0, 0, 0, 0}, True)
            ' This sleep is on the worker thread, so the UI stays responsive between requests.
            Threading.Thread.Sleep(250)
        End While

    End Sub

    ''' <summary>
    ''' The check uses the argument, but the bytes sent come from the field. btnGuardarValor_Click
    ''' passes that same field.
    ''' </summary>
    Private Sub GuardarValorFinalObtenido(ByVal valorCadObtenido As Integer)

        If valorCadObtenido = Integer.MinValue Then
            Return
        End If

        ' The reply to the write arrives through ValorMaxCadenaChanged and is checked in
        ' OnValorMaxCadenaChanged; with no reply, pboxEstado's timeout checks it the same way.
        If Not _manejadorGuardarAñadido Then
            ' Subscribing before sending makes sure an immediate reply is not missed.
            AddHandler _dispositivo.ModuloCadena.ValorMaxCadenaChanged, AddressOf OnValorMaxCadenaChanged
            AddHandler pboxEstado.ValorNoRecibido, AddressOf OnValorMaxCadenaChanged
            _manejadorGuardarAñadido = True
        End If

        Dim bytesValor() As Byte = {}
        Dim bytesTrama(4) As Byte
        ' The integer is converted to Single and its 4 bytes go into the first four of the five
        ' frame bytes. The fifth stays zero. For example, 1200 on a little-endian machine gives 00
        ' 00 96 44 00.
        bytesValor = BitConverter.GetBytes(CType(_valorCadObtenido, Single))
        Array.Copy(bytesValor, bytesTrama, bytesValor.Length)
        ' The arguments differ from the read in SolicitarValorCadena only in the second one (0
        ' here, 1 there). The data is this five-byte buffer.
        _dispositivo.EnviarTrama(1, 0, 1, 0, ProtocoloNG.Comando.Cadena.cCADE_VALUE, ProtocoloNG.Tipos.ETipoDato.Entero, bytesTrama, True)

    End Sub


    Private Sub OnValorMaxCadenaChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Both the device reply and pboxEstado's timeout call this method, so the lock and the
        ' removal of both handlers make only the first caller's result count.
        SyncLock _syncObj
            RemoveHandler _dispositivo.ModuloCadena.ValorMaxCadenaChanged, AddressOf OnValorMaxCadenaChanged
            If _manejadorGuardarAñadido Then
                RemoveHandler pboxEstado.ValorNoRecibido, AddressOf OnValorMaxCadenaChanged
                _manejadorGuardarAñadido = False
            End If

            ' Both sides are rounded integers. A stored 1200 against a device value of 1199.6
            ' rounds to 1200 and succeeds; 1198.4 rounds to 1198 and fails.
            If Math.Round(CDbl(_dispositivo.ModuloCadena.cCADE_VALUE)) <> _valorCadObtenido Then
                pboxEstado.Estado = PictureBoxToolsNG.EstadoPeticion.Incorrecta

                If Not _mensajeErrorMostrado Then
                    _mensajeErrorMostrado = True
                    MessageBox.Show(Traducciones.Glob.ha_ocurrido_error, Traducciones.Glob.err, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

                ' Re-enabling the buttons lets the user retry. btn_EnabledChanged turns their text
                ' blue again.
                btnGuardarValor.Enabled = True
                btnAnt.Enabled = True

                lblErr.Text = _valorMaximo + " " + Math.Round(CDbl(_dispositivo.ModuloCadena.cCADE_VALUE)).ToString + " " + _
                            _dispositivo.ModuloPesaje.cUNIDADES_toString + "." + vbCrLf + _valorNoGuardado

                lblErr.Visible = True
            Else
                pboxEstado.Estado = PictureBoxToolsNG.EstadoPeticion.Correcta
                _peticionCorrecta = True

                If Not _mensajeMostrado Then
                    _mensajeMostrado = True
                    MessageBox.Show(Traducciones.Glob.operacion_realizada_correctamente, Traducciones.Glob.informacion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

            ' Only a confirmed save ends the wizard; on a mismatch the screen stays open for a
            ' retry.
            If _peticionCorrecta Then
                _peticionCorrecta = False
                RaiseEvent ProcesoFinalizado(Me, New ToolsNG.Delegados.CadenaEventArgs(False, [IControlCadena].EPosicionCabina.NoAplica))
            End If
        End SyncLock
    End Sub


    Private Sub ReiniciarControlesIU(ByVal numTotalPantallas As Integer)
        pboxEstado.Visible = False

        ' Stopping the timer here is how a received value cancels the timeout, since
        ' AsignarValorCadenaRecibido calls this method.
        If _timerCompensacionNoRecibida.Enabled Then
            _timerCompensacionNoRecibida.Stop()
        End If

        btnGuardarValor.Enabled = True
        btnAnt.Enabled = True

        ' The button is styled and made visible only to be hidden again at the end of this branch;
        ' its location serves as btnSalir's spot.
        If _dispositivo.ModuloCadena.cCADE_MODE = ModuloCadena.TipoCompensacionEnum.VolumenMaximoDeCarga Then
            btnGuardarValor.Visible = True
            btnGuardarValor.Text = Traducciones.Glob.cerrar
            btnGuardarValor.ForeColor = Drawing.Color.Red
            btnGuardarValor.FlatAppearance.BorderColor = Drawing.Color.Red

            If Not _localizacionesModificadas Then
                btnSalir.Location = btnGuardarValor.Location
            End If

            btnGuardarValor.Visible = False

            If _valorCadObtenido <> Integer.MinValue Then
                ' This branch shows the device value truncated by CInt, not the stored rounded
                ' value.
                lblTexto.Text = Traducciones.Glob.valor_maximo_cadena_obtenido + ": " + _
                    CStr(CInt(_dispositivo.ModuloCadena.cCADE_VALUE)) + " " + _
                    _dispositivo.ModuloPesaje.cUNIDADES_toString
            Else
                lblTexto.Text = Traducciones.Glob.espere
            End If

        Else
            If _valorCadObtenido <> Integer.MinValue Then
                lblTexto.Text = Traducciones.Glob.valor_maximo_cadena_obtenido + ": " + _
                    CStr(_valorCadObtenido) + " " + _
                    _dispositivo.ModuloPesaje.cUNIDADES_toString
            Else
                ' With no value there is nothing to save, so the save button is disabled.
                lblTexto.Text = Traducciones.Glob.operacion_incorrecta_asistente_cadena
                btnGuardarValor.Enabled = False
            End If

            btnSalir.Location = _btnSalirLocation
        End If

    End Sub

#End Region

#Region "Control de eventos de UI"

    Private Sub btnAnt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnt.Click
        ReiniciarControlesIU(_numPantallaTotal)
        RaiseEvent ProcesoFinalizado(Me, New ToolsNG.Delegados.CadenaEventArgs(True, [IControlCadena].EPosicionCabina.NoAplica))
    End Sub

    ''' <summary>
    ''' Shared handler: enabled buttons get blue text and disabled ones gray, so colours follow
    ''' every Enabled change.
    ''' </summary>
    Private Sub btn_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnt.EnabledChanged, btnGuardarValor.EnabledChanged
        DirectCast(sender, Control).ForeColor = If(DirectCast(sender, Control).Enabled, Color.FromArgb(86, 166, 254), Color.Gray)
    End Sub


    Private Sub btnSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalir.Click
        If _timerCompensacionNoRecibida.Enabled Then
            _timerCompensacionNoRecibida.Stop()
        End If

        RaiseEvent ProcesoFinalizado(Me, New ToolsNG.Delegados.CadenaEventArgs(False, [IControlCadena].EPosicionCabina.NoAplica))
        ' The button returns to its designer spot only after subscribers have handled the event.
        btnSalir.Location = _btnSalirLocation
    End Sub

    Private Sub btnGuardarValor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuardarValor.Click
        If _timerCompensacionNoRecibida.Enabled Then
            _timerCompensacionNoRecibida.Stop()
        End If

        ' Both buttons stay disabled until OnValorMaxCadenaChanged reports a mismatch; on success
        ' the wizard ends instead.
        btnAnt.Enabled = False
        btnGuardarValor.Enabled = False
        pboxEstado.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
        GuardarValorFinalObtenido(_valorCadObtenido)
    End Sub

#End Region

End Class
