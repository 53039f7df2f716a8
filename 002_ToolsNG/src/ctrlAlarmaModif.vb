' Shows and edits one alarm of a device: its level in a text box, its on/off state as an LED image
' and, when the device has relays, the relay with the same index as a toggle button. The
' constructor stores the device and index, starts a BackgroundWorker that polls every 200 ms, and
' subscribes to device events whose handlers refresh the controls when values arrive. Writes from
' the user go out through EnviarTrama, and the pending-request indicators picNivel and
' picCambioRele are later marked Correcto or Erroneo by comparing the new value with the one saved
' before sending. The polling loop re-requests any value still blank or pending, so a lost reply
' is asked for again. Parar must be called to stop the loop and remove every handler.
Imports ProtocoloNG.Dispositivos
Imports ProtocoloNG.Tramas
Imports ProtocoloNG.Delegates

Public Class ctrlAlarmaModif
    Inherits UserControl

    ''' <summary>
    ''' Passed as a property name to Dispositivo.ValorRecibido to check that the relay state has
    ''' actually been received.
    ''' </summary>
    Public Const NOMBRE_PROPIEDAD_ESTADO_RELE As String = "cIO_ESTADO_RELE_ACTUAL"
    Public Const TIEMPO_ESPERA_ACTUALIZAR_VALORES As Integer = 200
    Public Const VERSION_SOFTWARE_ALARMA_PORCENTAJE As String = "1.037"
    
    Private Const NOMBRE_HILO_COMPROBAR_VALORES As String = "ControlAlarma ComprobValores"
    ''' <summary>
    ''' 220 ms: one polling sleep plus 20 ms, so Parar waits long enough for the loop to finish its
    ''' current pass and signal.
    ''' </summary>
    Private Const TIEMPO_ESPERA_TERMINAR_WORKER As Integer = TIEMPO_ESPERA_ACTUALIZAR_VALORES + 20
    ''' <summary>
    ''' Shown in txtNivel or btnCambiar when a value is out of range, unknown or its write failed.
    ''' </summary>
    Private Const VALOR_CANCELAR_PETICION_COMANDO As String = "-"
    Public Const NOMBRE_WORKER_COMPROBAR_VALORES As String = "bckCtrlAlarma"


    Private _dispositivo As Dispositivo = Nothing
    ''' <summary>
    ''' Assigning Nothing to an Integer gives 0; the real index is set in the constructor.
    ''' </summary>
    Private _indiceAlarmaVinculada As Integer = Nothing
    Private _estadoReleAbierto As String = String.Empty
    Private _estadoReleCerrado As String = String.Empty
    ''' <summary>
    ''' Integer.MinValue means "relay state not yet known"; ComprobarValores keeps requesting the
    ''' relay state while it holds this value.
    ''' </summary>
    Private _estadoReleAnterior As Integer = Integer.MinValue
    Private _nivelAlarmaAnterior As Integer = Integer.MinValue
    ''' <summary>
    ''' Integer.MinValue means "alarm status never received"; it makes the worker request the status
    ''' and forces onCambioEstadoAlarma to refresh the LED on the first event.
    ''' </summary>
    Private _estadoAlarmaAnterior As Integer = Integer.MinValue
    ''' <summary>
    ''' Guards the picNivel and picCambioRele subscriptions so repeated AñadirManejadores calls add
    ''' them only once.
    ''' </summary>
    Private _manejadoresImagenesAñadidos As Boolean = False
    Private _controlInicializado As Boolean = False
    Private _unidadesRecibidas As Boolean = False
    ''' <summary>
    ''' Stays False until the relay EstadoReleChanged handler is attached; while False, the polling
    ''' loop retries attaching it.
    ''' </summary>
    Private _añadidoManejadorCambioEstadoRele As Boolean = False
    Private _bckComprobarValores As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Signalled by ComprobarValores when its loop exits, so Parar can wait for the worker before
    ''' removing handlers.
    ''' </summary>
    Private _tControlComprobarValores As New System.Threading.AutoResetEvent(False)

    Private _controlConFoco As String = String.Empty
    Private _lineColor As Color = Color.Silver
    Private _sidepadding As Integer = 10
    Private _grosorLinea As Integer = 3

    Public ReadOnly Property Indice_Alarma_Vinculada As Integer
        Get
            Return _indiceAlarmaVinculada
        End Get
    End Property

    Private Sub btnCambiar_Click(sender As Object, e As EventArgs) Handles btnCambiar.Click
        ' The state is saved before sending so onCambioEstadoRele can tell whether the relay
        ' really changed when the reply arrives.
        _estadoReleAnterior = _dispositivo.Reles.Item(_indiceAlarmaVinculada).cIO_ESTADO_RELE_ACTUAL

        Dim nuevoValor As Byte = CByte(_estadoReleAnterior)

        ' The relay is toggled only while the alarm status is 0; otherwise the current state is
        ' sent unchanged. Example: status 0 and relay 0 give nuevoValor 1; with status 1 and relay
        ' 0 it stays 0, and the unchanged reply marks the request Erroneo.
        If _dispositivo.Alarmas.Item(_indiceAlarmaVinculada).cALARM_STATUS = 0 Then
            nuevoValor = If(_estadoReleAnterior <> 0, 0, 1)
        End If

        ' Writes the new relay state; the button is disabled below and only re-enabled by
        ' onCambioEstadoRele when a relay state is received.
        _dispositivo.EnviarTrama(1, 0, 1, 0, ProtocoloNG.Comando.IO.cIO_ESTADO_RELE, _indiceAlarmaVinculada, {nuevoValor, 0, 0, 0, 0}, True)

        picCambioRele.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando

        btnCambiar.Enabled = False

    End Sub

    Public Property SolicitarValores As Boolean = False

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' The separator is drawn under every alarm except the last one of the device.
        If _indiceAlarmaVinculada <> _dispositivo.Alarmas.Count - 1 Then
            MyBase.OnPaint(e) 'Call the original , Other wise you may miss the background Color and image.
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Dim rect As Rectangle = Me.ClientRectangle
            Dim path As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
            path.StartFigure()
            ' A half-ellipse 3 px high across the bottom edge, starting at x+5 and narrower than
            ' the control by twice the padding; a 402 px wide control gives a 382 px wide line.
            ' Sweeping 180° from 180° draws the upper half, which FillPath fills.
            path.AddArc(New Rectangle(rect.X + 5, rect.Bottom - _grosorLinea, rect.Width - (_sidepadding * 2), _grosorLinea), 180, 180)

            path.CloseFigure()
            Using brush As New SolidBrush(_lineColor)
                e.Graphics.FillPath(brush, path)
            End Using
            path.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Blanking the texts makes ComprobarValores treat the level and relay state as missing and
    ''' request them again.
    ''' </summary>
    Private Sub OnResetRealizado(ByVal sender As Object, ByVal e As System.EventArgs)
        txtNivel.Text = String.Empty
        btnCambiar.Text = String.Empty
        picCambioRele.Visible = False
        picNivel.Visible = False
    End Sub

    Private Sub onCambioEstadoRele(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Runs both on EstadoReleChanged and on picCambioRele.ValorNoRecibido; the index check and
        ' ValorRecibido check skip it until this relay's state exists.
        If _indiceAlarmaVinculada < _dispositivo.Reles.Count And _dispositivo.ValorRecibido(_dispositivo.Reles.Item(_indiceAlarmaVinculada), NOMBRE_PROPIEDAD_ESTADO_RELE) Then

            ' Only a pending, visible request is judged: an unchanged state after a toggle is
            ' reported Erroneo, a changed one Correcto.
            If Not (picCambioRele.FechaPeticion = Nothing) And picCambioRele.Visible Then
                picCambioRele.Estado = If(_estadoReleAnterior = _dispositivo.Reles.Item(_indiceAlarmaVinculada).cIO_ESTADO_RELE_ACTUAL, ToolsNG.PictureBoxToolsNG.EstadoPeticion.Erroneo, ToolsNG.PictureBoxToolsNG.EstadoPeticion.Correcto)
            End If

            If _dispositivo.Reles.Item(_indiceAlarmaVinculada).cIO_ESTADO_RELE_ACTUAL = Rele.EstadoReleEnum.Abierto Then
                picRele.Image = My.Resources.rele_con_bobina_abierto
                btnCambiar.Text = _estadoReleAbierto
            Else
                picRele.Image = My.Resources.rele_con_bobina_cerrado
                btnCambiar.Text = _estadoReleCerrado
            End If

            btnCambiar.Enabled = True
            ' Stored so the next reply is compared against this state.
            _estadoReleAnterior = _dispositivo.Reles.Item(_indiceAlarmaVinculada).cIO_ESTADO_RELE_ACTUAL

        End If
    End Sub

    Private Sub onUnidadesRecibidas(ByVal sender As Object, ByVal e As ComandoEventArgs)
        ' Acts only when the device units differ from the label, so repeated events with the same
        ' units change nothing.
        If Not lblUnidades.Text.Equals(_dispositivo.ModuloPesaje.cUNIDADES_toString) Then
            ' Blanking the level makes the polling loop request it again; the box stays disabled
            ' until onCambioNivelAlarma re-enables it with the new value.
            txtNivel.Text = String.Empty
            If _dispositivo.ValorRecibido(_dispositivo.ModuloInfo, ProtocoloNG.Comando.Info.cINFO_API_MENU.ToString()) Then
                EstablecerUnidadesPorApi()
            End If
            txtNivel.Enabled = False
        End If
    End Sub

    Private Sub onCambioNivelAlarma(ByVal sender As Object, ByVal e As EventArgs)
        ' Single.MinValue and Single.MaxValue act as "no valid level"; only values strictly
        ' between them are shown.
        If _dispositivo.Alarmas.Item(_indiceAlarmaVinculada).cALARM_NIVEL > Single.MinValue And _dispositivo.Alarmas.Item(_indiceAlarmaVinculada).cALARM_NIVEL < Single.MaxValue Then
            ' Math.Round rounds halves to even here, so 12.5 shows as 12 and 13.5 as 14.
            Dim nuevoValor As Integer = Math.Round(_dispositivo.Alarmas.Item(_indiceAlarmaVinculada).cALARM_NIVEL)

            ' Also runs on picNivel.ValorNoRecibido: if the level equals the previous one while a
            ' request is pending and visible, the write is marked Erroneo.
            If Not (picNivel.FechaPeticion = Nothing) And picNivel.Visible Then
                picNivel.Estado = If(nuevoValor = _nivelAlarmaAnterior, ToolsNG.PictureBoxToolsNG.EstadoPeticion.Erroneo, ToolsNG.PictureBoxToolsNG.EstadoPeticion.Correcto)
            End If

            _nivelAlarmaAnterior = nuevoValor

            txtNivel.Enabled = True

            ' Skips overwriting the text while the user is typing a new value.
            If Not txtNivel.Focused Then
                txtNivel.Text = nuevoValor
            End If
        Else
            txtNivel.Text = VALOR_CANCELAR_PETICION_COMANDO
        End If
    End Sub

    Private Sub onCambioEstadoAlarma(ByVal sender As Object, ByVal e As ComandoEventArgs)
        ' AlarmaStatusChanged is a module-wide event, so this alarm's status is compared with the
        ' last one seen and only a real change, or the very first event, updates the view.
        If _estadoAlarmaAnterior <> _dispositivo.Alarmas.Item(_indiceAlarmaVinculada).cALARM_STATUS Or _estadoAlarmaAnterior = Integer.MinValue Then
            picAlarma.Image = If(_dispositivo.Alarmas.Item(_indiceAlarmaVinculada).cALARM_STATUS = 1, My.Resources.led_rojo, My.Resources.led_rojo_oscuro)
            If _dispositivo.PoseeReles Then
                ' After each status change the relay state is read again so the relay view
                ' refreshes.
                _dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.IO.cIO_ESTADO_RELE, _indiceAlarmaVinculada, {0, 0, 0, 0, 0}, True)
            End If
            _estadoAlarmaAnterior = _dispositivo.Alarmas.Item(_indiceAlarmaVinculada).cALARM_STATUS
        End If
    End Sub

    Public Sub OnComandoConError(ByVal sender As Object, ByVal e As ComandoEventArgs)
        Dim cmd As Integer = e.Trama.CapaAplicacion.Comando
        Dim operacion As ProtocoloNG.Tramas.CodigoOperacion.OrdenCodigoOperacionEnum = e.Trama.CapaAplicacion.CodigoOperacion.Orden
        ' Only failed writes are handled; failed reads are ignored.
        If operacion <> ProtocoloNG.Tramas.CodigoOperacion.OrdenCodigoOperacionEnum.Lectura Then
            Select Case cmd
                Case 63
                    'Nivel
                    txtNivel.Text = VALOR_CANCELAR_PETICION_COMANDO
                    txtNivel.Enabled = False
                Case 61
                    'Estado
                    _estadoAlarmaAnterior = -1
                Case 82
                    'Estado del rele
                    btnCambiar.Text = VALOR_CANCELAR_PETICION_COMANDO
                    ' The button is re-enabled only when onCambioEstadoRele receives a relay
                    ' state.
                    btnCambiar.Enabled = False
                Case Else
            End Select
        End If
    End Sub

    Private Sub Me_ControlAdded(ByVal sender As Object, ByVal e As Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        Dim newControl As Control = e.Control
        AddFocusControl(newControl)
    End Sub

    ''' <summary>
    ''' Walks the control tree recursively so TextBoxes nested inside containers are also hooked;
    ''' only children present when the container is added are reached.
    ''' </summary>
    Private Sub AddFocusControl(ByVal control As Control)
        If TypeOf control Is TextBox Then
            AddHandler control.GotFocus, AddressOf OnControlGetFocus
        Else
            If control.HasChildren Then
                For i As Integer = 0 To control.Controls.Count - 1
                    AddFocusControl(control.Controls(i))
                Next
            End If
        End If
    End Sub

    Private Sub OnControlGetFocus(ByVal sender As Object, ByVal e As EventArgs)
        Dim tmpControl As Control = CType(sender, Control)
        _controlConFoco = tmpControl.Name
    End Sub

    ''' <summary>
    ''' One-shot: sends read requests for level, relay state and status, then clears the flag so the
    ''' polling loop does not repeat them.
    ''' </summary>
    Private Sub SolicitarValoresDispositivo()
        _dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Alarma.cALARM_NIVEL, _indiceAlarmaVinculada, {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.IO.cIO_ESTADO_RELE, _indiceAlarmaVinculada, {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Alarma.cALARM_STATUS, _indiceAlarmaVinculada, {0, 0, 0, 0, 0}, True)

        SolicitarValores = False
    End Sub


    Public Sub EstablecerUnidadesPorApi()
        Dim unidades As String = _dispositivo.ModuloPesaje.cUNIDADES_toString

        ' For alarm index 3 on a device whose API menu family is 103 the unit is shown as "%"
        ' instead of the weighing units.
        If _indiceAlarmaVinculada = 3 AndAlso _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 103 Then
            unidades = "%"
        End If

        ' Blank units leave the label unchanged, and nothing is written before the label's window
        ' handle exists.
        If Not String.IsNullOrWhiteSpace(unidades) And lblUnidades.IsHandleCreated Then
            lblUnidades.Text = unidades
        End If

        _unidadesRecibidas = True
    End Sub

    Private Function ObtenerNombreAlarma(ByVal nombre As ProtocoloNG.Dispositivos.Alarma.TipoNombre, ByVal cultura As Globalization.CultureInfo)
        Select Case nombre
            Case ProtocoloNG.Dispositivos.Alarma.TipoNombre.Completa
                Return Traducciones.Glob.alarma_completo
            Case ProtocoloNG.Dispositivos.Alarma.TipoNombre.Sobrecarga
                Return Traducciones.Glob.alarma_sobrecarga
            Case ProtocoloNG.Dispositivos.Alarma.TipoNombre.Auxiliar
                Return Traducciones.Glob.alarma_auxiliar
            Case ProtocoloNG.Dispositivos.Alarma.TipoNombre.Vacía
                Return Traducciones.Glob.alarma_vacia
            Case ProtocoloNG.Dispositivos.Alarma.TipoNombre.Destensada
                Return Traducciones.Glob.alarma_destensada
            ' Any name without a translation is shown as "-".
            Case Else
                Return VALOR_CANCELAR_PETICION_COMANDO
        End Select
    End Function

    Private Sub AsignarValoresIniciales()
        If IsNothing(_dispositivo) Then
            Exit Sub
        End If

        If _indiceAlarmaVinculada < _dispositivo.Alarmas.Count Then
            Dim tmpAlarma As ProtocoloNG.Dispositivos.Alarma = _dispositivo.Alarmas.Item(_indiceAlarmaVinculada)
            picAlarma.Image = If(tmpAlarma.cALARM_STATUS = 1, My.Resources.led_rojo, My.Resources.led_rojo_oscuro)

            ' Single.MinValue means the level has not been read yet, so it is requested instead of
            ' displayed.
            If tmpAlarma.cALARM_NIVEL <> Single.MinValue Then
                txtNivel.Text = Math.Round(tmpAlarma.cALARM_NIVEL)
            Else
                _dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Alarma.cALARM_NIVEL, _indiceAlarmaVinculada, {0, 0, 0, 0, 0}, True)
            End If

            ' Both checks are needed: a device may have relays but fewer relays than alarms.
            If _dispositivo.PoseeReles AndAlso _indiceAlarmaVinculada < _dispositivo.Reles.Count Then
                If _dispositivo.Reles.Item(_indiceAlarmaVinculada).cIO_ESTADO_RELE_ACTUAL = Rele.EstadoReleEnum.Abierto Then
                    btnCambiar.Text = _estadoReleAbierto
                    picRele.Image = My.Resources.rele_con_bobina_abierto
                Else
                    btnCambiar.Text = _estadoReleCerrado
                    picRele.Image = My.Resources.rele_con_bobina_cerrado
                End If
                If Not btnCambiar.Enabled Then
                    btnCambiar.Enabled = True
                End If
                _estadoReleAnterior = _dispositivo.Reles.Item(_indiceAlarmaVinculada).cIO_ESTADO_RELE_ACTUAL
            End If

        End If

        ' -1 means the units are not yet known; onUnidadesRecibidas sets them later.
        If _dispositivo.ModuloPesaje.cUNIDADES <> -1 Then
            EstablecerUnidadesPorApi()
        End If

        ' Moving focus to the relay image keeps txtNivel unfocused, since onCambioNivelAlarma does
        ' not write the level while the text box has focus.
        picRele.Select()
    End Sub

    ''' <summary>
    ''' Dado que pueden perderse tramas por el camino de rangos, pese a tenerse pendiente 
    ''' de actualizar la perdida de valores por si solo o formando parte de otro comando, 
    ''' se establece un hilo (bckComprobarValores) que va comprobando si,
    ''' tras cierto tiempo, hay valores pendientes y no son recibidos.
    ''' </summary>
    Private Sub ComprobarValores()
        ' Runs on the worker thread until CancelAsync is called from Parar. Each pass checks each
        ' value and re-sends its read request when it is blank, has a pending request, or still
        ' holds its "unknown" value.
        While Not IsNothing(_bckComprobarValores) AndAlso Not (_bckComprobarValores.CancellationPending)
            If String.IsNullOrWhiteSpace(txtNivel.Text) Or Not (picNivel.FechaPeticion = Nothing) Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Alarma.cALARM_NIVEL, _indiceAlarmaVinculada, {0, 0, 0, 0, 0}, True)
            End If
            ' Relay state is requested when the button text is blank, a toggle is pending, or no
            ' state has ever been stored.
            If _dispositivo.PoseeReles AndAlso ((String.IsNullOrWhiteSpace(btnCambiar.Text) Or Not (picCambioRele.FechaPeticion = Nothing)) Or (_estadoReleAnterior = Integer.MinValue)) Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.IO.cIO_ESTADO_RELE, _indiceAlarmaVinculada, {0, 0, 0, 0, 0}, True)
            End If
            If _estadoAlarmaAnterior = Integer.MinValue Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Alarma.cALARM_STATUS, _indiceAlarmaVinculada, {0, 0, 0, 0, 0}, True)
            End If
            ' "--" is taken as the placeholder for units not yet received.
            If lblUnidades.Text.Equals("--") Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Pesaje.cUNIDADES, 0, {0, 0, 0, 0, 0}, True)
            End If
            ' Retries until the relay exists in Reles, for devices whose relays are initialised
            ' after the alarms.
            If Not _añadidoManejadorCambioEstadoRele Then
                AñadirManejadorCambioEstadoRele(Nothing, Nothing)
            End If
            If SolicitarValores Then
                SolicitarValoresDispositivo()
            End If
            System.Threading.Thread.Sleep(TIEMPO_ESPERA_ACTUALIZAR_VALORES)
        End While
        ' Signals Parar that the loop has ended and no more requests will be sent.
        _tControlComprobarValores.Set()
    End Sub


    Private Sub GestionarIUDispositivoSinReles()
        btnCambiar.Visible = False
        lblEstadoRele.Visible = False
        picRele.Visible = False
        ' Shrinks the control to the level and LED row once the relay controls are hidden.
        Me.Size = New Size(402, 48)
    End Sub

    ''' <summary>
    ''' Mirrors AñadirManejadores with the same index and relay guards, so it detaches the same
    ''' handlers that may have been attached.
    ''' </summary>
    Private Sub EliminarManejadores()
        RemoveHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf onUnidadesRecibidas
        RemoveHandler _dispositivo.ModuloAlarma.AlarmaStatusChanged, AddressOf onCambioEstadoAlarma
        RemoveHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
        If _indiceAlarmaVinculada < _dispositivo.Alarmas.Count Then
            RemoveHandler _dispositivo.Alarmas.Item(_indiceAlarmaVinculada).AlarmaNivelChanged, AddressOf onCambioNivelAlarma
        End If
        RemoveHandler picNivel.ValorNoRecibido, AddressOf onCambioNivelAlarma
        RemoveHandler _dispositivo.ModuloInfo.FirmwareChanged, AddressOf onUnidadesRecibidas
        If _dispositivo.PoseeReles Then
            RemoveHandler _dispositivo.ModuloIO.RelesInicializados, AddressOf AñadirManejadorCambioEstadoRele
            If _indiceAlarmaVinculada < _dispositivo.Reles.Count Then
                RemoveHandler _dispositivo.Reles(_indiceAlarmaVinculada).EstadoReleChanged, AddressOf onCambioEstadoRele
            End If
            RemoveHandler picCambioRele.ValorNoRecibido, AddressOf onCambioEstadoRele
        End If
    End Sub

    ''' <summary>
    ''' Its signature matches the AlarmasInicializadas event so it can be subscribed directly; it is
    ''' also called once from the constructor when alarms already exist.
    ''' </summary>
    Private Sub AñadirManejadores(Optional ByVal sender As Object = Nothing, Optional ByVal e As ComandoEventArgs = Nothing)
        If IsNothing(_dispositivo) Then
            Exit Sub
        End If
        AddHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf onUnidadesRecibidas
        AddHandler _dispositivo.ModuloAlarma.AlarmaStatusChanged, AddressOf onCambioEstadoAlarma
        AddHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
        If _indiceAlarmaVinculada < _dispositivo.Alarmas.Count Then
            AddHandler _dispositivo.Alarmas.Item(_indiceAlarmaVinculada).AlarmaNivelChanged, AddressOf onCambioNivelAlarma
        End If
        If _dispositivo.PoseeReles Then
            AddHandler _dispositivo.ModuloIO.RelesInicializados, AddressOf AñadirManejadorCambioEstadoRele
            If _indiceAlarmaVinculada < _dispositivo.Reles.Count Then
                AddHandler _dispositivo.Reles(_indiceAlarmaVinculada).EstadoReleChanged, AddressOf onCambioEstadoRele
                _añadidoManejadorCambioEstadoRele = True
            End If
        End If
        ' The picture-box handlers are added only on the first call, because this method can run
        ' again each time the alarms are initialised.
        If Not _manejadoresImagenesAñadidos Then
            AddHandler picNivel.ValorNoRecibido, AddressOf onCambioNivelAlarma
            If _dispositivo.PoseeReles Then
                AddHandler picCambioRele.ValorNoRecibido, AddressOf onCambioEstadoRele
            End If
            _manejadoresImagenesAñadidos = True
        End If
        ' FirmwareChanged is used to retry the units only while the API menu value has not been
        ' received.
        If Not _dispositivo.ValorRecibido(_dispositivo.ModuloInfo, ProtocoloNG.Comando.Info.cINFO_API_MENU.ToString()) Then
            AddHandler _dispositivo.ModuloInfo.FirmwareChanged, AddressOf onUnidadesRecibidas
        End If

    End Sub

    ''' <summary>
    ''' Called by RelesInicializados and by the polling loop; it does nothing until the relay with
    ''' this index exists.
    ''' </summary>
    Private Sub AñadirManejadorCambioEstadoRele(ByVal sender As Object, ByVal e As System.EventArgs)
        If _indiceAlarmaVinculada < _dispositivo.Reles.Count Then
            AddHandler _dispositivo.Reles(_indiceAlarmaVinculada).EstadoReleChanged, AddressOf onCambioEstadoRele
            _añadidoManejadorCambioEstadoRele = True
        End If
    End Sub

    Private Sub txtNivel_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtNivel.KeyPress
        ' ChrW(8) is Backspace; it and digits are the only keys accepted, so no sign or decimal
        ' separator can be typed.
        If (e.KeyChar <> ChrW(8)) Then
            e.Handled = Not Char.IsDigit(e.KeyChar)
        End If
    End Sub


    Private Sub txtNivel_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtNivel.KeyUp
        ' Any key release hides the last request result.
        picNivel.Visible = False
        Dim nuevoValor As String = txtNivel.Text
        If String.IsNullOrWhiteSpace(nuevoValor) Then

        Else
            ' Sends only on Enter and only when the typed number differs from the device level
            ' rounded as it is displayed.
            If e.KeyCode = Keys.Enter AndAlso IsNumeric(nuevoValor) AndAlso CDbl(nuevoValor) <> Math.Round(_dispositivo.Alarmas.Item(_indiceAlarmaVinculada).cALARM_NIVEL) Then
                ' The level is sent as a 4-byte Single in the platform byte order; trama has 5
                ' bytes, so the fifth stays 0. Typing 25 sends 25.0.
                Dim valorNivel As Byte() = BitConverter.GetBytes(CSng(nuevoValor))
                Dim trama(4) As Byte
                Array.Copy(valorNivel, trama, valorNivel.Length)

                _dispositivo.EnviarTrama(1, 0, 1, 0, ProtocoloNG.Comando.Alarma.cALARM_NIVEL, _indiceAlarmaVinculada, trama, True)

                picNivel.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando

                ' Disabled until a level reply or a failed write updates the text box.
                txtNivel.Enabled = False
            End If
        End If

    End Sub

    Private Sub txtNivel_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNivel.Leave
        Dim nuevoValor As String = txtNivel.Text
        ' When no write is pending and the text is blank or different, leaving the box restores
        ' the device value, so unsent edits are discarded.
        If picNivel.FechaPeticion = Nothing And (String.IsNullOrWhiteSpace(nuevoValor) OrElse (IsNumeric(nuevoValor) AndAlso CInt(nuevoValor) <> Math.Round(_dispositivo.Alarmas.Item(_indiceAlarmaVinculada).cALARM_NIVEL))) Then
            txtNivel.Text = Math.Round(_dispositivo.Alarmas.Item(_indiceAlarmaVinculada).cALARM_NIVEL)
            picNivel.Visible = False
        End If
    End Sub
    Private Sub ctrlAlarmaModif_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        AplicarIdioma()
    End Sub

