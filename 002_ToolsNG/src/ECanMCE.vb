' Shows and edits a device's CAN settings: baud rate and load detection through combos, and event
' timer, Rx id and Tx id through text boxes. Iniciar binds to a device only when it has the CAN
' menu and its cINFO_API_MENU equals 10307. It then subscribes to the device's CAN module events,
' fills the UI and starts a BackgroundWorker that keeps sending read requests for values still
' missing or awaiting confirmation. Device events update the controls, while user edits send write
' requests and put a PictureBoxToolsNG into a loading state until the matching event marks it
' correct or incorrect. The selection-index fields, where -1 means no device value yet, are shared
' by the worker, the device event handlers and the combo handlers, and they gate both polling and
' writes; Parar removes the handlers and cancels the worker.
Imports System.Globalization
Imports System.Threading
Imports ProtocoloNG
Imports ProtocoloNG.Comando
Imports ProtocoloNG.Delegates
Imports ProtocoloNG.Dispositivos
Imports ProtocoloNG.Extensiones
Imports ProtocoloNG.ModuloCan
Imports ProtocoloNG.Tipos
Imports ProtocoloNG.Tramas

Partial Public Class ECanMCE
    Implements IToolsNGExpander

#Region "Definición de tipos" ' ================================================================

#End Region

