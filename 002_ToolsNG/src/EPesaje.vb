' Shows and edits a weighing device's parameters (units, suspension, cell value, load, alarm and
' relay counts) in an expander. `Iniciar` subscribes to the device's change events, fills and
' hides controls, copies values already received and starts a background worker. The worker sends
' request frames every 200 ms for each value still unknown or awaiting confirmation. Device events
' write the answers back into the controls and set each status picture box to correct or
' incorrect. User edits send write frames and show a loading state until the device answers, and
' `Parar` removes the handlers and cancels the worker.
Imports System.Threading
Imports System.Globalization
Imports Cynovan.UIControls
Imports ProtocoloNG
Imports ProtocoloNG.Delegates
Imports System.ComponentModel
Imports ProtocoloNG.Dispositivos.ModuloPesaje

Public Class EPesaje
    Implements IToolsNGExpander

    Private Const NOMBRE_HILO_COMPROBAR_VALORES As String = "Expander Pesaje Sync"
    ''' <summary>
    ''' Pause in milliseconds between two polling rounds of the background worker.
    ''' </summary>
    Private Const TIEMPO_ESPERA_ACTUALIZAR_VALORES As Integer = 200
    ''' <summary>
    ''' Milliseconds `Parar` waits for the worker's end signal before it requests cancellation.
    ''' </summary>
    Private Const TIEMPO_ESPERA_TERMINAR_WORKER As Integer = 210
    Private Const VALOR_CANCELAR_PETICION_COMANDO As String = "-"

    Public Const NOMBRE_WORKER_COMPROBAR_VALORES As String = "bckCompValoresPesaje"

    ''' <summary>
    ''' Remains Nothing until `Iniciar` receives a device, and every handler reads the device
    ''' through it.
    ''' </summary>
    Private _dispositivo As Dispositivos.Dispositivo = Nothing
    ''' <summary>
    ''' Last suspension index confirmed by the device. -1 means not known yet, which makes the poll
    ''' request it and makes the combo's change handler send nothing. `Int32.MinValue` is set after
    ''' a write error.
    ''' </summary>
    Private _cbSuspensionSelectedIndex As Integer = -1
    ''' <summary>
    ''' Same convention as the suspension index, applied to the unit combo: -1 is unknown and
    ''' `Int32.MinValue` follows a rejected write.
    ''' </summary>
    Private _cbUnidadMedidaSelectedIndex As Integer = -1
    ''' <summary>
    ''' Five-byte payload for the cell write. Only the first four bytes are overwritten with the
    ''' `Single` value, so the fifth stays 0.
    ''' </summary>
    Private _newCell As Byte() = New Byte(4) {}

    Private _manejadorAlarmasAñadido As Boolean = False
    Private _expanderInicializado As Boolean = False
    Private _manejadoresImagenesAñadidos As Boolean = False

    ''' <summary>
    ''' Rows of module and command name checked by `ValoresRecibidos`, built in `Iniciar` once the
    ''' device is known.
    ''' </summary>
    Private _comandosParaComprobar As Object(,)

    ''' <summary>
    ''' Set when a cell value is still needed (not received, or load, sensor type or diameter
    ''' changed) and cleared when a cell value arrives.
    ''' </summary>
    Private _pedirCell As Boolean = False

    Private _bckComprobarValores As BackgroundWorker

    ''' <summary>
    ''' Set by the worker when its loop ends, reset before each start, and awaited by `Parar`.
    ''' </summary>
    Private _tControlComprobarValores As AutoResetEvent = New AutoResetEvent(False)
    ''' <summary>
    ''' Name of the last TextBox that got focus, so the poll can skip refreshing a box the user is
    ''' typing in.
    ''' </summary>
    Private _controlConFoco As String = String.Empty

    ''' <summary>
    ''' Set from outside to force a full round of requests. The worker checks it after each pause,
    ''' and `SolicitarParametrosDispositivo` clears it.
    ''' </summary>
    <Browsable(False)>
    Public Property ActualizacionSolicitada As Boolean = False Implements IToolsNGExpander.ActualizacionSolicitada

    <Browsable(False)>
    Public ReadOnly Property ValoresRecibidos As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            ' Before `Iniciar` has run, no device or command table exists, so the property reports
            ' nothing received.
            If IsNothing(_dispositivo) Or (Not Iniciado) Then
                Return False
            Else
                ' Each of the four rows (units, suspension, cell, load) must be recorded as
                ' received. One missing value makes the result False.
                For indice As Integer = 0 To _comandosParaComprobar.GetLength(0) - 1
                    If Not _dispositivo.ValorRecibido(_comandosParaComprobar(indice, 0), _comandosParaComprobar(indice, 1)) Then
                        Return False
                    End If
                Next
                Return True
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property Iniciado As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return _expanderInicializado
        End Get
    End Property

    ''' <summary>
    ''' Only failures of non-read operations, that is writes, are handled. The affected control is
    ''' disabled and shows "-", and the combo sentinels become `Int32.MinValue` so the poll stops
    ''' asking for those values.
    ''' </summary>
    Private Sub OnComandoConError(sender As Object, e As ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError
        Dim codigoComando As Integer = e.Trama.CapaAplicacion.Comando
        Dim orden As Tramas.CodigoOperacion.OrdenCodigoOperacionEnum = e.Trama.CapaAplicacion.CodigoOperacion.Orden

        Select Case orden
            Case Is <> Tramas.CodigoOperacion.OrdenCodigoOperacionEnum.Lectura
                Select Case codigoComando
                    Case Comando.Pesaje.cUNIDADES
                        _cbUnidadMedidaSelectedIndex = Int32.MinValue
                        cbUnidades.Enabled = False

                    Case Comando.Pesaje.cSUSPENSION
                        _cbSuspensionSelectedIndex = Int32.MinValue
                        cbSuspension.Enabled = False

                    Case Comando.Pesaje.cPESAJE_PESO1
                        txtLoad.Text = "-"
                        txtLoad.Enabled = False

                    Case Comando.Pesaje.cPESAJE_CELL
                        txtCell.Text = "-"
                        txtCell.Enabled = False

                    Case Comando.Alarma.cALARM_RELES_NUMERO
                        txtNumAlarmas.Text = "-"
                        txtNumAlarmas.Enabled = False
                        txtNumReles.Text = "-"
                        txtNumReles.Enabled = False
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Only direct children raise `ControlAdded`, so `AddFocusControl` walks into nested containers
    ''' itself.
    ''' </summary>
    Private Sub Me_ControlAdded(ByVal sender As Object, e As ControlEventArgs) Handles Me.ControlAdded
        Dim control As Control = e.Control
        AddFocusControl(control)
    End Sub

    ''' <summary>
    ''' Recursive. Every TextBox found is hooked to record focus, and the method descends only into
    ''' controls that are not TextBoxes and have children.
    ''' </summary>
    Private Sub AddFocusControl(control As Control)
        If TypeOf (control) Is TextBox Then
            AddHandler control.GotFocus, AddressOf OnControlGetFocus
        ElseIf control.HasChildren Then
            For i As Integer = 0 To control.Controls.Count - 1
                AddFocusControl(control.Controls(i))
            Next
        End If
    End Sub

    Private Sub OnControlGetFocus(sender As Object, e As EventArgs)
        Dim control As Control = CType(sender, Control)
        _controlConFoco = control.Name
    End Sub

    ''' <summary>
    ''' Sends one forced round of requests, used when `ActualizacionSolicitada` is set. The load is
    ''' asked for only when its box is empty, and the cell is always asked for.
    ''' </summary>
    Private Sub SolicitarParametrosDispositivo()
        _dispositivo.EnviarTrama(1, 1, 1, &H0, 138, 0, New Byte(4) {0, 0, 0, 0, 0}, True)

        If _cbUnidadMedidaSelectedIndex = -1 Or (Not picUnidades.FechaPeticion = Nothing) Then
            _dispositivo.EnviarTrama(1, 1, 1, &H0, 135, 0, New Byte(4) {0, 0, 0, 0, 0}, True)
        End If
        If _dispositivo.PoseeLoad And String.IsNullOrEmpty(txtLoad.Text) Then
            _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cPESAJE_PESO1, 0, New Byte(4) {0, 0, 0, 0, 0}, True)
        End If
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cPESAJE_CELL, &HFF, New Byte(4) {0, 0, 0, 0, 0}, True)
        ActualizacionSolicitada = False
    End Sub

    ''' <summary>
    ''' Worker body, run on a background thread. Each round sends a request only for values that are
    ''' unknown or that have a pending change request on their picture box, then sleeps 200 ms. The
    ''' loop runs until cancellation is requested.
    ''' </summary>
    Private Sub ComprobarValores()
        Dim pedirNumAlarmas As Boolean = True
        Dim pedirNumReles As Boolean = True
        Dim worker As BackgroundWorker = _bckComprobarValores
        Do Until IsNothing(worker) OrElse worker.CancellationPending
            ' A non-empty `FechaPeticion` on the indicator means a write is awaiting confirmation,
            ' so the value is read again until the change event answers.
            If _cbSuspensionSelectedIndex = -1 Or (Not picSuspension.FechaPeticion = Nothing) Then
                _dispositivo.EnviarTrama(1, 1, 1, &H0, 138, 0, New Byte(4) {0, 0, 0, 0, 0}, True)
            End If
            If _cbUnidadMedidaSelectedIndex = -1 Or (Not picUnidades.FechaPeticion = Nothing) Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cUNIDADES, 0, New Byte(4) {0, 0, 0, 0, 0}, True)
            End If
            ' Load is requested only on devices that have it and only while its box is empty and
            ' not the focused one. This refills the box after a unit change or reset clears it.
            If _dispositivo.PoseeLoad And MetodosAuxiliares.IsControlNullAndNotFocused(txtLoad, _controlConFoco) Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cPESAJE_PESO1, &HFF, New Byte(4) {0, 0, 0, 0, 0}, True)
            End If
            ' -1 marks the available units as unknown, and the module is asked to set them itself.
            If _dispositivo.ModuloPesaje.cUNIDADES_DISPONIBLES = -1 Then
                _dispositivo.ModuloPesaje.EstablecerUnidadesPorApi()
            End If
            If _pedirCell Or (Not picCell.FechaPeticion = Nothing) Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cPESAJE_CELL, &HFF, New Byte(4) {0, 0, 0, 0, 0}, True)
            End If
            ' Counts are requested while the device reports alarms or relays but their lists are
            ' still empty.
            pedirNumAlarmas = _dispositivo.PoseeAlarmas AndAlso _dispositivo.Alarmas.Count = 0
            pedirNumReles = _dispositivo.PoseeReles AndAlso _dispositivo.Reles.Count = 0
            If pedirNumAlarmas Or pedirNumReles Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Alarma.cALARM_RELES_NUMERO, 0, New Byte(4) {0, 0, 0, 0, 0}, True)
            End If
            Thread.Sleep(TIEMPO_ESPERA_ACTUALIZAR_VALORES)
            If ActualizacionSolicitada Then
                SolicitarParametrosDispositivo()
            End If
        Loop
        ' Only the worker still stored in the field signals the event. An older worker ending
        ' after a restart does not release a `Parar` meant for the new one.
        If worker Is _bckComprobarValores Then _tControlComprobarValores.Set()
    End Sub

    ''' <summary>
    ''' Re-invokes itself on the UI thread when called from another thread, then assigns the text
    ''' there.
    ''' </summary>
    Private Sub AsignarTexto(ByVal texto As String, ByVal txtb As TextBox)
        If (Not IsNothing(txtb)) AndAlso txtb.InvokeRequired Then
            txtb.Invoke(New Action(Of String, TextBox)(AddressOf AsignarTexto), texto, txtb)
        Else
            txtb.Text = texto
        End If
    End Sub

    ''' <summary>
    ''' Adds to the unit combo, in enum order, the name of each `Unidades` value whose flag is set
    ''' in the available-units mask. Nothing is added while the mask is -1 or once the combo has
    ''' items, so repeated calls do not duplicate entries.
    ''' </summary>
    Private Sub RellenarComboUnidades(sender As Object, e As DispositivoEventArgs)
        If IsNothing(_dispositivo) Then
            Exit Sub
        ElseIf _dispositivo.ModuloPesaje.cUNIDADES_DISPONIBLES <> -1 Then
            If cbUnidades.Items.Count = 0 Then
                Dim unidades As Array = [Enum].GetValues(GetType(Dispositivos.ModuloPesaje.Unidades))

                For i As Integer = 0 To unidades.Length - 1
                    ' The combo position of each name must equal the enum value, because other
                    ' methods select `cbUnidades.SelectedIndex = unidades` directly.
                    If _dispositivo.ModuloPesaje.cUNIDADES_DISPONIBLES.HasFlag(unidades(i)) Then
                        cbUnidades.Items.Add(unidades(i).ToString)
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub AplicarEstiloAlDibujarItem_Entero(sender As Object, e As DrawItemEventArgs) Handles cbSuspension.DrawItem, cbUnidades.DrawItem
        MetodosAuxiliares.AplicarEstiloCombo(sender, e, ProtocoloNG.Tipos.ETipoDato.Entero)
    End Sub

    ''' <summary>
    ''' Shows or hides the alarm and relay count fields and fills them. It runs either directly or
    ''' once as the `AlarmasInicializadas` handler.
    ''' </summary>
    Private Sub AñadirAlarmasYRelesPorApi(sender As Object, e As ComandoEventArgs)
        If IsNothing(_dispositivo) Then
            Exit Sub
        End If

        ' The handler detaches itself so it runs only once per subscription.
        If _manejadorAlarmasAñadido Then
            RemoveHandler _dispositivo.ModuloAlarma.AlarmasInicializadas, AddressOf AñadirAlarmasYRelesPorApi
            _manejadorAlarmasAñadido = False
        End If

        txtNumAlarmas.Visible = _dispositivo.PoseeAlarmas
        lblNumAlarmas.Visible = _dispositivo.PoseeAlarmas
        txtNumReles.Visible = _dispositivo.PoseeReles
        lblNumReles.Visible = _dispositivo.PoseeReles
        ' `Int32.MinValue` means the count is not known. A focused box is not overwritten, so the
        ' user's typing is kept.
        If Not txtNumAlarmas.Focused And _dispositivo.ModuloAlarma.NumeroAlarmas <> Int32.MinValue Then
            txtNumAlarmas.Text = _dispositivo.ModuloAlarma.NumeroAlarmas.ToString
        End If

        If (_dispositivo.PoseeReles AndAlso Not txtNumReles.Focused) And _dispositivo.ModuloAlarma.NumeroReles <> Int32.MinValue Then
            txtNumReles.Text = _dispositivo.ModuloAlarma.NumeroReles.ToString
        End If
    End Sub

    ''' <summary>
    ''' Copies into the controls whatever values the device had already received before the expander
    ''' started. Values still missing are left for the poll and the change events.
    ''' </summary>
    Private Sub AsignarValoresIniciales()
        If IsNothing(_dispositivo) Then
            Exit Sub
        End If
        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cUNIDADES.ToString) Then
            lblLoadUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
        End If

        If (_dispositivo.ModuloPesaje.cUNIDADES_DISPONIBLES <> -1) AndAlso (cbUnidades.Items.Count = 0) Then
            RellenarComboUnidades(Nothing, Nothing)
        End If

        ' Index -1 here means the combo has not been synced yet, so the unit handler is run once
        ' by hand.
        If (_cbUnidadMedidaSelectedIndex = -1) And _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cUNIDADES.ToString) Then
            OnUnidadesCambiadas(Nothing, Nothing)
        End If

        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_PESO1.ToString()) Then
            txtLoad.Text = CInt(_dispositivo.ModuloPesaje.cPESAJE_PESO1.ToString)
        End If

        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_CELL.ToString()) Then
            txtCell.Text = Math.Round(_dispositivo.ModuloPesaje.cPESAJE_CELL, 0).ToString()
        Else
            ' The cell value has not arrived yet, so the worker is told to request it.
            _pedirCell = True
        End If

        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cSUSPENSION.ToString()) Then
            ' The change handler is detached while the combo is set programmatically, so the
            ' device's own value is not sent back as a write.
            RemoveHandler cbSuspension.SelectedIndexChanged, AddressOf Me.cbSuspension_SelectedIndexChanged
            cbSuspension.SelectedItem = _dispositivo.ModuloPesaje.cSUSPENSION_toString
            _cbSuspensionSelectedIndex = cbSuspension.SelectedIndex
            AddHandler cbSuspension.SelectedIndexChanged, AddressOf Me.cbSuspension_SelectedIndexChanged
        End If

        ' While the device has alarms but none are listed yet, filling waits for
        ' `AlarmasInicializadas`. The flag lets the handler and `EliminarManejadores` detach it.
        If _dispositivo.PoseeAlarmas AndAlso (_dispositivo.Alarmas.Count = 0) Then
            AddHandler _dispositivo.ModuloAlarma.AlarmasInicializadas, AddressOf AñadirAlarmasYRelesPorApi
            _manejadorAlarmasAñadido = True
        Else
            AñadirAlarmasYRelesPorApi(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Prepares the controls for this device. It loads the suspension descriptions, shows the load,
    ''' alarm and relay fields only if the device has them, and hides every status indicator.
    ''' </summary>
    Private Sub RellenarElementosIU()
        If IsNothing(_dispositivo) Then
            Exit Sub
        End If

        cbSuspension.DataSource = Extensiones.EnumExtensions.GetDescriptions(CType(Nothing, Dispositivos.ModuloPesaje.SuspensionEnum), GetType(Dispositivos.ModuloPesaje.SuspensionEnum))
        cbSuspension.DataSource = Extensiones.EnumExtensions.GetDescriptions(CType(Nothing, Dispositivos.ModuloPesaje.SuspensionEnum), GetType(Dispositivos.ModuloPesaje.SuspensionEnum))

        txtLoad.Visible = _dispositivo.PoseeLoad
        lblLoad.Visible = _dispositivo.PoseeLoad
        lblLoadUnd.Visible = _dispositivo.PoseeLoad

        txtNumReles.Visible = _dispositivo.PoseeReles
        lblNumReles.Visible = _dispositivo.PoseeReles
        txtNumAlarmas.Visible = _dispositivo.PoseeAlarmas
        lblNumAlarmas.Visible = _dispositivo.PoseeAlarmas

        ' Indicators become visible again only when a change request is made.
        OcultarPictureBox(Me)
    End Sub

    ''' <summary>
    ''' Hides every `PictureBoxToolsNG` found at any depth under the given control.
    ''' </summary>
    Private Sub OcultarPictureBox(control As Control)
        If Not IsNothing(control.Controls) AndAlso control.Controls.Count > 0 Then
            For Each controlAux As Control In control.Controls
                If TypeOf (controlAux) Is PictureBoxToolsNG Then
                    controlAux.Visible = False
                Else
                    OcultarPictureBox(controlAux)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Subscribes to the device module events that keep the controls in sync. `Iniciar` must call
    ''' it before `AsignarValoresIniciales`, so no change after the initial copy is missed.
    ''' </summary>
    Private Sub AñadirManejadores()
        ' Available units are awaited only while they are unknown. The handler removes itself
        ' after filling the combo.
        If _dispositivo.ModuloPesaje.cUNIDADES_DISPONIBLES = -1 Then
            AddHandler _dispositivo.ModuloPesaje.UnidadesDisponiblesChanged, AddressOf OnUnidadesDisponiblesChanged
        End If
        AddHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
        AddHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf OnUnidadesCambiadas
        AddHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf SolicitarLoad
        AddHandler _dispositivo.ModuloPesaje.SuspensionChanged, AddressOf OnSuspensionChanged
        ' On devices with load, a new load value updates its box and also marks the cell to be
        ' requested again.
        If _dispositivo.PoseeLoad Then
            AddHandler _dispositivo.ModuloPesaje.PesajePeso1Changed, AddressOf OnLoadChanged
            AddHandler _dispositivo.ModuloPesaje.PesajePeso1Changed, AddressOf SolicitarCell
        End If

        ' The indicator handlers are guarded by a flag so that a restart after `Parar` does not
        ' attach them twice. `EliminarManejadores` resets the flag.
        If Not _manejadoresImagenesAñadidos Then
            _manejadoresImagenesAñadidos = True

            AddHandler picCell.ValorNoRecibido, AddressOf OnCellChanged
            AddHandler picUnidades.ValorNoRecibido, AddressOf OnUnidadesCambiadas
            AddHandler picSuspension.ValorNoRecibido, AddressOf OnSuspensionChanged

        End If

        AddHandler _dispositivo.ModuloPesaje.PesajeCellChanged, AddressOf OnCellChanged
        AddHandler _dispositivo.ModuloPesaje.ComandoNoReconocido, New ComandoRecibidoEventHandler(AddressOf OnComandoConError)

        ' On devices with cables, a change of sensor type or diameter also makes the cell be
        ' requested again.
        If _dispositivo.PoseeCables Then
            AddHandler _dispositivo.ModuloPesaje.TipoSensorChanged, AddressOf SolicitarCell
            AddHandler _dispositivo.ModuloPesaje.TipoDiametroChanged, AddressOf SolicitarCell
        End If
    End Sub

    ''' <summary>
    ''' Undoes `AñadirManejadores` and the alarm subscription. Removing a handler that was never
    ''' added has no effect in VB, so the unconditional removals do not fail.
    ''' </summary>
    Private Sub EliminarManejadores()
        RemoveHandler _dispositivo.ModuloPesaje.UnidadesDisponiblesChanged, AddressOf OnUnidadesDisponiblesChanged
        RemoveHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
        RemoveHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf OnUnidadesCambiadas
        RemoveHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf SolicitarLoad
        RemoveHandler _dispositivo.ModuloPesaje.SuspensionChanged, AddressOf OnSuspensionChanged
        RemoveHandler picCell.ValorNoRecibido, AddressOf OnCellChanged
        RemoveHandler picUnidades.ValorNoRecibido, AddressOf OnUnidadesCambiadas
        RemoveHandler picSuspension.ValorNoRecibido, AddressOf OnSuspensionChanged
        ' Resetting the flag lets the next `AñadirManejadores` attach the indicator handlers
        ' again.
        _manejadoresImagenesAñadidos = False
        RemoveHandler _dispositivo.ModuloAlarma.AlarmasInicializadas, AddressOf AñadirAlarmasYRelesPorApi
        _manejadorAlarmasAñadido = False
        RemoveHandler _dispositivo.ModuloPesaje.PesajeCellChanged, AddressOf OnCellChanged
        RemoveHandler _dispositivo.ModuloPesaje.ComandoNoReconocido, AddressOf OnComandoConError

        If _dispositivo.PoseeLoad Then
            RemoveHandler _dispositivo.ModuloPesaje.PesajePeso1Changed, AddressOf OnLoadChanged
            RemoveHandler _dispositivo.ModuloPesaje.PesajePeso1Changed, AddressOf SolicitarCell
        End If

        If _dispositivo.PoseeCables Then
            RemoveHandler _dispositivo.ModuloPesaje.TipoSensorChanged, AddressOf SolicitarCell
            RemoveHandler _dispositivo.ModuloPesaje.TipoDiametroChanged, AddressOf SolicitarCell
        End If
    End Sub

    ''' <summary>
    ''' Only flags the cell, and the worker sends the request on its next round.
    ''' </summary>
    Private Sub SolicitarCell(sender As Object, e As EventArgs)
        _pedirCell = True
    End Sub

    ''' <summary>
    ''' When the displayed unit differs from the device's new unit, the old load value is removed
    ''' and the box disabled. The worker then requests a new load, and `OnLoadChanged` refills the
    ''' box and the unit label.
    ''' </summary>
    Private Sub SolicitarLoad(sender As Object, e As ComandoEventArgs)
        If Not lblLoadUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString Then
            If Not String.IsNullOrWhiteSpace(txtLoad.Text) Then
                txtLoad.Text = String.Empty
            End If
            If txtLoad.Enabled Then
                txtLoad.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' One-shot handler. It detaches itself and fills the unit combo if it is still empty.
    ''' </summary>
    Private Sub OnUnidadesDisponiblesChanged(sender As Object, e As DispositivoEventArgs)
        RemoveHandler _dispositivo.ModuloPesaje.UnidadesDisponiblesChanged, AddressOf OnUnidadesDisponiblesChanged

        If cbUnidades.Items.Count = 0 Then
            RellenarComboUnidades(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' After a device reset, the load is cleared and both combo sentinels return to -1, so the poll
    ''' asks for units and suspension again. Indicators are hidden and focus moves off the editable
    ''' boxes.
    ''' </summary>
    Private Sub OnResetRealizado(sender As Object, e As EventArgs)
        txtLoad.Text = String.Empty
        txtLoad.Enabled = False
        _cbSuspensionSelectedIndex = -1
        _cbUnidadMedidaSelectedIndex = -1
        OcultarPictureBox(Me)

        lblCell.Select()
    End Sub

    ''' <summary>
    ''' Writes the rounded load and the current unit label. If the box already holds the same
    ''' rounded number, nothing changes. For example, a load of 250.4 with "250" shown exits early,
    ''' while "251" shown is replaced by "250".
    ''' </summary>
    Private Sub OnLoadChanged(sender As Object, e As EventArgs)
        ' Value received but box empty: falls through to fill the box.
        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_PESO1.ToString()) AndAlso String.IsNullOrWhiteSpace(txtLoad.Text) Then
            ' Corrige los posibles no datos
        ElseIf IsNumeric(txtLoad.Text) AndAlso CInt(txtLoad.Text) = Math.Round(_dispositivo.ModuloPesaje.cPESAJE_PESO1) Then
            Exit Sub
        End If

        txtLoad.Text = Math.Round(_dispositivo.ModuloPesaje.cPESAJE_PESO1).ToString()

        lblLoadUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
    End Sub

    ''' <summary>
    ''' Handles both a new cell value from the device and the indicator's no-answer event. It checks
    ''' a pending change, fills or corrects the box and enables it.
    ''' </summary>
    Private Sub OnCellChanged(sender As Object, e As EventArgs)
        _pedirCell = False
        Dim celLSinComa As Single = _dispositivo.ModuloPesaje.cPESAJE_CELL
        ' While a change request is pending and its indicator visible, the rounded device value is
        ' compared with the box. For example, 12.6 rounds to 13 and matches "13", giving Correcta.
        ' `Math.Round` rounds halves to even, so 12.5 gives 12.
        If (Not picCell.FechaPeticion = Nothing) And picCell.Visible Then
            'Añadir evento keyup si es el primer valor recibido
            ' para no dejar cambiar el foco del control en caso de
            ' que la última celda guardara sea distinto de la actual
            AddHandler txtCell.KeyUp, AddressOf txtCell_KeyUp
            If Not String.IsNullOrWhiteSpace(txtCell.Text) Then
                picCell.Estado = If(Math.Round(celLSinComa) = CInt(txtCell.Text), PictureBoxToolsNG.EstadoPeticion.Correcta, PictureBoxToolsNG.EstadoPeticion.Incorrecta)
            End If
        End If

        Dim valorCell As Single = Single.MinValue
        Dim esCorrecto As Boolean = _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_CELL.ToString)
        Dim control1 As Boolean = Not txtCell.Focused And String.IsNullOrWhiteSpace(txtCell.Text)
        Dim infinito As Boolean = Single.IsInfinity(_dispositivo.ModuloPesaje.cPESAJE_CELL)
        Dim control2 As Boolean = Single.TryParse(_dispositivo.ModuloPesaje.cPESAJE_CELL.ToString, valorCell)
        ' The box is filled only when it is empty, not focused, the value was received, and the
        ' value is finite and parses back from its own text.
        If (control1 And esCorrecto) AndAlso (Not infinito And control2) Then
            txtCell.Text = Math.Round(celLSinComa).ToString()
        End If

        ' An infinite cell is shown with the translated infinity text instead of a number.
        If infinito Then
            txtCell.Text = TOOLSNG.Traducciones.Glob.numero_infinito
        End If

        ' Any numeric text that differs from the rounded device value, or any non-numeric text, is
        ' overwritten, so the box always ends up showing the device's value.
        If Not infinito AndAlso Not String.IsNullOrWhiteSpace(txtCell.Text) AndAlso (Not IsNumeric(txtCell.Text) OrElse Math.Round(_dispositivo.ModuloPesaje.cPESAJE_CELL) <> CInt(txtCell.Text)) Then
            txtCell.Text = Math.Round(_dispositivo.ModuloPesaje.cPESAJE_CELL).ToString()
        End If

        'Habilita el control si es el primer valor recibido
        If Not txtCell.Enabled Then
            txtCell.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Syncs the suspension combo with the device. The enum value is used directly as the combo
    ''' index, so both must be in the same order.
    ''' </summary>
    Private Sub OnSuspensionChanged(sender As Object, e As EventArgs)
        Dim suspension As Dispositivos.ModuloPesaje.SuspensionEnum = _dispositivo.ModuloPesaje.cSUSPENSION

        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cSUSPENSION.ToString) Then
            ' With a change pending, the indicator shows whether the device now holds the index
            ' the user picked.
            If picSuspension.Visible And (Not picSuspension.FechaPeticion = Nothing) Then
                picSuspension.Estado = If(suspension = cbSuspension.SelectedIndex, PictureBoxToolsNG.EstadoPeticion.Correcta, PictureBoxToolsNG.EstadoPeticion.Incorrecta)
            End If

            ' The index is set only if the combo has that position, with the change handler
            ' detached so no write is echoed.
            If (cbSuspension.SelectedIndex <> suspension) And MetodosAuxiliares.ExisteIndiceEnCombo(suspension, cbSuspension) Then
                RemoveHandler cbSuspension.SelectedIndexChanged, AddressOf Me.cbSuspension_SelectedIndexChanged
                cbSuspension.SelectedIndex = suspension
                AddHandler cbSuspension.SelectedIndexChanged, AddressOf Me.cbSuspension_SelectedIndexChanged
            End If

            ' Storing the confirmed value lets the next user selection be detected as a change.
            _cbSuspensionSelectedIndex = suspension
        End If

        If _dispositivo.PoseeCables Then
            ' With cables, the combo is disabled only when the API menu value equals 10307 and the
            ' sensor type is `Amplificador_Cuenta` or `Digital_SC_Codificado`. In every other case
            ' it stays enabled.
            cbSuspension.Enabled = If(_dispositivo.ModuloInfo.cINFO_API_MENU = 10307 AndAlso Not ((_dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS = Dispositivos.ModuloPesaje.TipoDeSensorEnum.Amplificador_Cuenta) = False And (_dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS = Dispositivos.ModuloPesaje.TipoDeSensorEnum.Digital_SC_Codificado) = False), False, True)
        Else
            cbSuspension.Enabled = True
        End If

        ' For those two sensor types on cabled devices, the combo is forced to index 0 without
        ' sending a write, and the indicator is hidden.
        If _dispositivo.PoseeCables And (_dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS = Dispositivos.ModuloPesaje.TipoDeSensorEnum.Amplificador_Cuenta Or _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS = Dispositivos.ModuloPesaje.TipoDeSensorEnum.Digital_SC_Codificado) Then
            RemoveHandler cbSuspension.SelectedIndexChanged, AddressOf Me.cbSuspension_SelectedIndexChanged
            cbSuspension.SelectedIndex = 0
            AddHandler cbSuspension.SelectedIndexChanged, AddressOf Me.cbSuspension_SelectedIndexChanged
            If picSuspension.Visible Then
                picSuspension.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Syncs the unit combo, unit label and load box with the device's unit. It is also the
    ''' indicator's no-answer handler.
    ''' </summary>
    Private Sub OnUnidadesCambiadas(sender As Object, e As EventArgs)
        ' Captured before the indicator state changes, because it decides below whether the combo
        ' must be forced to the device value.
        Dim peticionSinResponder As Boolean = (Not picUnidades.FechaPeticion = Nothing)
        Dim unidades As Dispositivos.ModuloPesaje.Unidades = _dispositivo.ModuloPesaje.cUNIDADES

        If (Not picUnidades.FechaPeticion = Nothing) And picUnidades.Visible Then
            picUnidades.Estado = If(cbUnidades.SelectedIndex = unidades, PictureBoxToolsNG.EstadoPeticion.Correcta, PictureBoxToolsNG.EstadoPeticion.Incorrecta)
        End If

        cbUnidades.Enabled = True
        ' For example, with the stored index -1, device unit 2 and three items in the combo, index
        ' 2 is selected without a write, the label shows that unit's name, and the load is cleared
        ' so the poll requests it in the new unit.
        If (cbUnidades.Items.Count > 0 And (Not _cbUnidadMedidaSelectedIndex = _dispositivo.ModuloPesaje.cUNIDADES)) Or peticionSinResponder Then
            RemoveHandler cbUnidades.SelectedIndexChanged, AddressOf Me.cbUnidades_SelectedIndexChanged
            cbUnidades.SelectedIndex = unidades
            AddHandler cbUnidades.SelectedIndexChanged, AddressOf Me.cbUnidades_SelectedIndexChanged
            lblLoadUnd.Text = unidades.ToString
            txtLoad.Text = String.Empty
        End If

        ' The value is stored only once the combo has items, so a -1 sentinel keeps the poll
        ' asking until the combo can show it.
        If cbUnidades.Items.Count > 0 Then
            _cbUnidadMedidaSelectedIndex = unidades
        End If
    End Sub

    ''' <summary>
    ''' Any key hides the indicator. Enter with a value that differs from the device's rounded cell
    ''' asks for confirmation and, on Yes, writes the new value.
    ''' </summary>
    Private Sub txtCell_KeyUp(sender As Object, e As KeyEventArgs) Handles txtCell.KeyUp
        picCell.Visible = False
        If e.KeyCode = Keys.Enter And Not String.IsNullOrWhiteSpace(txtCell.Text) Then
            Dim valor As Single = txtCell.Text
            If Math.Round(valor, 0) <> Math.Round(_dispositivo.ModuloPesaje.cPESAJE_CELL, 0) Then
                ' `Leave` is detached while the dialog takes focus, so the box is not reset to the
                ' device value before the write is sent.
                RemoveHandler txtCell.Leave, AddressOf Me.txtCell_Leave
                Thread.CurrentThread.CurrentUICulture = Idioma.CulturaActual
                Dim result As DialogResult = MessageBox.Show(TOOLSNG.Traducciones.Glob.confirmacion_cambio_cell, TOOLSNG.Traducciones.Glob.advertencia, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If result = DialogResult.Yes Then
                    ' No further Enter presses are handled until the change is sent and the box is
                    ' re-enabled by `OnCellChanged`.
                    RemoveHandler txtCell.KeyUp, AddressOf txtCell_KeyUp
                    txtCell.Enabled = False

                    picCell.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando

                    ' The `Single` is encoded with `BitConverter` in the machine's byte order, and
                    ' its four bytes fill the first four positions of the payload.
                    Dim arrayBytes As Byte() = BitConverter.GetBytes(valor)
                    Array.Copy(arrayBytes, _newCell, arrayBytes.Length)
                    _dispositivo.EnviarTrama(1, 0, 1, &H0, 127, &HFF, _newCell, True)
                    AddHandler txtCell.Leave, AddressOf Me.txtCell_Leave
                End If
                ' Moving focus to the indicator takes it away from the box after either answer.
                picCell.Select()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets only digits and Backspace (character 8) into the cell box, so the value typed is always
    ''' a non-negative whole number.
    ''' </summary>
    Private Sub txtIntegerKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCell.KeyPress
        ' Do not handle Backspace.
        If e.KeyChar = Chr(8) Then Exit Sub
        e.Handled = Not Char.IsDigit(e.KeyChar)
    End Sub

    Private Sub cbSuspension_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbSuspension.SelectedIndexChanged
        ' Sends a write only for a user choice that differs from the confirmed value while that
        ' value is known. For example, stored 1 and a new choice 2 send the payload {2,0,0,0,0}.
        ' The combo stays disabled until the device answers.
        If (Not cbSuspension.SelectedIndex = _cbSuspensionSelectedIndex) And (Not _cbSuspensionSelectedIndex = -1) Then
            cbSuspension.Enabled = False
            _dispositivo.EnviarTrama(1, 0, 1, &H0, 138, 0, New Byte(4) {cbSuspension.SelectedIndex, 0, 0, 0, 0}, True)
            picSuspension.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
        End If
    End Sub

    Private Sub cbUnidades_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbUnidades.SelectedIndexChanged
        ' Same rule as suspension: the selected index goes in the first payload byte and a -1
        ' sentinel blocks the write. The combo is disabled until `OnUnidadesCambiadas` re-enables
        ' it.
        If (Not _cbUnidadMedidaSelectedIndex = cbUnidades.SelectedIndex) And (Not _cbUnidadMedidaSelectedIndex = -1) And (Not IsNothing(_cbUnidadMedidaSelectedIndex)) Then
            _dispositivo.EnviarTrama(1, 0, 1, &H0, 135, 0, New Byte(4) {cbUnidades.SelectedIndex, 0, 0, 0, 0}, True)
            picUnidades.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
            cbUnidades.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' If the user leaves the cell box empty, the device's rounded value is put back and the
    ''' indicator hidden. An infinite value shows the infinity text.
    ''' </summary>
    Private Sub txtCell_Leave(sender As Object, e As EventArgs) Handles txtCell.Leave
        Dim valorCell As Single = Single.MinValue
        Dim esCorrecto = _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_CELL.ToString)
        Dim control1 As Boolean = Not txtCell.Focused And String.IsNullOrWhiteSpace(txtCell.Text)
        Dim esInfinito As Boolean = Single.IsInfinity(_dispositivo.ModuloPesaje.cPESAJE_CELL)
        Dim control2 As Boolean = Single.TryParse(_dispositivo.ModuloPesaje.cPESAJE_CELL.ToString, valorCell)
        If (control1 And esCorrecto) AndAlso (Not esInfinito And control2) Then
            txtCell.Text = Math.Round(_dispositivo.ModuloPesaje.cPESAJE_CELL).ToString()
            picCell.Visible = False
        End If

        If esInfinito Then
            txtCell.Text = TOOLSNG.Traducciones.Glob.numero_infinito
        End If
    End Sub

    ''' <summary>
    ''' Makes the inner expander as tall as this control when it loads.
    ''' </summary>
    Private Sub EPesaje_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Expander31.Height = Me.Height
    End Sub

    ''' <summary>
    ''' Starts the expander once per device. A Nothing device or an expander already started makes
    ''' the call do nothing. The steps run in order: command table, handlers, controls, initial
    ''' values, worker.
    ''' </summary>
    Public Sub Iniciar(ByRef dispositivo As ProtocoloNG.Dispositivos.Dispositivo, Optional ByRef objetos As Object() = Nothing) Implements IToolsNGExpander.Iniciar

        If IsNothing(dispositivo) Or _expanderInicializado Then
            Exit Sub
        End If

        ' Must be set first, because every helper called below reads the device from this field.
        _dispositivo = dispositivo

        ' Four rows of module and command name, read row by row by `ValoresRecibidos`.
        _comandosParaComprobar = {
            {_dispositivo.ModuloPesaje, Comando.Pesaje.cUNIDADES.ToString()},
            {_dispositivo.ModuloPesaje, Comando.Pesaje.cSUSPENSION.ToString()},
            {_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_CELL.ToString()},
            {_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_PESO1.ToString()}
            }


        AñadirManejadores()
        RellenarElementosIU()
        AsignarValoresIniciales()

        ' A new worker is created on each start. Its loop exits only on cancellation.
        _bckComprobarValores = New BackgroundWorker
        AddHandler _bckComprobarValores.DoWork, AddressOf ComprobarValores
        _bckComprobarValores.WorkerSupportsCancellation = True
        ' Clearing any earlier signal makes `Parar` wait for this worker's end, not a previous
        ' one.
        _tControlComprobarValores.Reset()
        _bckComprobarValores.RunWorkerAsync()

        lblCell.Select()
        ' Marked as started only after everything is running, so `Iniciado` and `ValoresRecibidos`
        ' stay False during setup.
        _expanderInicializado = True

        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de pesaje iniciado")
    End Sub

    ''' <summary>
    ''' Stops syncing. It clears the started flag, removes the device handlers, and cancels the
    ''' worker if it has not signalled its end within 210 ms.
    ''' </summary>
    Public Sub Parar() Implements IToolsNGExpander.Parar
        If Not Iniciado Then Exit Sub
        ' Cleared first so that a repeated call returns at once and `AplicarIdioma` stops applying
        ' texts.
        _expanderInicializado = False
        EliminarManejadores()
        ' The worker signals only when its loop ends, which happens after cancellation. If no
        ' signal comes within the wait, a still-busy worker is asked to cancel.
        If (Not _tControlComprobarValores.WaitOne(TIEMPO_ESPERA_TERMINAR_WORKER)) Then
            Try
                If Not IsNothing(_bckComprobarValores) AndAlso _bckComprobarValores.IsBusy Then
                    _bckComprobarValores.CancelAsync()
                End If
            Catch ex As Exception
                Logger.Añadir(Logger.TipoMensaje.LERROR, "Hilo expander cadena y hold abortado.", ex, New StackFrame(1, True))
            End Try
        End If

        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de pesaje detenido")
    End Sub

    ''' <summary>
    ''' Applies the given culture to the current thread and reloads every label from the translated
    ''' resources. It is ignored until the expander has started with a device.
    ''' </summary>
    Public Sub AplicarIdioma(idioma As CultureInfo) Implements IToolsNGExpander.AplicarIdioma
        If IsNothing(_dispositivo) Or Not _expanderInicializado Then
            Exit Sub
        End If
        Thread.CurrentThread.CurrentCulture = idioma

        Label1.Text = TOOLSNG.Traducciones.Glob.pesaje
        lblNumAlarmas.Text = TOOLSNG.Traducciones.Glob.numero_alarmas + ":"
        lblNumReles.Text = TOOLSNG.Traducciones.Glob.numero_reles + ":"
        lblSuspension.Text = TOOLSNG.Traducciones.Glob.suspension + ":"
        lblCell.Text = TOOLSNG.Traducciones.Glob.valor_cell + ":"
        lblUnidMedida.Text = TOOLSNG.Traducciones.Glob.unidad_medida + ":"
        lblLoad.Text = TOOLSNG.Traducciones.Glob.valor_load + ":"

    End Sub

    ''' <summary>
    ''' Same thread-marshalling pattern as `AsignarTexto`, applied to the control's visibility.
    ''' </summary>
    Private Sub ModificarVisibilidadControl(visib As Boolean, control As Control)
        If (Not IsNothing(control)) AndAlso control.InvokeRequired Then
            control.Invoke(New Action(Of Boolean, Control)(AddressOf ModificarVisibilidadControl), visib, control)
        Else
            control.Visible = visib
        End If
    End Sub

End Class
