' Shows and edits a connected device's label, API version, firmware and hardware versions, weight
' refresh frequency, sensor count and shutdown counter inside an expander control. Iniciar stores
' the device, builds the table of values that ValoresRecibidos checks, fills the fields from
' values already received, subscribes to the device modules' events and starts a BackgroundWorker
' loop. Every 150 ms that loop re-requests values whose fields are still empty or that have a
' change awaiting confirmation. The module event handlers write the answers into the text boxes
' and set a status icon by comparing each answer with what the user typed. The Enter key handlers
' send write frames to the device. _controlConFoco is shared between the GotFocus handlers, which
' set it, and the worker, which reads it; Parar unsubscribes and cancels the loop.
Imports ProtocoloNG
Imports ToolsNG.Traducciones
Imports System.ComponentModel
Imports System.Threading

Public Class EInfoAd
    Implements IToolsNGExpander
    Private Const NOMBRE_HILO_COMPROBAR_VALORES As String = "Expander Info Adicional Sync"
    ''' <summary>
    ''' Pause in milliseconds at the end of each polling pass, so the loop runs at most about six or
    ''' seven times a second, less while frames are being sent.
    ''' </summary>
    Private Const TIEMPO_ESPERA_ACTUALIZAR_VALORES As Integer = 150
    Private Const TIEMPO_ESPERA_TERMINAR_WORKER As Integer = 170
    ''' <summary>
    ''' Text put into a field when the device does not recognise the command for that field; the
    ''' field is also disabled so the user cannot edit it.
    ''' </summary>
    Private Const VALOR_CANCELAR_PETICION_COMANDO As String = "-"
    Public Const NOMBRE_WORKER_COMPROBAR_VALORES As String = "bckCompValInfoAdic"
#Region " Variables "
    ''' <summary>
    ''' Name of the last registered TextBox that received focus. The polling loop reads it so the
    ''' field being edited is not treated as empty and re-requested. It keeps that name until
    ''' another registered TextBox gets focus.
    ''' </summary>
    Private _controlConFoco As String = String.Empty
    Private _ttip As New ToolTip
    Private _dispositivo As Dispositivos.Dispositivo = Nothing
    Private _manejadoresAñadidos As Boolean = False
    Private _manejadoresImagenesAñadidos As Boolean = False
    ''' <summary>
    ''' Two-column table built in Iniciar: column 0 is the module object and column 1 is the command
    ''' name. There is one row for each value that ValoresRecibidos requires.
    ''' </summary>
    Private _comandosParaComprobar(,) As Object
    Private _expanderIniciado As Boolean = False
    Private _bckComprobarValores As BackgroundWorker

    ''' <summary>
    ''' Signalled by the polling loop once it leaves its Do loop after cancellation.
    ''' </summary>
    Private _tControlComprobarValores As New AutoResetEvent(False)
#End Region
#Region " Propiedades "
    ''' <summary>
    ''' When set to True from outside, the next polling pass sends a full set of read requests
    ''' through SolicitarParametrosDispositivo, which clears it again.
    ''' </summary>
    <Browsable(False)>
    Public Property ActualizacionSolicitada As Boolean = False Implements IToolsNGExpander.ActualizacionSolicitada

    <Browsable(False)>
    Public Overloads ReadOnly Property ValoresRecibidos As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            If IsNothing(_dispositivo) Or Not Iniciado Then
                Return False
            End If

            For i = 0 To _comandosParaComprobar.GetUpperBound(0)
                If Not _dispositivo.ValorRecibido(_comandosParaComprobar(i, 0), _comandosParaComprobar(i, 1)) Then
                    Return False
                End If
            Next

            Return True
        End Get
    End Property


    <Browsable(False)>
    Public ReadOnly Property Iniciado As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return _expanderIniciado
        End Get
    End Property
