''' <summary>
''' Shows a device's communication address, serial number, supply voltage, units and current weight,
''' and lets the user write a new address. Iniciar binds the panel to a device, subscribes to its
''' module events, fills the fields from values the device already holds and starts a background
''' loop. That loop re-requests the voltage every few seconds and asks again for any field still
''' unset. Parar unsubscribes and cancels the loop. Device events and the loop share _dispositivo,
''' the display controls and _controlConFoco, which focus tracking keeps current. ValoresRecibidos,
''' Parar and AplicarIdioma return False or do nothing until Iniciar has bound a device.
''' </summary>
Public Class EInfo
    Implements IToolsNGExpander

    Private _dispositivo As ProtocoloNG.Dispositivos.Dispositivo = Nothing
    Private _expanderInicializado As Boolean = False
    ''' <summary>
    ''' True while OnDireccionCambiada is attached to picDir.ValorNoRecibido. EliminarManejadores
    ''' clears it so that the next AñadirManejadores attaches the handler again.
    ''' </summary>
    Private _manejadoresImgAñadidos As Boolean = False
    ''' <summary>
    ''' Rows of (module, command name) pairs built by Iniciar. ValoresRecibidos asks the device
    ''' about each row.
    ''' </summary>
    Private _comandosParaComprobar As Object(,)
    ''' <summary>
    ''' Time of the last voltage read sent by the polling loop. It starts at construction time, so
    ''' the loop's first voltage read waits TIEMPO_ESPERA_PETICION_VOLTAJE seconds counted from
    ''' then.
    ''' </summary>
    Private _fechaUltimaPeticionVolt As Date = Date.Now
    Private _bckComprobarValores As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Set by ComprobarValores when its loop ends. Parar waits on it and Iniciar clears any
    ''' leftover signal.
    ''' </summary>
    Private _tControlComprobarValores As New Threading.AutoResetEvent(False)
    ''' <summary>
    ''' Name of the last text box that received focus. Nothing clears it when focus leaves, so it
    ''' keeps the most recently focused box.
    ''' </summary>
    Private _controlConFoco As String = String.Empty
    ''' <summary>
    ''' The host sets this to ask for a fresh read. The polling loop then sends voltage and address
    ''' reads and sets it back to False.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property ActualizacionSolicitada As Boolean = False Implements IToolsNGExpander.ActualizacionSolicitada

    Private Const NOMBRE_HILO_COMPROBAR_VALORES As String = "Expander Informacion Sync"
    ''' <summary>
    ''' Pause in milliseconds between passes of the polling loop.
    ''' </summary>
    Private Const TIEMPO_ESPERA_ACTUALIZAR_VALORES As Integer = 150
    ''' <summary>
    ''' Largest and smallest values the five-character weight display can show. Beyond them
    ''' UpdateDisplayValue shows an overflow mark instead.
    ''' </summary>
    Private Const VALOR_MAX_DISPLAY As Integer = 99999
    Private Const VALOR_MIN_DISPLAY As Integer = -9999
    Private Const TIEMPO_ESPERA_PETICION_VOLTAJE As Integer = 3 'segundos.
    Private Const TIEMPO_ESPERA_TERMINAR_WORKER As Integer = 170 'ms.
    ''' <summary>
    ''' Written into a box whose read request the device did not recognise.
    ''' </summary>
    Private Const VALOR_CANCELAR_PETICION_COMANDO As String = "-"
    Public Const NOMBRE_WORKER_COMPROBAR_VALORES As String = "bckCompValoresInfo"

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property ValoresRecibidos As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            ' Returns False until Iniciar has stored a device and set the started flag.
            If IsNothing(_dispositivo) Or Not Iniciado Then Return False
            ' Returns True only when the device reports every row of _comandosParaComprobar as
            ' received.
            For index = 0 To _comandosParaComprobar.GetLength(0) - 1
                If Not _dispositivo.ValorRecibido(_comandosParaComprobar(index, 0), _comandosParaComprobar(index, 1)) Then Return False
            Next
            Return True
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property Iniciado As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return _expanderInicializado
        End Get
    End Property

    Private Sub OnComandoConError(sender As Object, e As ProtocoloNG.Delegates.ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError
        ' Only failed non-write requests change the display. A rejected write leaves the boxes as
        ' they are.
        Select Case e.Trama.CapaAplicacion.CodigoOperacion.Orden
            Case Is <> ProtocoloNG.Tramas.CodigoOperacion.OrdenCodigoOperacionEnum.Escritura
                Select Case e.Trama.CapaAplicacion.Comando
                    ' The box shows the dash and is disabled. OnDireccionCambiada enables the
                    ' address box again once an address arrives.
                    Case ProtocoloNG.Comando.Info.cINFO_DIR_COM
                        txtDir.Text = VALOR_CANCELAR_PETICION_COMANDO
                        txtDir.Enabled = False
                    Case ProtocoloNG.Comando.Info.cINFO_SERIAL_NUMBER
                        txtId.Text = VALOR_CANCELAR_PETICION_COMANDO
                        txtId.Enabled = False
                    Case ProtocoloNG.Comando.Info.cINFO_POWER_VOLT
                        txtVoltaje.Text = VALOR_CANCELAR_PETICION_COMANDO
                        txtVoltaje.Enabled = False
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Each control added to the panel gets the focus handler, along with the text boxes nested
    ''' inside it at that moment.
    ''' </summary>
    Private Sub Me_ControlAdded(sender As Object, e As ControlEventArgs) Handles Me.ControlAdded
        AddFocusControl(e.Control)
    End Sub

    ''' <summary>
    ''' Walks down through containers until it reaches text boxes. A text box's own children are not
    ''' visited.
    ''' </summary>
    Private Sub AddFocusControl(control As Control)
        If TypeOf control Is TextBox Then
            AddHandler control.GotFocus, AddressOf OnControlGetFocus
        ElseIf control.HasChildren Then
            For i As Integer = 0 To control.Controls.Count - 1
                AddFocusControl(control.Controls.Item(i))
            Next
        End If
    End Sub

    Private Sub OnControlGetFocus(sender As Object, e As EventArgs)
        Dim currControl As Control = CType(sender, Control)
        _controlConFoco = currControl.Name
    End Sub

    Private Sub SolicitarParametrosDispositivo()
        ' Sends the same voltage and address reads the polling loop makes, for when the host sets
        ' ActualizacionSolicitada. Clearing the flag afterwards makes each request run once.
        _dispositivo.EnviarTrama(1, ProtocoloNG.Tramas.CodigoOperacion.OrdenCodigoOperacionEnum.Lectura, 1, 0, ProtocoloNG.Comando.Info.cINFO_POWER_VOLT, 0, {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1, ProtocoloNG.Tramas.CodigoOperacion.OrdenCodigoOperacionEnum.Lectura, 1, 0, ProtocoloNG.Comando.Info.cINFO_DIR_COM, 0, {0, 0, 0, 0, 0}, True)
        ActualizacionSolicitada = False
    End Sub

    ''' <summary>
    ''' Runs on the background worker until cancellation is requested. Each pass re-reads the
    ''' voltage once 3 seconds have passed. It re-reads the address, serial number and units while
    ''' their display is still unset, then pauses 150 ms and serves any pending
    ''' ActualizacionSolicitada.
    ''' </summary>
    Private Sub ComprobarValores()
        Dim segundosDesdeUltimaPeticion As Long = Long.MinValue
        ' Captured once, so the cancellation check always looks at the worker that is running this
        ' loop.
        Dim worker As System.ComponentModel.BackgroundWorker = _bckComprobarValores
        While Not IsNothing(worker) AndAlso Not worker.CancellationPending
            ' Example: last read at 10:00:00 and now 10:00:03 gives 3, which meets the 3-second
            ' wait, so a new voltage read is sent and the time is stored.
            segundosDesdeUltimaPeticion = DateDiff(DateInterval.Second, _fechaUltimaPeticionVolt, Date.Now)
            If segundosDesdeUltimaPeticion >= TIEMPO_ESPERA_PETICION_VOLTAJE Then
                _dispositivo.EnviarTrama(1, ProtocoloNG.Tramas.CodigoOperacion.OrdenCodigoOperacionEnum.Lectura, 1, 0, ProtocoloNG.Comando.Info.cINFO_POWER_VOLT, 0, {0, 0, 0, 0, 0}, True)
                _fechaUltimaPeticionVolt = Date.Now
            End If
            ' The address is also re-read while a write request is pending on picDir. That lets
            ' OnDireccionCambiada compare the device's address with the typed one.
            If MetodosAuxiliares.IsControlNullAndNotFocused(txtDir, _controlConFoco) Or picDir.FechaPeticion <> Date.MinValue Then _dispositivo.EnviarTrama(1, ProtocoloNG.Tramas.CodigoOperacion.OrdenCodigoOperacionEnum.Lectura, 1, 0, ProtocoloNG.Comando.Info.cINFO_DIR_COM, 0, {0, 0, 0, 0, 0}, True)
            If MetodosAuxiliares.IsControlNullAndNotFocused(txtId, _controlConFoco) Then _dispositivo.EnviarTrama(1, ProtocoloNG.Tramas.CodigoOperacion.OrdenCodigoOperacionEnum.Lectura, 1, 0, ProtocoloNG.Comando.Info.cINFO_SERIAL_NUMBER, 0, {0, 0, 0, 0, 0}, True)
            ' "--" in the units label means the units are not yet known.
            If lblUnd.Text.Equals("--") Then _dispositivo.EnviarTrama(1, ProtocoloNG.Tramas.CodigoOperacion.OrdenCodigoOperacionEnum.Lectura, 1, 0, ProtocoloNG.Comando.Pesaje.cUNIDADES, 0, {0, 0, 0, 0, 0}, True)
            Threading.Thread.Sleep(TIEMPO_ESPERA_ACTUALIZAR_VALORES)
            ' Runs on this worker thread, after the pause.
            If ActualizacionSolicitada Then SolicitarParametrosDispositivo()
        End While
        ' Tells Parar that the loop has finished, unless a newer worker has taken its place.
        If worker Is _bckComprobarValores Then _tControlComprobarValores.Set()
    End Sub

    ''' <summary>
    ''' Copies values the device already holds into the panel, so the fields are filled without
    ''' waiting for new events.
    ''' </summary>
    Private Sub AsignarValoresIniciales()
        If IsNothing(_dispositivo) Then
            'no se puede hacer nada.
        Else
            ' Each field is filled only when the device reports that value as received. The others
            ' keep their empty or placeholder text, which the polling loop uses to request them.
            If _dispositivo.ValorRecibido(_dispositivo.ModuloInfo, ProtocoloNG.Comando.Info.cINFO_DIR_COM.ToString) Then OnDireccionCambiada(Nothing, Nothing)
            If _dispositivo.ValorRecibido(_dispositivo.ModuloInfo, ProtocoloNG.Comando.Info.cINFO_SERIAL_NUMBER.ToString) Then txtId.Text = _dispositivo.ModuloInfo.cINFO_SERIAL_NUMBER.ToString
            If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, ProtocoloNG.Comando.Pesaje.cUNIDADES.ToString) Then lblUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
            If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, ProtocoloNG.Comando.Pesaje.cPESAJE_PESO_ACTUAL.ToString) Then OnPesoActualChanged_Async(Nothing, Nothing)
            If _dispositivo.ValorRecibido(_dispositivo.ModuloInfo, ProtocoloNG.Comando.Info.cINFO_POWER_VOLT.ToString) Then txtVoltaje.Text = Math.Round(_dispositivo.ModuloInfo.cINFO_POWER_VOLT, 2).ToString
        End If
    End Sub

    Private Sub RellenarElementosIU()
        'Label de Peso.
        lblPeso.Font = Objects.GestorFuentes.GetFont(65, FontStyle.Regular)
        ' Places the units label 2 pixels to the right of the weight label and 8 pixels above its
        ' current position.
        lblUnd.Location = New Point(lblPeso.Location.X + lblPeso.Width + 2, lblUnd.Location.Y - 8)

        'Picturebox de dispositivo.
        pboxDispositivo.Image = ObtenerImagenPorApi()

        'Label de unidades.
        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, ProtocoloNG.Comando.Pesaje.cUNIDADES.ToString) Then lblUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString

        'Ocultar PictureBoxes de informacion
        OcultarPictureBox(Me)
    End Sub

    ''' <summary>
    ''' Hides every PictureBoxToolsNG in the control tree. It does not look inside a
    ''' PictureBoxToolsNG.
    ''' </summary>
    Private Sub OcultarPictureBox(control As Control)
        If Not IsNothing(control.Controls) AndAlso control.Controls.Count > 0 Then
            For Each c As Control In control.Controls
                If TypeOf c Is PictureBoxToolsNG Then
                    c.Visible = False
                Else
                    OcultarPictureBox(c)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Both weight handlers are removed because either one may be attached, depending on whether
    ''' the first weight event has arrived yet.
    ''' </summary>
    Private Sub EliminarManejadores()
        RemoveHandler _dispositivo.ModuloInfo.VoltajeChanged, AddressOf OnVoltajeDisponible
        RemoveHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf OnUnidadesChanged
        RemoveHandler _dispositivo.ModuloInfo.NumSerieChanged, AddressOf OnNumeroDeSerieDisponible
        RemoveHandler _dispositivo.ModuloInfo.DirComChanged, AddressOf OnDireccionCambiada
        RemoveHandler _dispositivo.ModuloPesaje.PesoActualChanged, AddressOf OnPesoActualChanged_Async
        RemoveHandler _dispositivo.ModuloPesaje.PesoActualChanged, AddressOf IniciarSolicitudPesoActual
        RemoveHandler _dispositivo.ModuloCinta.BeltAverageChanged, AddressOf OnBeltAverageChanged
        RemoveHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
        RemoveHandler picDir.ValorNoRecibido, AddressOf OnDireccionCambiada
        _manejadoresImgAñadidos = False
        RemoveHandler _dispositivo.ModuloInfo.ComandoNoReconocido, AddressOf OnComandoConError
    End Sub

    Private Sub AñadirManejadores()
        AddHandler _dispositivo.ModuloInfo.NumSerieChanged, AddressOf OnNumeroDeSerieDisponible
        AddHandler _dispositivo.ModuloInfo.DirComChanged, AddressOf OnDireccionCambiada
        AddHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf OnUnidadesChanged
        AddHandler _dispositivo.ModuloInfo.VoltajeChanged, AddressOf OnVoltajeDisponible
        ' The first weight event swaps in the real weight handlers and shows that first value (the
        ' weight event fires only on a change, so a steady weight would otherwise never show). From
        ' then on both the weight and the belt average update lblPeso.
        AddHandler _dispositivo.ModuloPesaje.PesoActualChanged, AddressOf IniciarSolicitudPesoActual
        AddHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
        AddHandler _dispositivo.ModuloInfo.ComandoNoReconocido, New ProtocoloNG.Delegates.ComandoRecibidoEventHandler(AddressOf OnComandoConError)
        ' Stops the picDir handler from being added a second time while it is attached.
        If Not _manejadoresImgAñadidos Then
            _manejadoresImgAñadidos = True
            AddHandler picDir.ValorNoRecibido, AddressOf OnDireccionCambiada
        End If
    End Sub

    ''' <summary>
    ''' Removes itself before adding the real handlers, so later weight events go only to
    ''' OnPesoActualChanged_Async.
    ''' </summary>
    Private Sub IniciarSolicitudPesoActual(sender As Object, e As ProtocoloNG.Delegates.ComandoEventArgs)
        RemoveHandler _dispositivo.ModuloPesaje.PesoActualChanged, AddressOf IniciarSolicitudPesoActual
        AddHandler _dispositivo.ModuloPesaje.PesoActualChanged, AddressOf OnPesoActualChanged_Async
        AddHandler _dispositivo.ModuloCinta.BeltAverageChanged, AddressOf OnBeltAverageChanged
        OnPesoActualChanged_Async(sender, e)
    End Sub

    ''' <summary>
    ''' Picks the device picture from the family code the device reports. Family 103 has a separate
    ''' picture for model 8, and unknown families get the not-available picture.
    ''' </summary>
    Private Function ObtenerImagenPorApi() As Image
        Select Case _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA
            Case 101, 102
                Return My.Resources.VK
            Case 103
                If _dispositivo.ModuloInfo.cINFO_API_MENU_MODELO = 8 Then
                    Return My.Resources.OMEGA_RT
                Else
                    Return My.Resources.OMEGA
                End If
            Case 104
                Return My.Resources.lck
            Case 105
                Return My.Resources.SV
            Case 106
                Return My.Resources.CHD
            Case 107
                Return My.Resources.MBTng
            Case Else
                Return My.Resources.IMAGEN_NO_DISPONIBLE
        End Select
    End Function

    ''' <summary>
    ''' Loads the embedded font into a PrivateFontCollection through an unmanaged copy of the
    ''' resource bytes, because AddMemoryFont takes a pointer. Any exception returns Nothing, so a
    ''' caller must check the result.
    ''' </summary>
    Private Function CargarFuente(tamaño As Integer, estilo As FontStyle) As Font
        Try
            Dim privateFonts As Drawing.Text.PrivateFontCollection = New Drawing.Text.PrivateFontCollection()
            Dim memFont As IntPtr = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(My.Resources.digital_7_mono.Length)
            System.Runtime.InteropServices.Marshal.Copy(My.Resources.digital_7_mono, 0, memFont, My.Resources.digital_7_mono.Length)
            privateFonts.AddMemoryFont(memFont, My.Resources.digital_7_mono.Length)
            System.Runtime.InteropServices.Marshal.FreeCoTaskMem(memFont)
            Return New Font(privateFonts.Families(0), tamaño, estilo)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' When called from another thread, marshals the write to the control's UI thread. The invoked
    ''' call re-enters this method, finds no invoke needed and sets the text. Without a created
    ''' handle, the text is set directly.
    ''' </summary>
    Private Sub AsignarTexto(texto As String, control As Control)
        If control.IsHandleCreated AndAlso control.InvokeRequired Then
            control.Invoke(New Action(Of String, Control)(AddressOf AsignarTexto), texto, control)
        Else
            control.Text = texto
        End If
    End Sub

#Region "Manejadores"
    ''' <summary>
    ''' After a device reset the address status picture is hidden.
    ''' </summary>
    Private Sub OnResetRealizado(sender As Object, e As ProtocoloNG.Delegates.ComandoEventArgs)
        picDir.Visible = False
        lblDir.Select()
    End Sub

    Private Sub OnVoltajeDisponible(sender As Object, e As ProtocoloNG.Delegates.ComandoEventArgs)
        ' The box is only rewritten when it is empty, holds the dash of a failed request, or its
        ' two-decimal value differs, e.g. 12.341 and 12.344 both round to 12.34 and leave the text
        ' unchanged.
        If String.IsNullOrWhiteSpace(txtVoltaje.Text) OrElse txtVoltaje.Text = VALOR_CANCELAR_PETICION_COMANDO OrElse Not (Math.Round(CSng(txtVoltaje.Text), 2) = Math.Round(_dispositivo.ModuloInfo.cINFO_POWER_VOLT, 2)) Then
            txtVoltaje.Text = MetodosAuxiliares.DarFormatoADecimalesConPunto(_dispositivo.ModuloInfo.cINFO_POWER_VOLT, 2)
        End If
    End Sub

    ''' <summary>
    ''' Takes the serial number from the event value rather than from the module.
    ''' </summary>
    Private Sub OnNumeroDeSerieDisponible(sender As Object, e As ProtocoloNG.Delegates.ComandoEventArgs)
        If Not IsNothing(e.Valor) Then txtId.Text = e.Valor.ToString
    End Sub

    Private Sub OnUnidadesChanged(sender As Object, e As ProtocoloNG.Delegates.ComandoEventArgs)
        ' Writes only when the units really changed, so the label is not redrawn needlessly.
        If Not _dispositivo.ModuloPesaje.cUNIDADES_toString.Equals(lblUnd.Text) Then lblUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
    End Sub

    Private Sub OnPesoActualChanged_Async(sender As Object, e As EventArgs)
        ' Rounds to whole units for the display: 12.6 becomes 13, and 12.5 becomes 12 because
        ' Math.Round sends halves to the even number.
        Dim peso As Integer = CInt(Math.Round(_dispositivo.ModuloPesaje.cPESAJE_PESO_ACTUAL, 0))
        UpdateDisplayValue(peso)
    End Sub

    Private Sub OnBeltAverageChanged(sender As Object, e As Integer)
        Dim peso As Integer = Convert.ToInt32(Math.Round(_dispositivo.ModuloCinta.cBELT_Average, 0))
        UpdateDisplayValue(peso)
    End Sub

    ''' <summary>
    ''' Formats for a five-character display. 42 gives "00042" and -37 gives "-0037", both centred.
    ''' Above 99999 it shows "1    " and below -9999 it shows "-1   ", both left-aligned, as
    ''' overflow marks.
    ''' </summary>
    Private Sub UpdateDisplayValue(valor As Integer)
        Dim alignment As ContentAlignment = Nothing
        Dim texto As String = String.Empty
        If valor < 0 Then
            If valor < VALOR_MIN_DISPLAY Then
                texto = "-1   "
                alignment = ContentAlignment.MiddleLeft
            Else
                texto = "-" & Math.Round(Math.Abs(valor), 0).ToString.PadLeft(4, "0"c)
                alignment = ContentAlignment.MiddleCenter
            End If
        ElseIf valor > VALOR_MAX_DISPLAY Then
            texto = "1    "
            alignment = ContentAlignment.MiddleLeft
        Else
            texto = valor.ToString.PadLeft(5, "0"c)
            alignment = ContentAlignment.MiddleCenter
        End If
        lblPeso.Text = texto
        lblPeso.TextAlign = alignment
    End Sub

    ''' <summary>
    ''' Reached from DirComChanged, from picDir.ValorNoRecibido and once from
    ''' AsignarValoresIniciales. While a write is pending, it marks the request correct when the
    ''' device's address equals the typed one (typed 12, device 12) and incorrect otherwise. It then
    ''' refreshes the box unless the user is editing it, and enables it again after KeyUp or an
    ''' error disabled it.
    ''' </summary>
    Private Sub OnDireccionCambiada(sender As Object, e As EventArgs)
        If picDir.FechaPeticion <> Date.MinValue Then picDir.Estado = If(_dispositivo.ModuloInfo.cINFO_DIR_COM = CInt(txtDir.Text), PictureBoxToolsNG.EstadoPeticion.Correcta, PictureBoxToolsNG.EstadoPeticion.Incorrecta)
        If Not txtDir.Focused Then txtDir.Text = _dispositivo.ModuloInfo.cINFO_DIR_COM.ToString
        txtDir.Enabled = True
    End Sub
#End Region

#Region "Interface"
    Private Sub EInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Vincular el alto de la ventana de informacion con el del expander.
        expInfo.Height = Me.Height
    End Sub

    ''' <summary>
    ''' Leaving the box without confirming discards the edit. If the text is empty or differs from
    ''' the device's address, no write is pending and the address is known, the device value is
    ''' restored. For example, typing 12 over 5 puts 5 back.
    ''' </summary>
    Private Sub txtDir_Leave(sender As Object, e As EventArgs) Handles txtDir.Leave
        Dim input As String = txtDir.Text
        If Not (Not String.IsNullOrWhiteSpace(input) AndAlso CInt(input) = _dispositivo.ModuloInfo.cINFO_DIR_COM) And _
            (picDir.FechaPeticion = Date.MinValue) And _
            _dispositivo.ValorRecibido(_dispositivo.ModuloInfo, ProtocoloNG.Comando.Info.cINFO_DIR_COM.ToString) Then
            txtDir.Text = _dispositivo.ModuloInfo.cINFO_DIR_COM.ToString
            picDir.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Accepts only digits and backspace typed into the address box.
    ''' </summary>
    Private Sub txtIntegerKeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtDir.KeyPress
        If Not e.KeyChar = ControlChars.Back Then
            e.Handled = Not (Char.IsDigit(e.KeyChar))
        End If
    End Sub

    ''' <summary>
    ''' Any key hides the status picture. Enter sends the typed address only when it is non-empty
    ''' and differs from the device's. A value from 0 to 127 is written and the box stays locked
    ''' until OnDireccionCambiada answers. A value such as 200 is marked incorrect and the device
    ''' value is put back.
    ''' </summary>
    Private Sub txtDir_KeyUp(sender As Object, e As KeyEventArgs) Handles txtDir.KeyUp
        If picDir.Visible Then picDir.Visible = False
        If e.KeyCode = Keys.Enter Then
            Dim input As String = txtDir.Text
            If Not (String.IsNullOrWhiteSpace(input) OrElse CInt(input) = _dispositivo.ModuloInfo.cINFO_DIR_COM) Then
                If CDbl(input) >= 0 And CDbl(input) <= 127 Then
                    _dispositivo.EnviarTrama(1, ProtocoloNG.Tramas.CodigoOperacion.OrdenCodigoOperacionEnum.Escritura, 1, 0, ProtocoloNG.Comando.Info.cINFO_DIR_COM, 0, {CInt(input), 0, 0, 0, 0}, True)
                    picDir.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
                    txtDir.Enabled = False
                Else
                    picDir.Estado = PictureBoxToolsNG.EstadoPeticion.Incorrecta
                    txtDir.Text = _dispositivo.ModuloInfo.cINFO_DIR_COM.ToString
                End If
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Does nothing without a device or when already started. The device must be stored before the
    ''' handlers and UI setup read it. The polling worker starts last, after the panel already shows
    ''' the device's known values.
    ''' </summary>
    Public Sub Iniciar(ByRef dispositivo As ProtocoloNG.Dispositivos.Dispositivo, Optional ByRef objetos() As Object = Nothing) Implements IToolsNGExpander.Iniciar
        If IsNothing(dispositivo) Or _expanderInicializado Then Exit Sub
        _dispositivo = dispositivo
        _dispositivo.EnviarTrama(1, ProtocoloNG.Tramas.CodigoOperacion.OrdenCodigoOperacionEnum.Lectura, 1, 0, ProtocoloNG.Comando.Info.cINFO_POWER_VOLT, 0, {0, 0, 0, 0, 0}, True)
        _expanderInicializado = True
        AñadirManejadores()
        _comandosParaComprobar = {
            {_dispositivo.ModuloInfo, ProtocoloNG.Comando.Info.cINFO_DIR_COM.ToString},
            {_dispositivo.ModuloInfo, ProtocoloNG.Comando.Info.cINFO_POWER_VOLT.ToString},
            {_dispositivo.ModuloInfo, CType(5, ProtocoloNG.Comando.Info).ToString}
        }
        RellenarElementosIU()
        AsignarValoresIniciales()
        _bckComprobarValores = New System.ComponentModel.BackgroundWorker
        AddHandler _bckComprobarValores.DoWork, AddressOf ComprobarValores
        _bckComprobarValores.WorkerSupportsCancellation = True
        _bckComprobarValores.RunWorkerAsync()
        If IsNothing(_tControlComprobarValores) Then _tControlComprobarValores = New Threading.AutoResetEvent(False)
        ' Clears a signal left by the loop of an earlier run, so Parar's wait only responds to
        ' this run's loop.
        _tControlComprobarValores.Reset()
        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de info iniciado")
    End Sub

    ''' <summary>
    ''' Does nothing once stopped. Handlers come off first, so device events stop reaching the
    ''' panel. If the loop has not signalled within 170 ms, cancellation is requested and Parar
    ''' returns without waiting for the loop to end.
    ''' </summary>
    Public Sub Parar() Implements IToolsNGExpander.Parar
        If Not Iniciado Then Exit Sub
        EliminarManejadores()
        _expanderInicializado = False
        If Not _tControlComprobarValores.WaitOne(TIEMPO_ESPERA_TERMINAR_WORKER) Then
            Try
                If Not IsNothing(_bckComprobarValores) AndAlso _bckComprobarValores.IsBusy Then _bckComprobarValores.CancelAsync()
            Catch ex As Exception
                Logger.Añadir(Logger.TipoMensaje.LERROR, "Hilo expander cadena y hold abortado.", ex, New System.Diagnostics.StackFrame(1, True))
            End Try
        End If
        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de info detenido")
    End Sub

    ''' <summary>
    ''' Works only once started, because the title needs the device model. The culture is set on the
    ''' calling thread before the translated texts are read.
    ''' </summary>
    Public Sub AplicarIdioma(idioma As Globalization.CultureInfo) Implements IToolsNGExpander.AplicarIdioma
        If IsNothing(_dispositivo) Or Not _expanderInicializado Then Exit Sub
        Threading.Thread.CurrentThread.CurrentCulture = idioma
        lblDir.Text = Traducciones.Glob.direccion_red & ":"
        lblVolt.Text = Traducciones.Glob.voltaje & ":"
        lblId.Text = Traducciones.Glob.id_dispositivo & ":"
        Dim modelo As String = _dispositivo.ObtenerModeloPorApi
        ' For en-US the model comes before the title phrase; other cultures put it after.
        If idioma.Name.Equals("en-US") Then
            lblTitulo.Text = modelo & " " & Traducciones.Glob.informacion_dispositivo 'Titulo expander.
        Else
            lblTitulo.Text = Traducciones.Glob.informacion_dispositivo & " " & modelo 'Titulo expander.
        End If
    End Sub
End Class