#Region "Declaraciones" ' =====================================================================

    Private Const NOMBRE_HILO_COMPROBAR_VALORES As String = "Expander Can Sync"
    ''' <summary>
    ''' Milliseconds the worker sleeps after each pass of read requests.
    ''' </summary>
    Private Const TIEMPO_ESPERA_ACTUALIZAR_VALORES As Integer = 150
    ''' <summary>
    ''' Milliseconds Parar waits for the worker's signal before it requests cancellation.
    ''' </summary>
    Private Const TIEMPO_ESPERA_TERMINAR_WORKER As Integer = 170
    ''' <summary>
    ''' Placeholder text put into a text box whose read request the device rejected; the box is also
    ''' disabled.
    ''' </summary>
    Private Const VALOR_CANCELAR_PETICION_COMANDO As String = "-"

    Public Const NOMBRE_WORKER_COMPROBAR_VALORES As String = "bckCompValoresCan"
    Private _dispositivo As Dispositivo = Nothing
    ''' <summary>
    ''' -1 until the device reports its load detection; while -1 the worker keeps requesting it and
    ''' the combo handler sends no write.
    ''' </summary>
    Private _cbLoadDetectionSelectedIndex As Integer = -1
    Private _cbDoorContactSelectedIndex As Integer = -1
    ''' <summary>
    ''' Holds the device's baud value, which is the combo index plus one, not the combo index
    ''' itself. It is -1 until the device reports a value, and Integer.MinValue after the device
    ''' rejects the read, so the worker stops requesting it.
    ''' </summary>
    Private _cbBaundRateSelectedIndex As Integer = -1
    Private _expanderInicializado As Boolean = False
    Private _manejadoresImagenesAñadidos As Boolean = False
    ''' <summary>
    ''' Rows of (module, command name) pairs that ValoresRecibidos checks; filled in Iniciar with
    ''' three rows: baud rate, event timer and load detection.
    ''' </summary>
    Private _comandosParaComprobar As Object(,)
    Private _bckComprobarValores As ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Reset in Iniciar before the worker starts, and set by the worker only when its loop ends, so
    ''' Parar can tell whether the worker has stopped.
    ''' </summary>
    Private _tControlComprobarValores As New Threading.AutoResetEvent(False)
    ''' <summary>
    ''' Name of the last TextBox that got focus, recorded by OnControlGetFocus; the worker passes it
    ''' when deciding whether to poll the event timer.
    ''' </summary>
    Private _controlConFoco As String = String.Empty

    <ComponentModel.Browsable(False)>
    Public Property ActualizacionSolicitada() As Boolean = False Implements IToolsNGExpander.ActualizacionSolicitada

    <ComponentModel.Browsable(False)>
    Public ReadOnly Property ValoresRecibidos() As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            ' Guards the array loop below, since _comandosParaComprobar is only built once Iniciar
            ' has bound a device.
            If IsNothing(_dispositivo) Or Not Iniciado Then
                Return False
            End If
            ' True only when every row has been received; the Rx and Tx ids are not part of this
            ' check.
            For i As Integer = 0 To _comandosParaComprobar.GetLength(0) - 1

                If (Not _dispositivo.ValorRecibido(_comandosParaComprobar(i, 0), _comandosParaComprobar(i, 1))) Then
                    Return False
                End If
            Next
            Return True
        End Get
    End Property

    <ComponentModel.Browsable(False)>
    Public ReadOnly Property Iniciado() As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return _expanderInicializado
        End Get
    End Property

#End Region

#Region "Metodos Interface" ' =================================================================

    ''' <summary>
    ''' Wired to the CAN module's ComandoNoReconocido event. Only rejected reads are handled here:
    ''' the matching control is disabled, and the worker's conditions then change for it. A rejected
    ''' load detection command, or any rejected write, leaves the UI unchanged.
    ''' </summary>
    Private Sub OnComandoConError(sender As Object, e As ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError
        With e.Trama.CapaAplicacion
            Select Case .Comando
                Case Comando.Can.cCAN_BAUD
                    If .CodigoOperacion.Orden = CodigoOperacion.OrdenCodigoOperacionEnum.Lectura Then
                        ' Integer.MinValue differs from -1, so the worker no longer requests the
                        ' baud rate after a rejected read.
                        _cbBaundRateSelectedIndex = Integer.MinValue
                        Me.cboxBaudRate.Enabled = False
                    End If
                Case Comando.Can.cCAN_EVENT_TIMER
                    If .CodigoOperacion.Orden = CodigoOperacion.OrdenCodigoOperacionEnum.Lectura Then
                        txtEventTimer.Text = VALOR_CANCELAR_PETICION_COMANDO
                        txtEventTimer.Enabled = False
                    End If
                Case Comando.Can.cCAN_ID_RX
                    If .CodigoOperacion.Orden = CodigoOperacion.OrdenCodigoOperacionEnum.Lectura Then
                        txtRxCanId.Text = VALOR_CANCELAR_PETICION_COMANDO
                        txtRxCanId.Enabled = False
                    End If
                Case Comando.Can.cCAN_ID_TX

                    If .CodigoOperacion.Orden = CodigoOperacion.OrdenCodigoOperacionEnum.Lectura Then
                        txtTxCanId.Text = VALOR_CANCELAR_PETICION_COMANDO
                        txtTxCanId.Enabled = False
                    End If
            End Select
        End With
    End Sub

#End Region

#Region "Metodos privados" ' ==================================================================
    ''' <summary>
    ''' Every control added to this one is walked so that its text boxes report focus changes to
    ''' _controlConFoco.
    ''' </summary>
    Private Sub Me_ControlAdded(sender As Object, e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        Dim control As Windows.Forms.Control = e.Control
        AddFocusControl(control)
    End Sub

    ''' <summary>
    ''' A partir de un control se buscan todos lo TexBox y TypeBox para añadirle el evento del foco para 
    ''' poder controlar los campos y no sobrescribirlos en el hilo de comprobar valores
    ''' </summary>
    ''' <param name="control">Control del cual se recupera el control y los nietos</param>
    Private Sub AddFocusControl(control As Windows.Forms.Control)

        ' Only TextBox controls are hooked; because of the ElseIf, a TextBox's own children are
        ' not walked.
        If TypeOf control Is TextBox Then
            AddHandler control.GotFocus, AddressOf OnControlGetFocus
        ElseIf control.HasChildren Then
            For i = 0 To control.Controls.Count - 1
                AddFocusControl(control.Controls.Item(i))
            Next
        End If
    End Sub

    Private Sub OnControlGetFocus(sender As Object, e As EventArgs)
        Dim control As Windows.Forms.Control = sender
        _controlConFoco = control.Name
    End Sub

    ''' <summary>
    ''' Sends read requests for all five CAN parameters in one go, then clears
    ''' ActualizacionSolicitada so the worker does not repeat them until the flag is set again.
    ''' These calls differ from the write calls in the class only in the second argument (1 here, 0
    ''' there).
    ''' </summary>
    Private Sub SolicitarParametrosDispositivo()
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Can.cCAN_ID_RX, 0, New Byte() {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Can.cCAN_ID_TX, 0, New Byte() {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Can.cCAN_CHANGE_DET, 0, New Byte() {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Can.cCAN_EVENT_TIMER, 0, New Byte() {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Can.cCAN_BAUD, 0, New Byte() {0, 0, 0, 0, 0}, True)
        ActualizacionSolicitada = False
    End Sub

    ''' <summary>
    ''' Hides every PictureBoxToolsNG at any depth; a PictureBoxToolsNG's own children are not
    ''' searched.
    ''' </summary>
    Private Sub OcultarPictureBox(control As Windows.Forms.Control)
        If (Not IsNothing(control.Controls)) AndAlso (control.Controls.Count > 0) Then
            For Each child As Windows.Forms.Control In control.Controls
                If TypeOf child Is PictureBoxToolsNG Then
                    child.Visible = False
                Else
                    OcultarPictureBox(child)
                End If
            Next
        End If
    End Sub

    Private Sub AplicarEstiloAlDibujarItem_Entero(sender As System.Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cboxBaudRate.DrawItem, cboxLoadDetection.DrawItem
        MetodosAuxiliares.AplicarEstiloCombo(sender, e, ProtocoloNG.Tipos.ETipoDato.Entero)
    End Sub
    ''' <summary>
    ''' Runs on the BackgroundWorker thread. Each pass re-requests only the parameters that look
    ''' unknown or have a write pending, sleeps, then serves any full refresh requested through
    ''' ActualizacionSolicitada. The worker is captured locally so that, if Iniciar later creates a
    ''' new worker, this loop still checks its own cancellation and does not signal on behalf of the
    ''' new one.
    ''' </summary>
    Private Sub ComprobarValores()
        Dim worker As System.ComponentModel.BackgroundWorker = _bckComprobarValores
        While (Not IsNothing(worker)) AndAlso (Not worker.CancellationPending)

            ' The Rx and Tx ids pass an empty focus name, unlike the event timer below, which
            ' passes the recorded focused control.
            If MetodosAuxiliares.IsControlNullAndNotFocused(txtRxCanId, "") Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Can.cCAN_ID_RX, 0, New Byte() {0, 0, 0, 0, 0}, True)
            End If

            If MetodosAuxiliares.IsControlNullAndNotFocused(txtTxCanId, "") Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Can.cCAN_ID_TX, 0, New Byte() {0, 0, 0, 0, 0}, True)
            End If

            ' Polls while no value has arrived (-1) or while a write request is pending, meaning
            ' FechaPeticion differs from its default. The reply raises OnLoadDetectionChanged,
            ' which fills the index and settles the status icon.
            If (_cbLoadDetectionSelectedIndex = -1) Or (pboxLoadDetection.FechaPeticion <> Nothing) Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Can.cCAN_CHANGE_DET, 0, New Byte() {0, 0, 0, 0, 0}, True)
            End If

            If MetodosAuxiliares.IsControlNullAndNotFocused(txtEventTimer, _controlConFoco) Or (pboxEventTimer.FechaPeticion <> Nothing) Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Can.cCAN_EVENT_TIMER, 0, New Byte() {0, 0, 0, 0, 0}, True)
            End If

            If (_cbBaundRateSelectedIndex = -1) Or (pboxBaudRate.FechaPeticion <> Nothing) Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Can.cCAN_BAUD, 0, New Byte() {0, 0, 0, 0, 0}, True)
            End If

            System.Threading.Thread.Sleep(TIEMPO_ESPERA_ACTUALIZAR_VALORES)

            ' ActualizacionSolicitada is set from outside through the interface;
            ' SolicitarParametrosDispositivo clears it after resending all reads.
            If ActualizacionSolicitada Then
                SolicitarParametrosDispositivo()
            End If

        End While
        ' Only the worker that is still current signals Parar's wait.
        If worker Is _bckComprobarValores Then _tControlComprobarValores.Set()
    End Sub

    Private Sub RellenarElementosIU()
        ' Both combos are bound to their enum descriptions. The event handlers later select an
        ' item by description and compare combo indices with device values, so the combo order
        ' follows the enum order.
        Me.cboxBaudRate.DataSource = EnumExtensions.GetDescriptions(CType(Nothing, CANBaudMCEEnum), GetType(CANBaudMCEEnum))
        Me.cboxLoadDetection.DataSource = EnumExtensions.GetDescriptions(CType(Nothing, CANChangeDetectionEnum), GetType(CANChangeDetectionEnum))
        OcultarPictureBox(Me)
    End Sub

    Public Sub AplicarIdioma(idioma As CultureInfo) Implements IToolsNGExpander.AplicarIdioma

        ' Nothing is translated until Iniciar has bound a device with the CAN menu.
        If IsNothing(_dispositivo) OrElse Not _dispositivo.PoseeMenuCan Or Not _expanderInicializado Then
            Return
        End If

        ' The culture is set on the calling thread before the labels are read from the
        ' translations.
        Threading.Thread.CurrentThread.CurrentCulture = idioma

        lblTitulo.Text = Traducciones.Glob.red_can
        lblBaudRate.Text = Traducciones.Glob.baud_rate & ":"

        lblLoadDetection.Text = Traducciones.Glob.load_detection & ":"

        lblTxCanId.Text = Traducciones.Glob.mce_velocidad_transmision_can & ":"
        lblRxCanId.Text = Traducciones.Glob.mce_velocidad_recepcion_can & ":"
        lblEventTimer.Text = Traducciones.Glob.can_event_timer & ":"

    End Sub

    ''' <summary>
    ''' Subscribes to the CAN and reset events only if the device has the CAN menu. The picture
    ''' boxes' ValorNoRecibido events reuse the same handlers, so a missing reply re-evaluates the
    ''' status icon against the current device value.
    ''' </summary>
    Private Sub AñadirManejadores()
        ' Nueva trama de reset se leyó del equipo
        If Not IsNothing(_dispositivo) AndAlso _dispositivo.PoseeMenuCan Then
            AddHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
            AddHandler _dispositivo.ModuloCan.BaudRateChanged, AddressOf OnBaudRateChanged
            AddHandler _dispositivo.ModuloCan.CambioPesoDetChanged, AddressOf OnLoadDetectionChanged
            AddHandler _dispositivo.ModuloCan.EventTimerChanged, AddressOf OnEventTimerChanged
            AddHandler _dispositivo.ModuloCan.CanIdRxChanged, AddressOf OnCanIdRxChanged
            AddHandler _dispositivo.ModuloCan.CanIdTxChanged, AddressOf OnCanIdTxChanged
            AddHandler _dispositivo.ModuloCan.ComandoNoReconocido, AddressOf OnComandoConError
            ' The flag is cleared when these handlers are removed, so these three handlers are
            ' added at most once while attached.
            If Not _manejadoresImagenesAñadidos Then
                _manejadoresImagenesAñadidos = True
                AddHandler pboxBaudRate.ValorNoRecibido, AddressOf OnBaudRateChanged
                AddHandler pboxLoadDetection.ValorNoRecibido, AddressOf OnLoadDetectionChanged
                AddHandler pboxEventTimer.ValorNoRecibido, AddressOf OnEventTimerChanged
            End If
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of AñadirManejadores, called from Parar; it dereferences _dispositivo and so
    ''' expects Iniciar to have bound a device.
    ''' </summary>
    Private Sub EliminarManejadores()
        ' Nueva trama de reset se leyó del equipo
        RemoveHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
        RemoveHandler _dispositivo.ModuloCan.BaudRateChanged, AddressOf OnBaudRateChanged
        RemoveHandler _dispositivo.ModuloCan.CambioPesoDetChanged, AddressOf OnLoadDetectionChanged
        RemoveHandler _dispositivo.ModuloCan.EventTimerChanged, AddressOf OnEventTimerChanged
        RemoveHandler _dispositivo.ModuloCan.CanIdRxChanged, AddressOf OnCanIdRxChanged
        RemoveHandler _dispositivo.ModuloCan.CanIdTxChanged, AddressOf OnCanIdTxChanged
        RemoveHandler _dispositivo.ModuloCan.ComandoNoReconocido, AddressOf OnComandoConError

        RemoveHandler pboxBaudRate.ValorNoRecibido, AddressOf OnBaudRateChanged
        RemoveHandler pboxLoadDetection.ValorNoRecibido, AddressOf OnLoadDetectionChanged
        RemoveHandler pboxEventTimer.ValorNoRecibido, AddressOf OnEventTimerChanged
        _manejadoresImagenesAñadidos = False
    End Sub

    ''' <summary>
    ''' Copies into the text boxes the values the device has already reported. The combos are not
    ''' set here: their -1 indices make the worker request them, and the resulting events fill them.
    ''' </summary>
    Private Sub AsignarDatosIniciales()
        If (_dispositivo.ValorRecibido(_dispositivo.ModuloCan, Comando.Can.cCAN_ID_RX.ToString)) Then
            txtRxCanId.Text = _dispositivo.ModuloCan.cCAN_ID_RX_toString
        End If
        If (_dispositivo.ValorRecibido(_dispositivo.ModuloCan, Comando.Can.cCAN_ID_TX.ToString)) Then
            txtTxCanId.Text = _dispositivo.ModuloCan.cCAN_ID_TX_toString
        End If
        If (_dispositivo.ValorRecibido(_dispositivo.ModuloCan, Comando.Can.cCAN_EVENT_TIMER.ToString)) Then
            txtEventTimer.Text = _dispositivo.ModuloCan.cCAN_EVENT_TIMER.ToString()
        End If
    End Sub

#End Region

#Region "Metodos manejadores de eventos" ' ====================================================

    ''' <summary>
    ''' After a device reset, the indices return to -1. This makes the worker re-request baud rate
    ''' and load detection, and it makes the combo handlers ignore selection changes until fresh
    ''' values arrive. Focus moves to a label so no input field keeps focus.
    ''' </summary>
    Private Sub OnResetRealizado(ByVal sender As Object, ByVal e As EventArgs)
        _cbBaundRateSelectedIndex = -1
        _cbDoorContactSelectedIndex = -1
        _cbLoadDetectionSelectedIndex = -1
        txtTxCanId.Text = String.Empty
        txtTxCanId.Enabled = False
        OcultarPictureBox(Me)
        Me.lblBaudRate.Select()
    End Sub


    ''' <summary>
    ''' Combo index and device value are compared directly. For example, if the device reports 2
    ''' while index 0 is selected, a pending request is marked Incorrecto and the combo is moved to
    ''' the description of value 2.
    ''' </summary>
    Private Sub OnLoadDetectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        If (pboxLoadDetection.FechaPeticion <> Nothing) And pboxLoadDetection.Visible Then
            pboxLoadDetection.Estado = If(_dispositivo.ModuloCan.cCAN_CHANGE_DET = cboxLoadDetection.SelectedIndex, PictureBoxToolsNG.EstadoPeticion.Correcto, PictureBoxToolsNG.EstadoPeticion.Incorrecto)
        End If
        Dim deteccion As CANChangeDetectionEnum = _dispositivo.ModuloCan.cCAN_CHANGE_DET
        If _dispositivo.ModuloCan.cCAN_CHANGE_DET <> cboxLoadDetection.SelectedIndex And _
           MetodosAuxiliares.ExisteElementoEnCombo(EnumExtensions.GetDescription(deteccion, deteccion), cboxLoadDetection) Then
            ' The change handler is detached around the programmatic selection so that following
            ' the device does not send a write back to it.
            RemoveHandler cboxLoadDetection.SelectedIndexChanged, AddressOf Me.cboxLoadDetection_SelectedIndexChanged
            cboxLoadDetection.SelectedItem = EnumExtensions.GetDescription(deteccion, deteccion)
            AddHandler cboxLoadDetection.SelectedIndexChanged, AddressOf Me.cboxLoadDetection_SelectedIndexChanged
        End If
        ' Storing the index after the device value is known is what lets later user selections be
        ' sent as writes.
        _cbLoadDetectionSelectedIndex = cboxLoadDetection.SelectedIndex
        cboxLoadDetection.Enabled = True
    End Sub

    Private Sub OnBaudRateChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Baud values are one higher than combo indices: selected index 2 corresponds to device
        ' value 3, so a reported 3 with index 2 marks the request Correcto.
        Dim BaudRateDispositivo As Integer = cboxBaudRate.SelectedIndex + 1
        If (pboxBaudRate.FechaPeticion <> Nothing) And pboxBaudRate.Visible Then
            pboxBaudRate.Estado = If(_dispositivo.ModuloCan.cCAN_BAUD = BaudRateDispositivo, PictureBoxToolsNG.EstadoPeticion.Correcto, PictureBoxToolsNG.EstadoPeticion.Incorrecto)
        End If
        Dim velocidad As CANBaudMCEEnum = _dispositivo.ModuloCan.cCAN_BAUD
        If _dispositivo.ModuloCan.cCAN_BAUD <> BaudRateDispositivo AndAlso _
           MetodosAuxiliares.ExisteElementoEnCombo(EnumExtensions.GetDescription(velocidad, velocidad), cboxBaudRate) Then
            RemoveHandler cboxBaudRate.SelectedIndexChanged, AddressOf Me.cboxBaudRate_SelectedIndexChanged
            cboxBaudRate.SelectedItem = EnumExtensions.GetDescription(velocidad, velocidad)
            AddHandler cboxBaudRate.SelectedIndexChanged, AddressOf Me.cboxBaudRate_SelectedIndexChanged
        End If
        ' Stores the device-side value (index + 1), matching what
        ' cboxBaudRate_SelectedIndexChanged compares against.
        _cbBaundRateSelectedIndex = cboxBaudRate.SelectedIndex + 1
        cboxBaudRate.Enabled = True
    End Sub

    Private Sub OnEventTimerChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim valorTexto As Integer
        ' Text that is not a number, such as the "-" placeholder, counts as a mismatch for the
        ' status icon and is replaced below.
        Dim textoValido As Boolean = Integer.TryParse(txtEventTimer.Text, valorTexto)
        If (pboxEventTimer.FechaPeticion <> Nothing) And pboxEventTimer.Visible Then
            pboxEventTimer.Estado = If(textoValido AndAlso _dispositivo.ModuloCan.cCAN_EVENT_TIMER = valorTexto, PictureBoxToolsNG.EstadoPeticion.Correcto, PictureBoxToolsNG.EstadoPeticion.Incorrecto)

        End If
        ' The text is only overwritten when the box has no focus, so a value being typed is not
        ' replaced by the device's value.
        If Not txtEventTimer.Focused And (Not textoValido OrElse valorTexto <> _dispositivo.ModuloCan.cCAN_EVENT_TIMER) Then
            txtEventTimer.Text = _dispositivo.ModuloCan.cCAN_EVENT_TIMER
        End If
        txtEventTimer.Enabled = True
    End Sub

    Private Sub OnCanVersionChanged(ByVal sender As Object, ByVal e As ComandoEventArgs)
        If Not _dispositivo.ModuloCan.cCAN_VERSION_ToString.Equals(txtRxCanId.Text) Then
            txtRxCanId.Text = _dispositivo.ModuloCan.cCAN_VERSION_ToString
        End If
    End Sub
    Private Sub OnCanIdRxChanged(ByVal sender As Object, ByVal e As ComandoEventArgs)
        ' The text is only reassigned when it differs, so an unchanged value does not rewrite the
        ' box.
        If Not _dispositivo.ModuloCan.cCAN_ID_RX_toString.Equals(txtRxCanId.Text) Then
            txtRxCanId.Text = _dispositivo.ModuloCan.cCAN_ID_RX_toString
        End If
    End Sub

    Private Sub OnCanIdTxChanged(ByVal sender As Object, ByVal e As ComandoEventArgs)
        If Not _dispositivo.ModuloCan.cCAN_ID_TX_toString.Equals(txtTxCanId.Text) Then
            txtTxCanId.Text = _dispositivo.ModuloCan.cCAN_ID_TX_toString
        End If
    End Sub

#End Region

#Region "Metodos publicos" ' ==================================================================
    ''' <summary>
    ''' If a device is given but lacks the CAN menu or has another cINFO_API_MENU value, the
    ''' expander is hidden and stays uninitialised. A second call while already initialised hides it
    ''' and returns without rebinding.
    ''' </summary>
    Public Sub Iniciar(ByRef dispositivo As Dispositivo, Optional ByRef objetos() As Object = Nothing) Implements IToolsNGExpander.Iniciar

        If IsNothing(dispositivo) Or _expanderInicializado = True Then
            Me.Visible = False
            Return
        ElseIf dispositivo.PoseeMenuCan And dispositivo.ModuloInfo.cINFO_API_MENU = 10307 Then
            _dispositivo = dispositivo
            _expanderInicializado = True
            ' New Object(2, 1) gives three rows and two columns: the module and the command name
            ' used by ValorRecibido.
            _comandosParaComprobar = New Object(2, 1) _
                                   {{_dispositivo.ModuloCan, Comando.Can.cCAN_BAUD.ToString},
                                    {_dispositivo.ModuloCan, Comando.Can.cCAN_EVENT_TIMER.ToString},
                                    {_dispositivo.ModuloCan, Comando.Can.cCAN_CHANGE_DET.ToString}}
            ' Handlers are attached before the UI is filled and the worker is started, so values
            ' reported from then on reach the controls.
            AñadirManejadores()
            RellenarElementosIU()
            AsignarDatosIniciales()
            ' Resetting before starting the new worker keeps a signal from an earlier worker from
            ' satisfying Parar's wait.
            _tControlComprobarValores.Reset()
            _bckComprobarValores = New ComponentModel.BackgroundWorker
            AddHandler _bckComprobarValores.DoWork, AddressOf ComprobarValores
            _bckComprobarValores.WorkerSupportsCancellation = True
            _bckComprobarValores.RunWorkerAsync()
            lblBaudRate.Select()
            Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de can iniciado", Nothing)
        End If
        Me.Visible = dispositivo.PoseeMenuCan And dispositivo.ModuloInfo.cINFO_API_MENU = 10307

    End Sub

    ''' <summary>
    ''' Device handlers are removed first, so no reply updates the controls while the worker stops.
    ''' </summary>
    Public Sub Parar() Implements IToolsNGExpander.Parar
        If Not Iniciado Then Exit Sub
        _expanderInicializado = False
        EliminarManejadores()

        ' Cancellation is requested only if this wait times out; the worker sets the event only
        ' after its loop has ended.
        If Not _tControlComprobarValores.WaitOne(TIEMPO_ESPERA_TERMINAR_WORKER) Then
            Try
                If (Not IsNothing(_bckComprobarValores)) AndAlso _bckComprobarValores.IsBusy Then
                    _bckComprobarValores.CancelAsync()
                End If
            Catch ex As Exception
                Logger.Añadir(Logger.TipoMensaje.LERROR, "Hilo expander cadena y hold abortado.", ex, New System.Diagnostics.StackFrame(1, True))
            End Try
        End If

        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de can MCE detenido", Nothing)

    End Sub

#End Region

#Region "Metodos control de eventos iu" ' =====================================================
    ''' <summary>
    ''' Any key hides the status icon. Enter with text sends a write of the event timer. The
    ''' KeyPress filter suppresses the Enter character but not this KeyUp event.
    ''' </summary>
    Private Sub txtEventTimer_KeyUp(sender As Object, e As KeyEventArgs) Handles txtEventTimer.KeyUp
        pboxEventTimer.Visible = False
        If e.KeyCode = Keys.Enter And Not String.IsNullOrWhiteSpace(txtEventTimer.Text) Then
            Dim Val As Integer = CInt(txtEventTimer.Text)
            Dim temp() As Byte = New Byte(4) {}
            ' BitConverter uses the machine's byte order, which is little-endian on usual
            ' hardware. For example, 1000 becomes E8 03 00 00, copied into the first four of the
            ' five payload bytes, and the fifth stays 0.
            Dim arr() As Byte = BitConverter.GetBytes(Val)
            Array.Copy(arr, temp, arr.Length)
            _dispositivo.EnviarTrama(1, 0, 1, 0, Comando.Can.cCAN_EVENT_TIMER, 0, temp, True)
            pboxEventTimer.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
        End If
    End Sub

    ''' <summary>
    ''' When the user leaves without confirming, a numeric value that differs from the device's is
    ''' reverted. This only happens if no write is pending and the device value has been received.
    ''' </summary>
    Private Sub txtEventTimer_Leave(sender As Object, e As EventArgs) Handles txtEventTimer.Leave
        Dim tmp As String = txtEventTimer.Text
        Dim valorTmp As Integer
        If Integer.TryParse(tmp, valorTmp) AndAlso valorTmp <> _dispositivo.ModuloCan.cCAN_EVENT_TIMER Then
            If pboxEventTimer.FechaPeticion = Nothing AndAlso _dispositivo.ValorRecibido(_dispositivo.ModuloCan, Comando.Can.cCAN_EVENT_TIMER.ToString) Then
                txtEventTimer.Text = _dispositivo.ModuloCan.cCAN_EVENT_TIMER.ToString()
                pboxEventTimer.Visible = False
            End If
        End If
    End Sub
    Private Sub txtIntegerKeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEventTimer.KeyPress
        ' Backspace is always allowed; every other non-digit character is swallowed.
        If Not e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = Not Char.IsDigit(e.KeyChar)
        End If
    End Sub

    ''' <summary>
    ''' A write is sent only when the selected value differs from the last known device value and
    ''' that value exists. This excludes -1, so data binding and selection changes made before the
    ''' first report send nothing. The combo stays disabled until OnBaudRateChanged re-enables it.
    ''' </summary>
    Private Sub cboxBaudRate_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboxBaudRate.SelectedIndexChanged
        Dim Val As Integer = cboxBaudRate.SelectedIndex + 1
        If _cbBaundRateSelectedIndex <> Val And _cbBaundRateSelectedIndex <> -1 Then
            ' The payload carries the device value, the index plus one, in its first byte.
            _dispositivo.EnviarTrama(1, 0, 1, 0, Comando.Can.cCAN_BAUD, 0, New Byte() {Val, 0, 0, 0, 0}, True)
            pboxBaudRate.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
            cboxBaudRate.Enabled = False
        End If
    End Sub

    Private Sub cboxLoadDetection_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboxLoadDetection.SelectedIndexChanged
        ' Same gating as the baud combo, but the load detection payload carries the combo index
        ' itself.
        If _cbLoadDetectionSelectedIndex <> -1 And _cbLoadDetectionSelectedIndex <> cboxLoadDetection.SelectedIndex Then
            _dispositivo.EnviarTrama(1, 0, 1, 0, Comando.Can.cCAN_CHANGE_DET, 0, New Byte() {cboxLoadDetection.SelectedIndex, 0, 0, 0, 0}, True)
            pboxLoadDetection.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
            cboxLoadDetection.Enabled = False
        End If
    End Sub

#End Region
    ''' <summary>
    ''' No permitir que la altura sea mayor que la del Expander3.
    ''' El tamaño depende del tamaño elegido por el Expander3
    ''' </summary>
    Private Sub ECan_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Expander31.Height = Me.Height
    End Sub

End Class