#End Region

    Public Sub New()
        InitializeComponent()
        ' Makes the inner expander fill the control's height; the Load handler repeats this once
        ' the final size is known.
        Expander31.Height = MyBase.Height
    End Sub

    ''' <summary>
    ''' Returns without doing anything when the device is Nothing or the control is already started,
    ''' so a second call keeps the first device. The order of the steps matters: the table and the
    ''' initial values, which also attach the event handlers, come before the worker starts sending
    ''' frames.
    ''' </summary>
    Public Sub Iniciar(ByRef dispositivo As Dispositivos.Dispositivo, Optional ByRef objetos As Object() = Nothing) Implements IToolsNGExpander.Iniciar
        If IsNothing(dispositivo) Or _expanderIniciado Then Exit Sub

        _dispositivo = dispositivo
        _expanderIniciado = True

        _comandosParaComprobar = {
                                  {_dispositivo.ModuloInfo, Comando.Info.cINFO_API_MENU.ToString},
                                  {_dispositivo.ModuloInfo, Comando.Info.cINFO_FIRMWARE_VER.ToString},
                                  {_dispositivo.ModuloInfo, Comando.Info.cINFO_HARDWARE_VER.ToString},
                                  {_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_FRE_PESO_ACT.ToString},
                                  {_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_N_SENSORES.ToString}
                             }

        'comando solicitado y módulo
        AsignarValoresIniciales()

        'Iniciamos el hilo que comprueba si llegan todos lo valores para deshabilitar 
        'el botón siguiente del interfaz de programación
        _bckComprobarValores = New BackgroundWorker
        AddHandler _bckComprobarValores.DoWork, AddressOf ComprobarValores
        _bckComprobarValores.WorkerSupportsCancellation = True
        ' Starts ComprobarValores on a thread-pool thread; it runs until Parar requests
        ' cancellation.
        _bckComprobarValores.RunWorkerAsync()

        lblFrec.Select()

        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de info adicioal iniciado")
    End Sub

    ''' <summary>
    ''' Clears the started flag first, so ValoresRecibidos and AplicarIdioma stop using the device
    ''' at once. Resetting _manejadoresAñadidos lets a later Iniciar attach the handlers again.
    ''' </summary>
    Public Sub Parar() Implements IToolsNGExpander.Parar
        If Not _expanderIniciado Then Exit Sub
        _expanderIniciado = False

        EliminarManejadores()
        _manejadoresAñadidos = False

        If Not IsNothing(_bckComprobarValores) Then
            If _bckComprobarValores.IsBusy Then
                ' CancelAsync only sets CancellationPending. The loop sees it at its next check,
                ' which can be up to one full pass plus the 150 ms sleep later.
                _bckComprobarValores.CancelAsync()
            End If

            _bckComprobarValores.Dispose()
        End If

        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de info adicional detenido")
    End Sub

    ''' <summary>
    ''' Does nothing until Iniciar has run. It sets the current thread's culture to the given one
    ''' before the label texts are read again from Traducciones.Glob.
    ''' </summary>
    Public Sub AplicarIdioma(ByVal idioma As System.Globalization.CultureInfo) Implements IToolsNGExpander.AplicarIdioma
        If IsNothing(_dispositivo) Or Not _expanderIniciado Then Exit Sub

        Threading.Thread.CurrentThread.CurrentCulture = idioma

        lblEtiq.Text = Traducciones.Glob.etiqueta & ":"
        lblApi.Text = Traducciones.Glob.version_api & ":"
        lblSw.Text = Traducciones.Glob.version_sw & ":"
        lblHw.Text = Traducciones.Glob.version_hw & ":"
        lblFrec.Text = Traducciones.Glob.frecuencia_refresco_peso & ":"
        lblNumSensSV.Text = Traducciones.Glob.numero_sensores & ":"
        Label1.Text = Traducciones.Glob.informacion_adicional

        ' Clears the earlier tooltip so repeated language changes do not stack tooltips.
        _ttip.RemoveAll()
        _ttip.SetToolTip(pboxFrecCero, Traducciones.Glob.el_valor_debe_estar_entre_0_y_20)
    End Sub

    ''' <summary>
    ''' Attached to ComandoNoReconocido on both the info module and the weighing module. Frames
    ''' whose operation order is RESET are ignored. Every other rejected read or write of a known
    ''' field puts "-" in that field and disables it, so the field is no longer empty.
    ''' </summary>
    Private Sub OnComandoConError(sender As Object, e As Delegates.ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError
        Dim comandoRecibido As Integer = e.Trama.CapaAplicacion.Comando
        Dim orden As Tramas.CodigoOperacion.OrdenCodigoOperacionEnum = e.Trama.CapaAplicacion.CodigoOperacion.Orden

        If Not orden = Tramas.CodigoOperacion.OrdenCodigoOperacionEnum.RESET Then
            Select Case comandoRecibido
                Case Comando.Info.cINFO_FIRMWARE_VER
                    txtSw.Text = VALOR_CANCELAR_PETICION_COMANDO

                    txtSw.Enabled = False
                Case Comando.Info.cINFO_HARDWARE_VER
                    txtHw.Text = VALOR_CANCELAR_PETICION_COMANDO

                    txtHw.Enabled = False
                Case Comando.Pesaje.cPESAJE_FRE_PESO_ACT
                    txtFPeso.Text = VALOR_CANCELAR_PETICION_COMANDO
                    txtFPeso.Enabled = False
                Case Comando.Pesaje.cPESAJE_N_SENSORES
                    ' The sensor count is marked cancelled only for this family.
                    If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 105 Then
                        txtNumSensSV.Text = VALOR_CANCELAR_PETICION_COMANDO
                        txtNumSensSV.Enabled = False
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' When it is called off the UI thread, it re-invokes itself through Control.Invoke; on the UI
    ''' thread InvokeRequired is False and the text is assigned directly.
    ''' </summary>
    Private Sub AsignarTexto(texto As String, control As Control)
        If control.InvokeRequired Then
            control.Invoke(New Action(Of String, Control)(AddressOf AsignarTexto), texto, control)
        Else
            control.Text = texto
        End If
    End Sub

    ''' <summary>
    ''' Polling loop run by the worker. It takes a local copy of the worker reference and stops when
    ''' that copy is Nothing or cancellation is pending. Each pass asks the device again for each
    ''' value whose field the helper reports as empty and not focused.
    ''' </summary>
    Private Sub ComprobarValores()
        Dim worker As BackgroundWorker = _bckComprobarValores
        Do While (Not IsNothing(worker)) AndAlso (Not worker.CancellationPending)

            If MetodosAuxiliares.IsControlNullAndNotFocused(txtSw, _controlConFoco) Then
                _dispositivo.EnviarTrama(1I, 1I, 1I, 0I, Comando.Info.cINFO_FIRMWARE_VER, 0I, {0, 0, 0, 0, 0}, True)
            End If

            If MetodosAuxiliares.IsControlNullAndNotFocused(txtHw, _controlConFoco) Then
                _dispositivo.EnviarTrama(1I, 1I, 1I, 0I, Comando.Info.cINFO_HARDWARE_VER, 0I, {0, 0, 0, 0, 0}, True)
            End If

            ' The frequency is also re-requested for as long as picFPeso holds a request date
            ' other than Date.MinValue, so a written value is read back until its status is
            ' settled.
            If MetodosAuxiliares.IsControlNullAndNotFocused(txtFPeso, _controlConFoco) Or picFPeso.FechaPeticion <> Date.MinValue Then
                _dispositivo.EnviarTrama(1I, 1I, 1I, 0I, Comando.Pesaje.cPESAJE_FRE_PESO_ACT, 0I, {0, 0, 0, 0, 0}, True)
            End If

            ' The sensor count is polled only for family 105, and the shutdown counter only for
            ' family 107 with command code 18.
            If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 105 And (MetodosAuxiliares.IsControlNullAndNotFocused(txtNumSensSV, _controlConFoco) Or pboxNumSenSV.FechaPeticion <> Date.MinValue) Then
                _dispositivo.EnviarTrama(1I, 1I, 1I, 0I, Comando.Pesaje.cPESAJE_N_SENSORES, 0I, {0, 0, 0, 0, 0}, True)
            End If

            If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 107 And (MetodosAuxiliares.IsControlNullAndNotFocused(txtShutdownCounter, _controlConFoco) Or pboxShutdownCounter.FechaPeticion <> Date.MinValue) Then
                _dispositivo.EnviarTrama(1I, 1I, 1I, 0I, 18I, 0I, {0, 0, 0, 0, 0}, True)
            End If

            'para HR802 mostrar datos del sensor.
            If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 105 Then
                ' While any sensor still holds the Single.MinValue marker, the net weight is
                ' requested once for each sensor index, with a 25 ms gap between frames. For
                ' example, 4 sensors add about 100 ms to the pass.
                If _dispositivo.Sensores.Count > 0 AndAlso _dispositivo.Sensores.Any(Function(p) p.cPESAJE_PESO_NETO_SENSORES = Single.MinValue) Then
                    For i = 0 To _dispositivo.Sensores.Count - 1
                        _dispositivo.EnviarTrama(1I, 1I, 1I, 0I, Comando.Pesaje.cPESAJE_PESO_NETO_SENSORES, i, {0, 0, 0, 0, 0}, True)
                        Thread.Sleep(25)
                    Next
                End If
            End If

            If ActualizacionSolicitada Then
                SolicitarParametrosDispositivo()
            End If

            System.Threading.Thread.Sleep(TIEMPO_ESPERA_ACTUALIZAR_VALORES)
        Loop

        ' Signals the event once the loop has exited after cancellation.
        _tControlComprobarValores.Set()
    End Sub

    ''' <summary>
    ''' Requests firmware, hardware, frequency and sensor count without any check on the fields; the
    ''' sensor count is sent for every family. Shutdown time is added only for family 107. The flag
    ''' is cleared after all the frames have been sent.
    ''' </summary>
    Private Sub SolicitarParametrosDispositivo()
        _dispositivo.EnviarTrama(1I, 1I, 1I, 0I, Comando.Info.cINFO_FIRMWARE_VER, 0I, {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1I, 1I, 1I, 0I, Comando.Info.cINFO_HARDWARE_VER, 0I, {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1I, 1I, 1I, 0I, Comando.Pesaje.cPESAJE_FRE_PESO_ACT, 0I, {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1I, 1I, 1I, 0I, Comando.Pesaje.cPESAJE_N_SENSORES, 0I, {0, 0, 0, 0, 0}, True)

        If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 107 Then
            _dispositivo.EnviarTrama(1I, 1I, 1I, 0I, Comando.Info.cINFO_TIEMPO_APAGADO, 0I, {0, 0, 0, 0, 0}, True)
        End If

        ActualizacionSolicitada = False
    End Sub

    ''' <summary>
    ''' Recursively hides every PictureBoxToolsNG in the control tree. It does not look inside a
    ''' PictureBoxToolsNG's own children.
    ''' </summary>
    Private Sub OcultarPictureBox(control As Control)
        If Not IsNothing(control.Controls) AndAlso control.Controls.Count > 0 Then
            For Each cajon As Control In control.Controls
                If TypeOf cajon Is PictureBoxToolsNG Then
                    cajon.Visible = False
                Else
                    OcultarPictureBox(cajon)
                End If
            Next
        End If
    End Sub

#Region " Accesos Dispositivo "

    ''' <summary>
    ''' Subscribes to the info, weighing and reset module events. ComandoNoReconocido on both
    ''' modules goes to OnComandoConError.
    ''' </summary>
    Private Sub AñadirManejadores()
        AddHandler _dispositivo.ModuloInfo.DescripEtiquetaChanged, AddressOf OnEtiquetaRecibida
        AddHandler _dispositivo.ModuloInfo.FirmwareChanged, AddressOf OnFirmwareDisponible
        AddHandler _dispositivo.ModuloInfo.VersionHwChanged, AddressOf OnHardwareDisponible
        AddHandler _dispositivo.ModuloPesaje.FrecuenciaEnvioPesoChanged, AddressOf OnFrecuenciaPesoRecibida
        AddHandler _dispositivo.ModuloPesaje.NumSensoresChanged, AddressOf OnNumSensoresChanged
        AddHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
        AddHandler _dispositivo.ModuloInfo.TiempoApagadoChanged, AddressOf OnTiempoApagadoChanged
        AddHandler _dispositivo.ModuloInfo.ComandoNoReconocido, New Delegates.ComandoRecibidoEventHandler(AddressOf OnComandoConError)
        AddHandler _dispositivo.ModuloPesaje.ComandoNoReconocido, New Delegates.ComandoRecibidoEventHandler(AddressOf OnComandoConError)

        If Not _manejadoresImagenesAñadidos Then
            _manejadoresAñadidos = True
            ' The icons' ValorNoRecibido events reuse the value handlers, so a missing answer runs
            ' the same comparison and refresh path as a received one.
            AddHandler picFPeso.ValorNoRecibido, AddressOf OnFrecuenciaPesoRecibida
            AddHandler pboxNumSenSV.ValorNoRecibido, AddressOf OnNumSensoresChanged
        End If
    End Sub

    ''' <summary>
    ''' Detaches everything AñadirManejadores attaches, including the icon handlers.
    ''' </summary>
    Private Sub EliminarManejadores()
        RemoveHandler _dispositivo.ModuloInfo.DescripEtiquetaChanged, AddressOf OnEtiquetaRecibida
        RemoveHandler _dispositivo.ModuloInfo.FirmwareChanged, AddressOf OnFirmwareDisponible
        RemoveHandler _dispositivo.ModuloInfo.VersionHwChanged, AddressOf OnHardwareDisponible
        RemoveHandler _dispositivo.ModuloPesaje.FrecuenciaEnvioPesoChanged, AddressOf OnFrecuenciaPesoRecibida
        RemoveHandler _dispositivo.ModuloPesaje.NumSensoresChanged, AddressOf OnNumSensoresChanged
        RemoveHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
        RemoveHandler picFPeso.ValorNoRecibido, AddressOf OnFrecuenciaPesoRecibida
        RemoveHandler pboxNumSenSV.ValorNoRecibido, AddressOf OnNumSensoresChanged
        RemoveHandler _dispositivo.ModuloInfo.TiempoApagadoChanged, AddressOf OnTiempoApagadoChanged
        RemoveHandler _dispositivo.ModuloInfo.ComandoNoReconocido, AddressOf OnComandoConError
        RemoveHandler _dispositivo.ModuloPesaje.ComandoNoReconocido, AddressOf OnComandoConError
    End Sub

    ''' <summary>
    ''' Fills only the fields whose values the device already reports as received; the rest stay
    ''' empty so the polling loop requests them. The sensor-count row is hidden unless the family is
    ''' 105, and the shutdown row unless it is 107. The status icons are hidden, then the handlers
    ''' are attached once.
    ''' </summary>
    Private Sub AsignarValoresIniciales()

        txtApi.Text = _dispositivo.ModuloInfo.cINFO_API_MENU

        If Not String.IsNullOrWhiteSpace(_dispositivo.ModuloInfo.cINFO_ETIQUETA) Then
            txtEtiqueta.Text = _dispositivo.ModuloInfo.cINFO_ETIQUETA
        End If

        If _dispositivo.ValorRecibido(_dispositivo.ModuloInfo, Comando.Info.cINFO_HARDWARE_VER.ToString) Then
            txtHw.Text = _dispositivo.ModuloInfo.cINFO_HARDWARE_VER.ToString
        End If

        If _dispositivo.ValorRecibido(_dispositivo.ModuloInfo, Comando.Info.cINFO_FIRMWARE_VER.ToString) Then
            txtSw.Text = _dispositivo.ModuloInfo.cINFO_FIRMWARE_VER_toString
        End If

        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_FRE_PESO_ACT.ToString) Then
            txtFPeso.Text = _dispositivo.ModuloPesaje.cPESAJE_FRE_PESO_ACT.ToString

            ' A frequency of 0 shows the warning icon that AplicarIdioma gives a range tooltip.
            If _dispositivo.ModuloPesaje.cPESAJE_FRE_PESO_ACT = 0 Then
                pboxFrecCero.Visible = True
            End If
        End If

        'Si el dispositivo no es 105
        If Not _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 105 Then
            txtNumSensSV.Visible = False
            lblNumSensSV.Visible = False
            pboxNumSenSV.Visible = False
        Else
            If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_N_SENSORES.ToString) Then
                txtNumSensSV.Text = _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES.ToString
            End If
        End If

        'Si el dispositivo es HR107
        If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 107 Then
            If _dispositivo.ValorRecibido(_dispositivo.ModuloInfo, Comando.Info.cINFO_TIEMPO_APAGADO.ToString) Then
                txtShutdownCounter.Text = _dispositivo.ModuloInfo.cINFO_TIEMPO_APAGADO
            End If
        Else
            txtShutdownCounter.Visible = False
            lbltOff.Visible = False
        End If

        OcultarPictureBox(Me)

        If Not _manejadoresAñadidos Then
            _manejadoresAñadidos = True

            AñadirManejadores()
        End If
    End Sub