#Region "Traducción"

    Public Sub AplicarIdioma()
        ' The translated strings below are read using this UI culture, so it is set first.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Idioma.CulturaActual

        lblEstadoRele.Text = ToolsNG.Traducciones.Glob.estado_rele & ":"
        _estadoReleAbierto = ToolsNG.Traducciones.Glob.estado_rele_abierto
        _estadoReleCerrado = ToolsNG.Traducciones.Glob.estado_rele_cerrado

        ' The relay text is refreshed only when the device has a relay with this index.
        If Not IsNothing(_dispositivo) AndAlso _dispositivo.Reles.Count > _indiceAlarmaVinculada Then
            btnCambiar.Text = If(_dispositivo.Reles(_indiceAlarmaVinculada).cIO_ESTADO_RELE_ACTUAL = Rele.EstadoReleEnum.Abierto, _estadoReleAbierto, _estadoReleCerrado)
        End If

        lblNombreAlarma.Text = ObtenerNombreAlarma(_dispositivo.Alarmas.Item(_indiceAlarmaVinculada).cALARM_NOMBRE, Idioma.CulturaActual)
    End Sub

#End Region

    ''' <summary>
    ''' Se desharán todos los manejadores y se detendrán los hilos asociados al control
    ''' </summary>
    Public Sub Parar()
        ' Makes a second call a no-op; the constructor sets this flag.
        If Not _controlInicializado Then
            Exit Sub
        End If

        _controlInicializado = False

        ' Unsubscribed first so AñadirManejadores cannot re-attach handlers while the control is
        ' being stopped.
        RemoveHandler _dispositivo.ModuloAlarma.AlarmasInicializadas, AddressOf AñadirManejadores

        ' Cancellation is requested first and the loop is given up to 220 ms to signal that it
        ' has exited before the handlers are removed.
        Try
            If Not IsNothing(_bckComprobarValores) AndAlso _bckComprobarValores.IsBusy Then
                _bckComprobarValores.CancelAsync()
            End If
        Catch ex As Exception
            Logger.Añadir(Logger.TipoMensaje.LERROR, "Hilo expander cadena y hold abortado.", ex, New System.Diagnostics.StackFrame(1, True))
        End Try
        ' Waits up to 220 ms for the loop to signal it has stopped; if it has not, the handlers
        ' are removed anyway after the timeout.
        _tControlComprobarValores.WaitOne(TIEMPO_ESPERA_TERMINAR_WORKER)

        EliminarManejadores()

        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Control de alarmas detenido", Nothing)
    End Sub

    Public Sub New(ByVal indice As Integer, ByRef dispositivo As Dispositivo)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' ResizeRedraw repaints the whole control on resize so the bottom separator is redrawn at
        ' the new width.
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.UserMouse Or ControlStyles.OptimizedDoubleBuffer, True)

        Dock = DockStyle.Top

        picNivel.Visible = False
        picCambioRele.Visible = False

        ' Device and index are set before the worker starts because ComprobarValores uses both
        ' from its first pass.
        _dispositivo = dispositivo
        _indiceAlarmaVinculada = indice

        _controlInicializado = True

        _bckComprobarValores = New System.ComponentModel.BackgroundWorker
        _bckComprobarValores.WorkerSupportsCancellation = True
        AddHandler _bckComprobarValores.DoWork, AddressOf ComprobarValores
        _bckComprobarValores.RunWorkerAsync()

        ' Handlers are attached now if alarms already exist, and again through this event whenever
        ' the alarms are initialised.
        AddHandler _dispositivo.ModuloAlarma.AlarmasInicializadas, AddressOf AñadirManejadores

        If _dispositivo.Alarmas.Count > 0 Then
            AñadirManejadores()
        End If

        If Not _dispositivo.PoseeReles Then
            GestionarIUDispositivoSinReles()
        End If

        ' Runs after the handlers are attached, so replies to the reads it sends update the
        ' controls.
        AsignarValoresIniciales()

        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Control de alarmas iniciado", Nothing)

    End Sub


End Class
