' A Windows Forms control that shows and edits a device's CAN settings: baud rate, load detection,
' door contact, node id, car reference and version. Iniciar stores the device, subscribes to its
' CAN module events, fills the combos and starts a background worker. The worker re-sends read
' frames every pass for fields that are still empty or awaiting confirmation. Replies arrive
' through the On...Changed handlers, which refresh the controls and mark each status icon correct
' or incorrect against the requested value. User edits send write frames and show a loading state.
' Parar unsubscribes and asks the worker to stop.
Imports System.ComponentModel
Imports ToolsNG.PictureBoxToolsNG
Imports ProtocoloNG
Imports Comando = ProtocoloNG.Comando
Imports ProtocoloNG.ModuloCan
Imports ProtocoloNG.Extensiones

Public Class ECan
    Implements IToolsNGExpander

    'Nombre por el que dejaria los distintos hilos
    Private Const NOMBRE_HILO_COMPROBAR_VALORES As String = "Expander Can Sync"
    ''' <summary>
    ''' Pause in milliseconds after each polling pass of the worker loop.
    ''' </summary>
    Private Const TIEMPO_ESPERA_ACTUALIZAR_VALORES As Integer = 150
    ''' <summary>
    ''' Milliseconds Parar waits for the worker's end signal before it requests cancellation.
    ''' </summary>
    Private Const TIEMPO_ESPERA_TERMINAR_WORKER As Integer = 170
    ''' <summary>
    ''' Text shown in a field after the device reports an error for its command; the field is also
    ''' disabled.
    ''' </summary>
    Private Const VALOR_CANCELAR_SOLICITUD_COMANDO As String = "-"

    Public Const NOMBRE_WORKER_COMPROBAR_VALORES As String = "bckCompValoresCan"

    ''' <summary>
    ''' Set only by Iniciar; the handlers and the worker dereference it without checks, so they must
    ''' only run after a successful Iniciar.
    ''' </summary>
    Private _dispositivo As Dispositivos.Dispositivo = Nothing
    ''' <summary>
    ''' Last confirmed combo indexes. -1 means no value has been received yet, so the worker keeps
    ''' polling and the change handlers send nothing. Int32.MinValue is set after a command error,
    ''' which stops polling unless a write is pending.
    ''' </summary>
    Private _cbLoadDetectionSelectedIndex As Integer = -1
    Private _cbDoorContactSelectedIndex As Integer = -1
    Private _cbBaundRateSelectedIndex As Integer = -1


    ''' <summary>
    ''' True between a successful Iniciar and Parar; it gates Iniciado, ValoresRecibidos and
    ''' AplicarIdioma.
    ''' </summary>
    Private _expanderInicializado As Boolean = False
    ''' <summary>
    ''' Keeps the picture box ValorNoRecibido handlers from being attached more than once, because
    ''' AñadirManejadores runs on every successful Iniciar.
    ''' </summary>
    Private _manejadoresImagenesAñadidos As Boolean = False

    ''' <summary>
    ''' Rows of (module, command name) pairs that ValoresRecibidos checks; built in Iniciar.
    ''' </summary>
    Private _comandosParaComprobar As Object(,)

    Private _bckComprobarValores As BackgroundWorker
    ''' <summary>
    ''' Set by the worker when its loop ends, and only if that worker is still the current one;
    ''' Parar waits on it.
    ''' </summary>
    Private _tControlComprobarValores As New Threading.AutoResetEvent(False)
    ''' <summary>
    ''' Name of the last TextBox that received focus. The worker passes it to
    ''' IsControlNullAndNotFocused before re-requesting a text field.
    ''' </summary>
    Private _controlConFoco As String = String.Empty


    ''' <summary>
    ''' Set from outside; the worker loop then calls SolicitarParametrosDispositivo, which clears it
    ''' again.
    ''' </summary>
    <Browsable(False)> _
    Public Property ActualizacionSolicitada() As Boolean = False Implements IToolsNGExpander.ActualizacionSolicitada

    <Browsable(False)> _
    Public ReadOnly Property ValoresRecibidos As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            ' False before initialisation or without a device; otherwise true only once every pair
            ' in _comandosParaComprobar (baud, version, node id) has been received.
            If IsNothing(_dispositivo) Or Not Iniciado Then Return False

            For indice As Integer = 0 To _comandosParaComprobar.GetLength(0) - 1
                If Not (_dispositivo.ValorRecibido(_comandosParaComprobar(indice, 0), _comandosParaComprobar(indice, 1))) Then Return False
            Next
            Return True
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property Iniciado() As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return _expanderInicializado
        End Get
    End Property

    ''' <summary>
    ''' Each added control is walked so that the text boxes inside it report focus changes.
    ''' </summary>
    Private Sub Me_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        Dim ControlAñadido As Control = e.Control

        AddFocusControl(ControlAñadido)
    End Sub

    ''' <summary>
    ''' Recurses through containers and attaches the focus handler to each TextBox it finds. The
    ''' children of a TextBox itself are not visited.
    ''' </summary>
    Private Sub AddFocusControl(ByVal control As Control)
        If TypeOf (control) Is TextBox Then
            AddHandler control.GotFocus, AddressOf OnControlGetFocus
        ElseIf control.HasChildren Then
            For contador As Integer = 0 To control.Controls.Count - 1
                AddFocusControl(control.Controls(contador))
            Next
        End If
    End Sub

    Private Sub OnControlGetFocus(ByVal sender As Object, ByVal e As EventArgs)
        Dim ControlConFoco As Control = DirectCast(sender, Control)

        ' Only the name is kept, so focus checks compare by control name.
        _controlConFoco = ControlConFoco.Name
    End Sub

    ''' <summary>
    ''' Sends read requests for load detection, version, node id and baud rate in one go. Door
    ''' contact and car reference are not included here.
    ''' </summary>
    Private Sub SolicitarParametrosDispositivo()
        _dispositivo.EnviarTrama(1, 1, 1, Subsistema.Can, Comando.Can.cCAN_CHANGE_DET, 0, {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1, 1, 1, Subsistema.Can, Comando.Can.cCAN_VERSION, 0, {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1, 1, 1, Subsistema.Can, Comando.Can.cCAN_NODE_ID, 0, {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1, 1, 1, Subsistema.Can, Comando.Can.cCAN_BAUD, 0, {0, 0, 0, 0, 0}, True)

        Me.ActualizacionSolicitada = False
    End Sub

    ''' <summary>
    ''' Hides every PictureBoxToolsNG in the tree and recurses into other children. Called at start
    ''' and after a device reset to clear the status icons.
    ''' </summary>
    Private Sub OcultarPictureBox(ByVal control As Control)
        If (Not IsNothing(control.Controls)) AndAlso (control.Controls.Count > 0) Then
            For Each controlHijo As Control In control.Controls
                If TypeOf (controlHijo) Is PictureBoxToolsNG Then
                    controlHijo.Visible = False
                Else
                    OcultarPictureBox(controlHijo)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Baud rate and load detection items are drawn in the integer style and door contact items in
    ''' the string style, through the shared helper.
    ''' </summary>
    Private Sub AplicarEstiloAlDibujarItem_Entero(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboxBaudRate.DrawItem, cboxLoadDetection.DrawItem
        MetodosAuxiliares.AplicarEstiloCombo(sender, e, Tipos.ETipoDato.Entero)
    End Sub

    Private Sub AplicarEstiloAlDibujarItem_Cadena(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboxContact.DrawItem
        MetodosAuxiliares.AplicarEstiloCombo(sender, e, Tipos.ETipoDato.Cadena)
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The worker is captured at the start so that an older worker,
    ''' replaced after Parar and Iniciar, cannot signal the event that belongs to the new one.
    ''' </summary>
    Private Sub ComprobarValores()
        Dim worker As BackgroundWorker = _bckComprobarValores
        ' The only way out of the loop is a cancellation request through CancelAsync.
        While (Not IsNothing(worker)) AndAlso (Not worker.CancellationPending)
            ' A read is re-sent while no value has arrived (-1) or while a write is pending
            ' (FechaPeticion set). After a command error the index is Int32.MinValue, so polling
            ' stops once no write is pending.
            If _cbLoadDetectionSelectedIndex = -1 Or pboxLoadDetection.FechaPeticion <> Date.MinValue Then
                _dispositivo.EnviarTrama(1, 1, 1, Subsistema.Can, Comando.Can.cCAN_CHANGE_DET, 0, {0, 0, 0, 0, 0}, True)
            End If

            If _cbDoorContactSelectedIndex = -1 Or pboxDoorContact.FechaPeticion <> Date.MinValue Then
                _dispositivo.EnviarTrama(1, 1, 1, Subsistema.Can, Comando.Can.cCAN_CONTACT, 0, {0, 0, 0, 0, 0}, True)
            End If

            If MetodosAuxiliares.IsControlNullAndNotFocused(txtCarRef, _controlConFoco) Or pboxCarRef.FechaPeticion <> Date.MinValue Then
                _dispositivo.EnviarTrama(1, 1, 1, Subsistema.Can, Comando.Can.cCAN_CAR_REFERENCE, 0, {0, 0, 0, 0, 0}, True)
            End If

            ' The version is re-requested only on the emptiness and focus check; no write is ever
            ' pending for it.
            If MetodosAuxiliares.IsControlNullAndNotFocused(txtCanVersion, _controlConFoco) Then
                _dispositivo.EnviarTrama(1, 1, 1, Subsistema.Can, Comando.Can.cCAN_VERSION, 0, {0, 0, 0, 0, 0}, True)
            End If

            ' Node id and baud rate are polled only when the device reports the extended CAN
            ' module.
            If (_dispositivo.PoseeModuloCanExtendido) Then
                If MetodosAuxiliares.IsControlNullAndNotFocused(txtNodeId, _controlConFoco) Or pboxNodeId.FechaPeticion <> Date.MinValue Then
                    _dispositivo.EnviarTrama(1, 1, 1, Subsistema.Can, Comando.Can.cCAN_NODE_ID, 0, {0, 0, 0, 0, 0}, True)
                End If

                If _cbBaundRateSelectedIndex = -1 Or pboxBaudRate.FechaPeticion <> Date.MinValue Then
                    _dispositivo.EnviarTrama(1, 1, 1, Subsistema.Can, Comando.Can.cCAN_BAUD, 0, {0, 0, 0, 0, 0}, True)
                End If
            End If

            ' Paces the requests so that each field is asked for at most once per 150 ms pass.
            Threading.Thread.Sleep(TIEMPO_ESPERA_ACTUALIZAR_VALORES)

            If ActualizacionSolicitada Then
                SolicitarParametrosDispositivo()
            End If
        End While

        ' Wakes Parar only when this worker is still the active one.
        If worker Is _bckComprobarValores Then _tControlComprobarValores.Set()
    End Sub

    ''' <summary>
    ''' Fills the baud and load detection combos from the enum descriptions. The contact combo is
    ''' filled in AplicarIdioma because its entries are translated.
    ''' </summary>
    Private Sub RellenarElementosIU()
        cboxBaudRate.DataSource = EnumExtensions.GetDescriptions(CType(Nothing, ModuloCan.CANBaudEnum), GetType(ModuloCan.CANBaudEnum))
        cboxLoadDetection.DataSource = EnumExtensions.GetDescriptions(CType(Nothing, ModuloCan.CANChangeDetectionEnum), GetType(ModuloCan.CANChangeDetectionEnum))

        OcultarPictureBox(Me)
    End Sub

    Public Sub AplicarIdioma(idioma As Globalization.CultureInfo) Implements IToolsNGExpander.AplicarIdioma
        ' Does nothing unless the control is initialised on a device with a CAN menu.
        If IsNothing(_dispositivo) OrElse Not _dispositivo.PoseeMenuCan Or Not _expanderInicializado Then Exit Sub

        System.Threading.Thread.CurrentThread.CurrentCulture = idioma

        lblContact.Text = Traducciones.Glob.contacto_puerta_can & ":"

        Label1.Text = Traducciones.Glob.red_can

        lblCanVersion.Text = Traducciones.Glob.version_can & ":"
        lblBaudRate.Text = Traducciones.Glob.baud_rate & ":"
        lblLoadDetection.Text = Traducciones.Glob.load_detection & ":"
        lblNodeId.Text = Traducciones.Glob.id_nodo & ":"
        lblCarRef.Text = Traducciones.Glob.can_car_reference & ":"

        ' The contact combo is rebuilt on each call with No at index 0 and Yes at index 1, because
        ' AsignarValorContact uses the device's contact value directly as the index.
        If (cboxContact.Items.Count > 0) Then cboxContact.Items.Clear()

        cboxContact.Items.Add(Traducciones.Glob.no)
        cboxContact.Items.Add(Traducciones.Glob.si)
        ' If the contact value has already arrived it is selected now; otherwise a handler selects
        ' it when ContactChanged fires.
        If _dispositivo.ValorRecibido(_dispositivo.ModuloCan, Comando.Can.cCAN_CONTACT.ToString) Then
            AsignarValorContact()
        Else
            AddHandler _dispositivo.ModuloCan.ContactChanged, Sub(s, ev) AsignarValorContact()

        End If
    End Sub

    ''' <summary>
    ''' Detaches the selection handler while the device value is assigned, so that the assignment
    ''' does not send a write frame. The cache is updated so a later user change is compared against
    ''' the device value.
    ''' </summary>
    Private Sub AsignarValorContact()
        RemoveHandler cboxContact.SelectedIndexChanged, AddressOf cboxContact_SelectedIndexChanged
        cboxContact.SelectedIndex = _dispositivo.ModuloCan.cCAN_CONTACT
        _cbDoorContactSelectedIndex = cboxContact.SelectedIndex
        AddHandler cboxContact.SelectedIndexChanged, AddressOf cboxContact_SelectedIndexChanged
    End Sub


    ''' <summary>
    ''' A NACK re-sends a read for the same command. Any other error order marks the field
    ''' unavailable and disables its control until a value arrives and the matching handler
    ''' re-enables it.
    ''' </summary>
    Private Sub OnComandoConError(sender As Object, e As Delegates.ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError
        Dim codigoComando As Integer = e.Trama.CapaAplicacion.Comando

        Select Case e.Trama.CapaAplicacion.CodigoOperacion.Orden
            Case Tramas.CodigoOperacion.OrdenCodigoOperacionEnum.NACK
                _dispositivo.EnviarTrama(1, 1, 1, Subsistema.Can, CType(codigoComando, Comando.Can), 0, {0, 0, 0, 0, 0}, True)
            Case Else
                Select Case CType(codigoComando, Comando.Can)
                    Case Comando.Can.cCAN_BAUD
                        ' Int32.MinValue is neither -1 nor a valid index, so the worker stops
                        ' polling this field.
                        _cbBaundRateSelectedIndex = Int32.MinValue
                        cboxBaudRate.Enabled = False
                    Case Comando.Can.cCAN_CAR_REFERENCE
                        txtCarRef.Text = VALOR_CANCELAR_SOLICITUD_COMANDO
                        txtCarRef.Enabled = False
                    Case Comando.Can.cCAN_CHANGE_DET
                        _cbLoadDetectionSelectedIndex = Int32.MinValue
                        cboxLoadDetection.Enabled = False
                    Case Comando.Can.cCAN_CONTACT
                        _cbDoorContactSelectedIndex = Int32.MinValue
                        cboxContact.Enabled = False
                    Case Comando.Can.cCAN_NODE_ID
                        txtNodeId.Text = VALOR_CANCELAR_SOLICITUD_COMANDO
                        txtNodeId.Enabled = False
                    Case Comando.Can.cCAN_VERSION
                        txtCanVersion.Text = VALOR_CANCELAR_SOLICITUD_COMANDO
                        txtCanVersion.Enabled = False
                End Select


        End Select

    End Sub


    ''' <summary>
    ''' Subscribes to the reset event and the CAN module events only when the device has a CAN menu.
    ''' </summary>
    Private Sub AñadirManejadores()
        If Not IsNothing(_dispositivo) AndAlso _dispositivo.PoseeMenuCan Then

            AddHandler _dispositivo.ModuloReset.ResetStatusChanged, New Delegates.ComandoRecibidoEventHandler(AddressOf OnResetRealizado)
            AddHandler _dispositivo.ModuloCan.BaudRateChanged, New Delegates.ComandoRecibidoEventHandler(AddressOf OnBaudRateChanged)
            AddHandler _dispositivo.ModuloCan.VersionCanChanged, New Delegates.ComandoRecibidoEventHandler(AddressOf OnCanVersionChanged)
            AddHandler _dispositivo.ModuloCan.CambioPesoDetChanged, New Delegates.ComandoRecibidoEventHandler(AddressOf OnLoadDetectionChanged)
            AddHandler _dispositivo.ModuloCan.NodeIdChanged, New Delegates.ComandoRecibidoEventHandler(AddressOf OnNodeIdChanged)
            AddHandler _dispositivo.ModuloCan.ContactChanged, New Delegates.ComandoRecibidoEventHandler(AddressOf OnDoorContactChanged)
            AddHandler _dispositivo.ModuloCan.CanCarReferenceChanged, New Delegates.ComandoRecibidoEventHandler(AddressOf OnCanCarReferenceChanged)
            AddHandler _dispositivo.ModuloCan.ComandoNoReconocido, New Delegates.ComandoRecibidoEventHandler(AddressOf OnComandoConError)


            ' The picture box handlers call the same update methods when a requested value does
            ' not arrive.
            If Not _manejadoresImagenesAñadidos Then
                _manejadoresImagenesAñadidos = True

                AddHandler pboxBaudRate.ValorNoRecibido, AddressOf OnBaudRateChanged
                AddHandler pboxDoorContact.ValorNoRecibido, AddressOf OnDoorContactChanged
                AddHandler pboxLoadDetection.ValorNoRecibido, AddressOf OnLoadDetectionChanged
                AddHandler pboxNodeId.ValorNoRecibido, AddressOf OnNodeIdChanged
                AddHandler pboxCarRef.ValorNoRecibido, AddressOf OnCanCarReferenceChanged
            End If
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of AñadirManejadores, called by Parar, with the same CAN menu condition.
    ''' </summary>
    Private Sub EliminarManejadores()
        If Not IsNothing(_dispositivo) AndAlso _dispositivo.PoseeMenuCan Then
            RemoveHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado

            RemoveHandler _dispositivo.ModuloCan.BaudRateChanged, AddressOf OnBaudRateChanged
            RemoveHandler _dispositivo.ModuloCan.VersionCanChanged, AddressOf OnCanVersionChanged
            RemoveHandler _dispositivo.ModuloCan.CambioPesoDetChanged, AddressOf OnLoadDetectionChanged
            RemoveHandler _dispositivo.ModuloCan.NodeIdChanged, AddressOf OnNodeIdChanged
            RemoveHandler _dispositivo.ModuloCan.ContactChanged, AddressOf OnDoorContactChanged
            RemoveHandler _dispositivo.ModuloCan.CanCarReferenceChanged, AddressOf OnCanCarReferenceChanged
            RemoveHandler _dispositivo.ModuloCan.ComandoNoReconocido, AddressOf OnComandoConError

            If Not _manejadoresImagenesAñadidos Then
                _manejadoresImagenesAñadidos = True

                RemoveHandler pboxBaudRate.ValorNoRecibido, AddressOf OnBaudRateChanged
                AddHandler pboxDoorContact.ValorNoRecibido, AddressOf OnDoorContactChanged
                AddHandler pboxLoadDetection.ValorNoRecibido, AddressOf OnLoadDetectionChanged
                AddHandler pboxNodeId.ValorNoRecibido, AddressOf OnNodeIdChanged
                AddHandler pboxCarRef.ValorNoRecibido, AddressOf OnCanCarReferenceChanged
            End If
        End If
    End Sub

    ''' <summary>
    ''' After a device reset the combo caches go back to -1 so the worker reads them again. The node
    ''' id is cleared and disabled until a new value arrives, the status icons are hidden and focus
    ''' moves to a label so that no text box stays focused.
    ''' </summary>
    Private Sub OnResetRealizado(sender As Object, e As EventArgs)

        _cbBaundRateSelectedIndex = -1
        _cbDoorContactSelectedIndex = -1
        _cbLoadDetectionSelectedIndex = -1

        txtNodeId.Text = String.Empty
        txtNodeId.Enabled = False

        OcultarPictureBox(Me)
        lblBaudRate.Select()
    End Sub

    ''' <summary>
    ''' While a car reference write is pending, the reply only marks the request as correct;
    ''' otherwise the device value is shown.
    ''' </summary>
    Private Sub OnCanCarReferenceChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If (pboxCarRef.FechaPeticion <> Date.MinValue) Then
            pboxCarRef.Estado = EstadoPeticion.Correcta
        Else
            txtCarRef.Text = _dispositivo.ModuloCan.cCAN_CAR_REFERENCE.ToString()
        End If
    End Sub


    Private Sub OnDoorContactChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' With a contact write pending and its icon visible, the device value is compared with the
        ' cached index, which the change handler set to the requested value.
        If Not (pboxDoorContact.FechaPeticion = Date.MinValue) And pboxDoorContact.Visible And (_cbDoorContactSelectedIndex <> -1) Then
            pboxDoorContact.Estado = If(_dispositivo.ModuloCan.cCAN_CONTACT = _cbDoorContactSelectedIndex, EstadoPeticion.Correcta, EstadoPeticion.Incorrecta)
        End If

        Dim contacto As ModuloCan.CANContact = _dispositivo.ModuloCan.cCAN_CONTACT
        ' Selects the device value only if that index exists in the combo, with the change handler
        ' detached so no write is sent.
        If MetodosAuxiliares.ExisteIndiceEnCombo(contacto, cboxContact) Then
            RemoveHandler cboxContact.SelectedIndexChanged, AddressOf cboxContact_SelectedIndexChanged
            cboxContact.SelectedIndex = contacto
            _cbDoorContactSelectedIndex = cboxContact.SelectedIndex
            AddHandler cboxContact.SelectedIndexChanged, AddressOf cboxContact_SelectedIndexChanged
            cboxContact.Enabled = True
        End If

    End Sub

    Private Sub OnNodeIdChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not (pboxNodeId.FechaPeticion = Date.MinValue) And pboxNodeId.Visible Then
            ' Compares the device node id with the text the user sent.
            pboxNodeId.Estado = If(_dispositivo.ModuloCan.cCAN_NODE_ID = txtNodeId.Text, EstadoPeticion.Correcta, EstadoPeticion.Incorrecta)
        End If

        ' The text is overwritten only when the user is not editing the box and a node id has been
        ' received.
        If Not (txtNodeId.Focused) And _dispositivo.ValorRecibido(_dispositivo.ModuloCan, Comando.Can.cCAN_NODE_ID.ToString) Then
            txtNodeId.Text = _dispositivo.ModuloCan.cCAN_NODE_ID.ToString
        End If


        txtNodeId.Enabled = True
    End Sub

    Private Sub OnLoadDetectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The combo index is compared with the enum value, so the descriptions list must follow
        ' the enum values starting at zero.
        If Not (pboxLoadDetection.FechaPeticion = Date.MinValue) And pboxLoadDetection.Visible Then
            pboxLoadDetection.Estado = If(_dispositivo.ModuloCan.cCAN_CHANGE_DET = cboxLoadDetection.SelectedIndex, EstadoPeticion.Correcta, EstadoPeticion.Incorrecta)
        End If

        Dim deteccion As ModuloCan.CANChangeDetectionEnum = _dispositivo.ModuloCan.cCAN_CHANGE_DET
        ' Selects by description text only when the device value differs from the selection and
        ' that text exists in the combo; the change handler is detached meanwhile.
        If _dispositivo.ModuloCan.cCAN_CHANGE_DET <> cboxLoadDetection.SelectedIndex And MetodosAuxiliares.ExisteElementoEnCombo(EnumExtensions.GetDescription(deteccion, deteccion), cboxLoadDetection) Then
            RemoveHandler cboxLoadDetection.SelectedIndexChanged, AddressOf cboxLoadDetection_SelectedIndexChanged
            cboxLoadDetection.SelectedItem = EnumExtensions.GetDescription(deteccion, deteccion)
            AddHandler cboxLoadDetection.SelectedIndexChanged, AddressOf cboxLoadDetection_SelectedIndexChanged
        End If
        ' The cache follows the combo's current selection even when no matching item was found.
        _cbLoadDetectionSelectedIndex = cboxLoadDetection.SelectedIndex
        cboxLoadDetection.Enabled = True

    End Sub

    Private Sub OnBaudRateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not (pboxBaudRate.FechaPeticion = Date.MinValue) And pboxBaudRate.Visible Then
            pboxBaudRate.Estado = If(_dispositivo.ModuloCan.cCAN_BAUD = cboxBaudRate.SelectedIndex, EstadoPeticion.Correcta, EstadoPeticion.Incorrecta)
        End If

        Dim velocidad As ModuloCan.CANBaudEnum = _dispositivo.ModuloCan.cCAN_BAUD
        ' Same scheme as load detection: the combo index is treated as the baud enum value.
        If _dispositivo.ModuloCan.cCAN_BAUD <> cboxBaudRate.SelectedIndex And MetodosAuxiliares.ExisteElementoEnCombo(EnumExtensions.GetDescription(velocidad, velocidad), cboxBaudRate) Then
            RemoveHandler cboxBaudRate.SelectedIndexChanged, AddressOf cboxBaudRate_SelectedIndexChanged
            cboxBaudRate.SelectedItem = EnumExtensions.GetDescription(velocidad, velocidad)
            AddHandler cboxBaudRate.SelectedIndexChanged, AddressOf cboxBaudRate_SelectedIndexChanged
        End If
        _cbBaundRateSelectedIndex = cboxBaudRate.SelectedIndex
        cboxBaudRate.Enabled = True

    End Sub

    Private Sub OnCanVersionChanged(ByVal sender As Object, ByVal e As Delegates.ComandoEventArgs)
        txtCanVersion.Text = _dispositivo.ModuloCan.cCAN_VERSION_ToString
    End Sub


    Public Sub Iniciar(ByRef dispositivo As ProtocoloNG.Dispositivos.Dispositivo, Optional ByRef objetos() As Object = Nothing) Implements IToolsNGExpander.Iniciar
        ' A Nothing device or a second call while running only hides the control.
        If IsNothing(dispositivo) Or _expanderInicializado Then

            Me.Visible = False

        Else
            ' Starts only for devices with a CAN menu whose cINFO_API_MENU is not 10307.
            If dispositivo.PoseeMenuCan And Not dispositivo.ModuloInfo.cINFO_API_MENU = 10307 Then
                _dispositivo = dispositivo
                _expanderInicializado = True

                _comandosParaComprobar = {{_dispositivo.ModuloCan, Comando.Can.cCAN_BAUD.ToString},
                                          {_dispositivo.ModuloCan, Comando.Can.cCAN_VERSION.ToString},
                                          {_dispositivo.ModuloCan, Comando.Can.cCAN_NODE_ID.ToString}}

                ' Handlers are attached and the combos filled before the worker starts, so the
                ' first replies find the UI ready.
                AñadirManejadores()
                RellenarElementosIU()

                _bckComprobarValores = New BackgroundWorker
                AddHandler _bckComprobarValores.DoWork, AddressOf ComprobarValores
                _bckComprobarValores.WorkerSupportsCancellation = True
                ' The end event is reset before the new worker starts, so Parar waits for this
                ' worker's signal and not for a stale one.
                _tControlComprobarValores.Reset()
                _bckComprobarValores.RunWorkerAsync()

                lblBaudRate.Select()

                Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de can iniciado")


            End If

            ' Visibility uses the same condition as the start check, so a device that fails it
            ' leaves the control hidden.
            Me.Visible = (dispositivo.PoseeMenuCan And Not dispositivo.ModuloInfo.cINFO_API_MENU = 10307)
            lblBaudRate.Select()
        End If

    End Sub

    Public Sub Parar() Implements IToolsNGExpander.Parar
        ' Returns early when not running, so repeated calls are harmless.
        If Not Iniciado Then Exit Sub

        ' Clearing the flag first makes Iniciado and ValoresRecibidos report false at once.
        _expanderInicializado = False

        EliminarManejadores()

        ' The worker sets the event only after it has seen a cancellation request. If none is
        ' pending, the wait runs the full 170 ms, then CancelAsync is requested and Parar returns
        ' without waiting for the loop to finish.
        If Not _tControlComprobarValores.WaitOne(TIEMPO_ESPERA_TERMINAR_WORKER) Then
            Try
                If (Not IsNothing(_bckComprobarValores)) AndAlso (_bckComprobarValores.IsBusy) Then
                    _bckComprobarValores.CancelAsync()
                End If

            Catch ex As Exception
                Logger.Añadir(Logger.TipoMensaje.LERROR, "Hilo expander cadena y hold abortado.", ex, New System.Diagnostics.StackFrame(1, True))
            End Try
        End If

        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de can detenido")
    End Sub

    Private Sub cboxBaudRate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboxBaudRate.SelectedIndexChanged
        ' Sends a write only after a value has been received (cache not -1) and the user chose a
        ' different index. The new index goes in the first data byte, and the combo stays disabled
        ' until OnBaudRateChanged re-enables it.
        If (_cbBaundRateSelectedIndex <> cboxBaudRate.SelectedIndex) And (_cbBaundRateSelectedIndex <> -1) Then
            'seleccion presionada hasedo un cambio sobre el valor actual
            _dispositivo.EnviarTrama(1, 0, 1, Subsistema.Can, Comando.Can.cCAN_BAUD, 0, {cboxBaudRate.SelectedIndex, 0, 0, 0, 0}, True)

            pboxBaudRate.Estado = EstadoPeticion.Cargando
            cboxBaudRate.Enabled = False
        End If
    End Sub

    Private Sub cboxLoadDetection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboxLoadDetection.SelectedIndexChanged
        ' Same rule as baud rate: no write before the first received value or when the selection
        ' is unchanged.
        If (_cbLoadDetectionSelectedIndex <> -1) And (_cbLoadDetectionSelectedIndex <> cboxLoadDetection.SelectedIndex) Then
            'seleccion presionada hasedo un cambio sobre el valor actual
            _dispositivo.EnviarTrama(1, 0, 1, Subsistema.Can, Comando.Can.cCAN_CHANGE_DET, 0, {cboxLoadDetection.SelectedIndex, 0, 0, 0, 0}, True)

            pboxLoadDetection.Estado = EstadoPeticion.Cargando
            cboxLoadDetection.Enabled = False
        End If
    End Sub

    Private Sub cboxContact_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboxContact.SelectedIndexChanged
        ' There is no -1 guard here. The cache is updated before the write so that
        ' OnDoorContactChanged can compare the device's reply with it.
        If (_cbDoorContactSelectedIndex <> cboxContact.SelectedIndex) Then
            'seleccion presionada hasedo un cambio sobre el valor actual
            _cbDoorContactSelectedIndex = cboxContact.SelectedIndex
            _dispositivo.EnviarTrama(1, 0, 1, Subsistema.Can, Comando.Can.cCAN_CONTACT, 0, {_cbDoorContactSelectedIndex, 0, 0, 0, 0}, True)

            pboxDoorContact.Estado = EstadoPeticion.Cargando
            cboxContact.Enabled = False
        End If
    End Sub

    Private Sub txtNodeId_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNodeId.Leave
        Dim valor As String = txtNodeId.Text
        Dim numero As Integer

        ' Restores the device value when the field is left with different text (or text that is
        ' no number), no write is pending and a value has been received.
        If Not (Integer.TryParse(valor, numero) AndAlso numero = _dispositivo.ModuloCan.cCAN_NODE_ID) And pboxNodeId.FechaPeticion = Date.MinValue And _dispositivo.ValorRecibido(_dispositivo.ModuloCan, Comando.Can.cCAN_NODE_ID.ToString) Then
            txtNodeId.Text = _dispositivo.ModuloCan.cCAN_NODE_ID.ToString

            ' Hides any status icon left over from an earlier request.
            pboxNodeId.Visible = False
        End If
    End Sub

    Private Sub txtNodeId_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNodeId.KeyUp
        ' Any key hides the status icon, so an old result is not shown next to new text.
        If (pboxNodeId.Visible) Then pboxNodeId.Visible = False

        If (e.KeyCode = Keys.Enter) Then
            Dim valor As Integer
            ' Text that is not a number becomes -1 and fails the range check below.
            If Not Integer.TryParse(txtNodeId.Text, valor) Then valor = -1

            ' Node ids from 0 to 127 are sent. For example, 5 sends a write with 5 in the first
            ' data byte, while 200 or "ab" shows the icon as incorrect.
            If (valor >= 0 And valor <= 127) Then
                _dispositivo.EnviarTrama(1, 0, 1, Subsistema.Can, Comando.Can.cCAN_NODE_ID, 0, {valor, 0, 0, 0, 0}, True)
                pboxNodeId.Estado = EstadoPeticion.Cargando
                txtNodeId.Enabled = False
            Else
                pboxNodeId.Estado = EstadoPeticion.Incorrecta
                ' The device value is restored only if the box has lost focus. After Enter it
                ' usually still has focus, so the typed text stays.
                If (Not txtNodeId.Focused) Then txtNodeId.Text = _dispositivo.ModuloCan.cCAN_NODE_ID.ToString()
            End If
        End If
    End Sub

    Private Sub ECan_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stretches the inner expander to the full height of this control on load.
        Me.Expander31.Height = Me.Height
    End Sub

End Class