#End Region

#Region " Manejadores Control "

    ''' <summary>
    ''' Controls added by InitializeComponent pass through here, so their TextBoxes report focus to
    ''' _controlConFoco.
    ''' </summary>
    Private Sub Me_ControlAdded(sender As Object, e As System.Windows.Forms.ControlEventArgs) Handles MyBase.ControlAdded
        Dim controlAdded As Control = e.Control
        AddFocusControl(controlAdded)
    End Sub

    ''' <summary>
    ''' Hooks GotFocus on each TextBox and recurses into other controls that have children; a
    ''' TextBox's own children are not searched.
    ''' </summary>
    Private Sub AddFocusControl(control As Control)
        If TypeOf control Is TextBox Then
            AddHandler control.GotFocus, AddressOf OnControlGetFocus
        ElseIf control.HasChildren Then
            For i = 0 To control.Controls.Count - 1
                AddFocusControl(control.Controls(i))
            Next
        End If
    End Sub
    Private Sub OnControlGetFocus(sender As Object, e As EventArgs)
        Dim ctrlFocused As Control = DirectCast(sender, Control)
        _controlConFoco = ctrlFocused.Name
    End Sub

    ''' <summary>
    ''' When a shutdown-counter write is pending and the field holds text, the status shows whether
    ''' the device value equals the typed one. The field then always takes the device value and is
    ''' enabled again.
    ''' </summary>
    Private Sub OnTiempoApagadoChanged(sender As Object, e As Delegates.ComandoEventArgs)
        If Not pboxShutdownCounter.FechaPeticion = Date.MinValue And Not String.IsNullOrWhiteSpace(txtShutdownCounter.Text) Then
            pboxShutdownCounter.Estado = If(_dispositivo.ModuloInfo.cINFO_TIEMPO_APAGADO = CInt(txtShutdownCounter.Text), PictureBoxToolsNG.EstadoPeticion.Correcta, PictureBoxToolsNG.EstadoPeticion.Incorrecta)
        End If

        txtShutdownCounter.Text = _dispositivo.ModuloInfo.cINFO_TIEMPO_APAGADO

        txtShutdownCounter.Enabled = True
    End Sub

    ''' <summary>
    ''' After a reset, the frequency and sensor fields are emptied and disabled until their next
    ''' value event enables them. The status icons are hidden and the selection moves to lblApi.
    ''' </summary>
    Private Sub OnResetRealizado(sender As Object, e As System.EventArgs)
        txtFPeso.Text = String.Empty
        txtFPeso.Enabled = False
        txtNumSensSV.Text = String.Empty
        txtNumSensSV.Enabled = False

        OcultarPictureBox(Me)
        lblApi.Select()
    End Sub

    ''' <summary>
    ''' Unsubscribes itself after the first non-blank label, so later label changes are not shown.
    ''' </summary>
    Private Sub OnEtiquetaRecibida(sender As Object, e As Delegates.ComandoEventArgs)
        If Not String.IsNullOrWhiteSpace(_dispositivo.ModuloInfo.cINFO_ETIQUETA) Then
            txtEtiqueta.Text = _dispositivo.ModuloInfo.cINFO_ETIQUETA
            RemoveHandler _dispositivo.ModuloInfo.DescripEtiquetaChanged, AddressOf OnEtiquetaRecibida
        End If
    End Sub
    ''' <summary>
    ''' Writes the text only when it differs, which avoids needless TextChanged events.
    ''' </summary>
    Private Sub OnFirmwareDisponible(sender As Object, e As Delegates.ComandoEventArgs)
        'Mostramos la versión de firmware en un TextBox
        If Not _dispositivo.ModuloInfo.cINFO_FIRMWARE_VER_toString.Equals(txtSw.Text) Then
            txtSw.Text = _dispositivo.ModuloInfo.cINFO_FIRMWARE_VER_toString
        End If
    End Sub
    Private Sub OnHardwareDisponible(sender As Object, e As Delegates.ComandoEventArgs)
        'Mostramos la versión de hardware en un TextBox
        If Not IsNothing(e.Valor) AndAlso Not String.IsNullOrWhiteSpace(CStr(e.Valor)) Then
            ' Turns a decimal comma into a dot, for example "1,2" becomes "1.2", whatever the
            ' current culture.
            txtHw.Text = e.Valor.ToString.Replace(",", ".")
        End If
    End Sub
    ''' <summary>
    ''' Also runs from picFPeso.ValorNoRecibido. Example: the user wrote 5 and the device reports 5,
    ''' so the status is Correcta; if the device reports 10 it is Incorrecta, and the text becomes
    ''' 10 unless the field has focus.
    ''' </summary>
    Private Sub OnFrecuenciaPesoRecibida(sender As Object, e As EventArgs)

        If Not (picFPeso.FechaPeticion = Date.MinValue) And Not (String.IsNullOrWhiteSpace(txtFPeso.Text)) Then
            picFPeso.Estado = If(_dispositivo.ModuloPesaje.cPESAJE_FRE_PESO_ACT = CInt(txtFPeso.Text), PictureBoxToolsNG.EstadoPeticion.Correcta, PictureBoxToolsNG.EstadoPeticion.Incorrecta)
        End If

        If Not txtFPeso.Focused Then
            txtFPeso.Text = _dispositivo.ModuloPesaje.cPESAJE_FRE_PESO_ACT.ToString
        End If

        If _dispositivo.ModuloPesaje.cPESAJE_FRE_PESO_ACT = 0 And Not pboxFrecCero.Visible Then
            pboxFrecCero.Visible = True
        End If

        txtFPeso.Enabled = True

        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_FRE_PESO_ACT.ToString) Then
            pboxFrecCero.Visible = If(_dispositivo.ModuloPesaje.cPESAJE_FRE_PESO_ACT = 0, True, False)

            ' Puts the zero warning 3 px to the right of picFPeso when that icon is shown;
            ' otherwise the warning takes picFPeso's place.
            pboxFrecCero.Location = If(picFPeso.Visible,
                                       New Point(picFPeso.Location.X + picFPeso.Width + 3, pboxFrecCero.Location.Y),
                                       New Point(picFPeso.Location.X, picFPeso.Location.Y))

        End If
    End Sub

    ''' <summary>
    ''' Works only for family 105. It compares a pending sensor-count write with the device value,
    ''' shows the device value unless the field has focus, re-enables the field and then asks for
    ''' net weight with index 255.
    ''' </summary>
    Private Sub OnNumSensoresChanged(sender As Object, e As EventArgs)
        If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 105 Then
            If (pboxNumSenSV.FechaPeticion <> Date.MinValue) Then

                Dim valorTxt As String = txtNumSensSV.Text

                'mostramos si la respuesta es correcta o no
                If Not String.IsNullOrWhiteSpace(valorTxt) Then
                    pboxNumSenSV.Estado = If(_dispositivo.ModuloPesaje.cPESAJE_N_SENSORES = CInt(valorTxt), PictureBoxToolsNG.EstadoPeticion.Correcta, PictureBoxToolsNG.EstadoPeticion.Incorrecta)
                End If

            End If

            If Not txtNumSensSV.Focused Then
                txtNumSensSV.Text = _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES
            End If

            txtNumSensSV.Enabled = True

            _dispositivo.EnviarTrama(1I, 1I, 1I, 0I, Comando.Pesaje.cPESAJE_PESO_NETO_SENSORES, 255I, {0, 0, 0, 0, 0}, True)
        End If
    End Sub

    Private Sub EInfoAd_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Expander31.Height = MyBase.Height
    End Sub

    ''' <summary>
    ''' Any key hides the previous status. Enter with numeric text sends a write only when the value
    ''' differs from the device value. The status shows Cargando and the field is disabled until
    ''' OnTiempoApagadoChanged answers.
    ''' </summary>
    Private Sub txtShutdownCounter_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtShutdownCounter.KeyUp
        If pboxShutdownCounter.Visible Then pboxShutdownCounter.Visible = False

        If e.KeyCode = Keys.Enter AndAlso IsNumeric(txtShutdownCounter.Text) Then

            Dim tiempoApagado As Integer = CInt(txtShutdownCounter.Text)

            If Not String.IsNullOrWhiteSpace(tiempoApagado) AndAlso tiempoApagado <> _dispositivo.ModuloInfo.cINFO_TIEMPO_APAGADO Then
                pboxShutdownCounter.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
                txtShutdownCounter.Enabled = False

                ' BitConverter gives 4 bytes in machine byte order, and ReDim to upper bound 4
                ' pads them to the 5-byte payload. For example, 300 on a little-endian machine
                ' gives 44, 1, 0, 0, 0.
                Dim contador As Byte() = BitConverter.GetBytes(tiempoApagado)
                ReDim Preserve contador(4)
                contador(4) = 0

                _dispositivo.EnviarTrama(1I, 0I, 1I, 0I, 18I, 0I, contador, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter with non-blank text that differs from the device frequency sends command 125 with the
    ''' new value in the first payload slot. It shows Cargando and disables the field until the
    ''' frequency handler answers.
    ''' </summary>
    Private Sub txtFPeso_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtFPeso.KeyUp
        If picFPeso.Visible Then picFPeso.Visible = False

        If e.KeyCode = Keys.Enter Then
            Dim txtFpesoText As String = txtFPeso.Text

            If Not String.IsNullOrWhiteSpace(txtFpesoText) AndAlso CInt(txtFpesoText) <> _dispositivo.ModuloPesaje.cPESAJE_FRE_PESO_ACT Then
                picFPeso.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
                txtFPeso.Enabled = False

                _dispositivo.EnviarTrama(1I, 0I, 1I, 0I, 125I, 0I, {CInt(txtFpesoText), 0I, 0I, 0I, 0I}, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter with a numeric value from 1 to cPESAJE_NUM_MAX_SENSORES sends command 132 with the
    ''' count as a byte. A value outside that range shows Incorrecta and sends nothing.
    ''' </summary>
    Private Sub txtNumSensSV_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtNumSensSV.KeyUp
        If pboxNumSenSV.Visible Then pboxNumSenSV.Visible = False

        If e.KeyCode = Keys.Enter Then
            If Not String.IsNullOrWhiteSpace(txtNumSensSV.Text) AndAlso IsNumeric(txtNumSensSV.Text) Then
                If txtNumSensSV.Text >= 1 And txtNumSensSV.Text <= _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES Then
                    pboxNumSenSV.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
                    txtNumSensSV.Enabled = False

                    _dispositivo.EnviarTrama(1I, 0I, 1I, 0I, 132I, 0I, {CByte(txtNumSensSV.Text), 0, 0, 0, 0}, True)
                Else
                    pboxNumSenSV.Estado = PictureBoxToolsNG.EstadoPeticion.Incorrecta
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' On leaving the field without a pending request, blank or unconfirmed text is replaced by the
    ''' received device value. Example: the device reports 10 and the user typed 7 without pressing
    ''' Enter, so the text goes back to 10.
    ''' </summary>
    Private Sub txtFPeso_Leave(sender As Object, e As EventArgs) Handles txtFPeso.Leave
        Dim valorTxt As String = txtFPeso.Text

        If (Not (Not String.IsNullOrWhiteSpace(valorTxt) AndAlso CInt(valorTxt) = _dispositivo.ModuloPesaje.cPESAJE_FRE_PESO_ACT)) And (picFPeso.FechaPeticion = Date.MinValue) And (_dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_FRE_PESO_ACT.ToString)) Then
            txtFPeso.Text = _dispositivo.ModuloPesaje.cPESAJE_FRE_PESO_ACT.ToString
            picFPeso.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Same restore rule for the sensor count, applied only when a device is set and the family is
    ''' 105.
    ''' </summary>
    Private Sub txtNumSensSV_Leave(sender As Object, e As EventArgs) Handles txtNumSensSV.Leave
        If Not IsNothing(_dispositivo) AndAlso _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 105 Then
            Dim valorTxt As String = txtNumSensSV.Text


            If (Not (Not String.IsNullOrWhiteSpace(valorTxt) AndAlso CInt(valorTxt) = _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES)) And (pboxNumSenSV.FechaPeticion = Date.MinValue) And (_dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_N_SENSORES.ToString)) Then
                txtNumSensSV.Text = _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES.ToString
                pboxNumSenSV.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets only digits and Backspace reach the frequency and sensor fields; for example, '-' or
    ''' '.' are rejected.
    ''' </summary>
    Private Sub OnlyDigitValues(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtFPeso.KeyPress, txtNumSensSV.KeyPress
        If e.KeyChar = ChrW(Keys.Back) Then
        Else
            e.Handled = Not Char.IsDigit(e.KeyChar)
        End If
    End Sub
#End Region

End Class
