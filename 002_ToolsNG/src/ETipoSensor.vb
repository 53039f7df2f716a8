' Shows and edits the weighing module's sensor type and cable diameter for a device that has
' cables. Iniciar attaches the module's events, fills the combos from values the device already
' holds, and starts a background loop that every 150 ms asks again for whichever value is still
' unknown; Parar undoes this. Device events refresh the combos and status icons, while a user
' choice in a combo sends a frame and disables both combos until the device answers. Two cached
' strings hold the last known selections and are shared by the loop, the handlers and
' ValoresRecibidos; an empty string means the value must still be requested.
Imports ProtocoloNG.Dispositivos
Imports ProtocoloNG.Tramas
Imports ProtocoloNG.Delegates
Imports ProtocoloNG
Imports ProtocoloNG.Tipos

Public Class ETipoSensor
    Implements IToolsNGExpander

#Region "Declaraciones"
    Private Const NOMBRE_HILO_COMPROBAR_VALORES As String = "Expander AjusteSensores Sync"
    ''' <summary>
    ''' Pause in milliseconds between passes of the polling loop in ComprobarValores.
    ''' </summary>
    Private Const TIEMPO_ESPERA_ACTUALIZAR_VALORES = 150
    ''' <summary>
    ''' Longest time in milliseconds Parar blocks on the loop's end signal before it requests
    ''' cancellation instead.
    ''' </summary>
    Private Const TIEMPO_ESPERA_TERMINAR_WORKER As Integer = 170
    Public Const NOMBRE_WORKER_COMPROBAR_VALORES = "bckCompValTipoSens"

#Region "Variables"
    Private _dispositivo As Dispositivo = Nothing
    Private _expanderInicializado As Boolean = False
    Private _manejadoresImagenesAñadidos As Boolean = False

    ''' <summary>
    ''' Last sensor type shown: empty means not yet known and keeps the polling loop asking, while
    ''' "-" marks a command the device reported as failed, which counts as received.
    ''' </summary>
    Private _cbTipoSensorSelectedItem As String = String.Empty
    ''' <summary>
    ''' Same convention as the sensor field for the diameter; cboxDiamCable_SelectedIndexChanged
    ''' also ignores user changes while this is empty.
    ''' </summary>
    Private _cbDiamCableSelectedItem As String = String.Empty

    Private _bckComprobarValores As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Signalled by the polling loop only after it leaves its loop; Iniciar resets it before each
    ''' new worker so Parar never sees a signal left by an earlier run.
    ''' </summary>
    Private _tControlComprobarValores As New System.Threading.AutoResetEvent(False)
#End Region

#Region "Propiedades"
    <ComponentModel.Browsable(False)> Public Property ActualizacionSolicitada As Boolean = False Implements IToolsNGExpander.ActualizacionSolicitada
    <ComponentModel.Browsable(False)> Public ReadOnly Property ValoresRecibidos() As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            ' Not started or no device means nothing can have been received.
            If IsNothing(_dispositivo) Or Not Iniciado Then
                Return False
            ElseIf String.IsNullOrWhiteSpace(_cbDiamCableSelectedItem) Or String.IsNullOrWhiteSpace(_cbTipoSensorSelectedItem) Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
    <ComponentModel.Browsable(False)> Public ReadOnly Property Iniciado As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return _expanderInicializado
        End Get
    End Property
#End Region

#End Region

#Region "Implementación interfaz"
    Sub OnComandoConError(sender As Object, e As ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError
        ' The failing command number is taken from the application layer of the rejected frame.
        Dim comando As Integer = e.Trama.CapaAplicacion.Comando
        If e.Trama.CapaAplicacion.CodigoOperacion.Orden = CodigoOperacion.OrdenCodigoOperacionEnum.ORDEN_CODIGO_OPERACION_ERROR Then
            ' For an error-order reply, the request for that same command is sent again with the
            ' same argument pattern used for the sensor type request.
            _dispositivo.EnviarTrama(1, 1, 1, 0, comando, 0, New Byte() {0, 0, 0, 0, 0}, True)
        Else
            ' Otherwise the value is marked "-", which stops the polling loop from asking for it
            ' again.
            Select Case comando
                Case ProtocoloNG.Comando.Pesaje.cPESAJE_TIPO_SENS
                    _cbTipoSensorSelectedItem = "-"
                Case ProtocoloNG.Comando.Pesaje.cPESAJE_DIAM
                    _cbDiamCableSelectedItem = "-"
            End Select
        End If
    End Sub
#End Region

#Region "Métodos privados"
#Region "Do work de inicio"
    ''' <summary>
    ''' Pide los diámetros al dispositivo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SolicitarParametrosDispositivo()
        'Pedimos el sensor del dispositivo
        _dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Pesaje.cPESAJE_TIPO_SENS, 0, New Byte() {0, 0, 0, 0, 0}, True)
        ' Diameters are requested through the module after the sensor type, and the external
        ' refresh flag is then cleared.
        _dispositivo.ModuloPesaje.SolicitarLecturaDiametros()
        ActualizacionSolicitada = False
    End Sub

    ''' <summary>
    ''' Thread que comprueba si ya se muestra por pantalla los valores de los parámetros que han de estar mostrándose.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ComprobarValores()
        ' The worker is copied locally so the loop, and the final signal, stay tied to this run
        ' even if Iniciar later creates a new worker.
        Dim worker As System.ComponentModel.BackgroundWorker = _bckComprobarValores
        While Not IsNothing(worker) AndAlso Not worker.CancellationPending
            ' The sensor type is re-requested while it is still unknown or while its status icon
            ' has a pending request date.
            If String.IsNullOrWhiteSpace(_cbTipoSensorSelectedItem) Or pboxTipoSensor.FechaPeticion <> Date.MinValue Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Pesaje.cPESAJE_TIPO_SENS, 0, New Byte() {0, 0, 0, 0, 0}, True)
            End If
            ' Diameters depend on the sensor type, so they are only requested once a sensor type
            ' is cached.
            If (String.IsNullOrWhiteSpace(_cbDiamCableSelectedItem) Or pboxDiamCable.FechaPeticion <> Nothing) And Not (String.IsNullOrWhiteSpace(_cbTipoSensorSelectedItem)) Then
                _dispositivo.ModuloPesaje.SolicitarLecturaDiametros()
            End If

            ' A mask of -1 means the available sensor types are unknown; the module is asked to
            ' derive them from the API, and RellenarComboTipoSensor leaves its combo empty
            ' meanwhile.
            If _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_DISPONIBLE = -1 Then
                _dispositivo.ModuloPesaje.EstablecerTiposCablePorApi()
            End If

            System.Threading.Thread.Sleep(TIEMPO_ESPERA_ACTUALIZAR_VALORES)
            ' An outside request for refresh, made through ActualizacionSolicitada, re-asks both
            ' values on the next pass.
            If ActualizacionSolicitada Then SolicitarParametrosDispositivo()
        End While

        ' Set only after the loop ends, and only by the current worker. Parar waits on this event.
        If worker Is _bckComprobarValores Then _tControlComprobarValores.Set()
    End Sub
#End Region

    ''' <summary>
    ''' Oculta todos los pboxTNG que hay en el control
    ''' </summary>
    ''' <param name="control">El control donde buscar los pboxTNG</param>
    ''' <remarks></remarks>
    Private Sub OcultarPictureBox(control As Control)
        ' Recurses through child controls, hiding each PictureBoxToolsNG without searching inside
        ' it.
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

    Private Sub EliminarManejadores()
        ' Mirrors AñadirManejadores so that a stopped panel no longer reacts to module, reset or
        ' status icon events.
        RemoveHandler _dispositivo.ModuloPesaje.TipoSensorDisponibleChanged, AddressOf RellenarComboTipoSensor
        RemoveHandler _dispositivo.ModuloPesaje.TipoSensorChanged, AddressOf OnTipoSensorCambiado
        RemoveHandler _dispositivo.ModuloPesaje.DiametroRTM1Changed, AddressOf OnTipoDiametroCambiado
        RemoveHandler _dispositivo.ModuloPesaje.DiametroRTM2Changed, AddressOf OnTipoDiametroCambiado
        RemoveHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
        RemoveHandler _dispositivo.ModuloPesaje.ComandoNoReconocido, AddressOf OnComandoConError
        RemoveHandler pboxTipoSensor.ValorNoRecibido, AddressOf OnTipoSensorCambiado
        RemoveHandler pboxDiamCable.ValorNoRecibido, AddressOf OnTipoDiametroCambiado
    End Sub

    Private Sub AñadirManejadores()
        ' Handlers are attached only for devices with cables, matching the condition Iniciar uses.
        If Not IsNothing(_dispositivo) And _dispositivo.PoseeCables Then
            AddHandler _dispositivo.ModuloPesaje.TipoSensorDisponibleChanged, AddressOf RellenarComboTipoSensor
            AddHandler _dispositivo.ModuloPesaje.TipoSensorChanged, AddressOf OnTipoSensorCambiado
            AddHandler _dispositivo.ModuloPesaje.DiametroRTM1Changed, AddressOf OnTipoDiametroCambiado
            AddHandler _dispositivo.ModuloPesaje.DiametroRTM2Changed, AddressOf OnTipoDiametroCambiado
            AddHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
            AddHandler _dispositivo.ModuloPesaje.ComandoNoReconocido, AddressOf OnComandoConError

            ' Icon timeout events reuse the same handlers as the device events, so a missing
            ' answer refreshes the combos just as a real answer would.
            If Not _manejadoresImagenesAñadidos Then
                AddHandler pboxTipoSensor.ValorNoRecibido, AddressOf OnTipoSensorCambiado
                AddHandler pboxDiamCable.ValorNoRecibido, AddressOf OnTipoDiametroCambiado
            End If
        End If
    End Sub

#Region "Rellenado combobox"
    Private Sub AsignarValoresIniciales()
        ' If the sensor type is already known, the module derives the cable types before the combo
        ' is filled from its available mask.
        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, ProtocoloNG.Comando.Pesaje.cPESAJE_TIPO_SENS.ToString) Then
            _dispositivo.ModuloPesaje.EstablecerTiposCablePorApi()
        End If

        RellenarComboTipoSensor(Nothing, Nothing)
        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, ProtocoloNG.Comando.Pesaje.cPESAJE_TIPO_SENS.ToString) Then
            AsignarTipoSensorSeleccionado()
        End If
        Dim enumDiam As Object = _dispositivo.ModuloPesaje.ObtenerDiametroSensorSeleccionado()
        If Not IsNothing(enumDiam) Then
            ' The handler is detached around the assignment so that showing device data does not
            ' send a diameter change back to the device.
            RemoveHandler cboxDiamCable.SelectedIndexChanged, AddressOf cboxDiamCable_SelectedIndexChanged
            cboxDiamCable.SelectedItem = enumDiam.ToString
            _cbDiamCableSelectedItem = enumDiam.ToString
            AddHandler cboxDiamCable.SelectedIndexChanged, AddressOf cboxDiamCable_SelectedIndexChanged
        End If

        ' Set only after the combos are filled, so further diameter sending is enabled once
        ' initial values are in place.
        _dispositivo.ModuloPesaje.ActivarSolicitudEnvioDiametros = True
    End Sub
    Private Sub RellenarComboTipoSensor(sender As Object, e As EventArgs)
        ' Rebuilt on every call, so entries from an earlier mask never remain.
        cboxTipoSensor.Items.Clear()
        'Asumimos que los modos siempre van a ser llenados en orden de potencias de 2 desde 0
        If _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_DISPONIBLE <> -1 Then
            Dim enumValues As Array = System.Enum.GetValues(GetType(ModuloPesaje.TipoDeSensorEnum))
            For i = 0 To enumValues.Length - 1
                ' Each enum member is added when its bits are all set in the available mask; with
                ' a mask of 5, members valued 1 and 4 are added and 2 is not, and any member
                ' valued 0 is always added.
                If CType(_dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_DISPONIBLE, System.Enum).HasFlag(enumValues(i)) Then
                    cboxTipoSensor.Items.Add(enumValues(i).ToString)
                End If
            Next
        End If
    End Sub
    Private Sub AplicarEstiloAlDibujarItem_Entero(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cboxDiamCable.DrawItem
        MetodosAuxiliares.AplicarEstiloCombo(sender, e, ETipoDato.Entero)
    End Sub
    Private Sub AplicarEstiloAlDibujarItem_Cadena(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cboxTipoSensor.DrawItem
        MetodosAuxiliares.AplicarEstiloCombo(sender, e, ETipoDato.Cadena)
    End Sub
    Private Sub RellenarComboDiametroCable(enumSelecc As String)
        If IsNothing(enumSelecc) Then Return
        ' Finds the diameter enum by looking for a nested enum of ModuloPesaje whose name contains
        ' the sensor type text; if several match, the last one wins.
        Dim tiposEnum As Type() = GetType(ModuloPesaje).GetNestedTypes
        Dim enumDiamCables As System.Array = Nothing
        For Each enumTipo As Type In tiposEnum
            If enumTipo.IsEnum AndAlso enumTipo.Name.Contains(enumSelecc) Then
                enumDiamCables = System.Enum.GetValues(enumTipo)
            End If
        Next
        ' With no matching enum the combo keeps its previous items.
        If Not IsNothing(enumDiamCables) Then
            cboxDiamCable.Items.Clear()
            For x = 0 To enumDiamCables.Length - 1
                ' Every "D" is removed for display, so a member named D8 is listed as 8;
                ' cboxDiamCable_SelectedIndexChanged adds the prefix back before parsing.
                cboxDiamCable.Items.Add(enumDiamCables(x).ToString.Replace("D", ""))
            Next
        End If
    End Sub
    Private Sub AsignarTipoSensorSeleccionado()
        ' Updates when the combo shows a type different from the device's, or when nothing is
        ' cached yet; an empty combo with a cached value is left alone.
        If (Not String.IsNullOrWhiteSpace(cboxTipoSensor.SelectedItem) AndAlso Not _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_ToString.Equals(cboxTipoSensor.SelectedItem)) Or String.IsNullOrWhiteSpace(_cbTipoSensorSelectedItem) Then
            RemoveHandler cboxTipoSensor.SelectedIndexChanged, AddressOf cboxTipoSensor_SelectedIndexChanged
            cboxTipoSensor.SelectedItem = _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_ToString
            _cbTipoSensorSelectedItem = cboxTipoSensor.SelectedItem
            AddHandler cboxTipoSensor.SelectedIndexChanged, AddressOf cboxTipoSensor_SelectedIndexChanged
        End If
    End Sub
#End Region

#Region "Eventos añadidos"
    Private Sub OnResetRealizado(sender As Object, e As EventArgs)
        ' Clearing both caches makes the polling loop request both values again after a device
        ' reset.
        _cbDiamCableSelectedItem = String.Empty
        _cbTipoSensorSelectedItem = String.Empty

        OcultarPictureBox(Me)
    End Sub
    Private Sub OnTipoSensorCambiado(sender As Object, e As EventArgs)
        AsignarTipoSensorSeleccionado()
        ' A new sensor type makes the old diameter meaningless, so the cache is cleared and the
        ' diameter combo stays disabled until OnTipoDiametroCambiado enables it.
        _cbDiamCableSelectedItem = String.Empty
        cboxDiamCable.Enabled = False
        If pboxTipoSensor.FechaPeticion <> Nothing Then
            ' The icon reports success only if the device's sensor type now matches the combo.
            pboxTipoSensor.Estado = If(_dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_ToString.Equals(cboxTipoSensor.SelectedItem), PictureBoxToolsNG.EstadoPeticion.Exito, PictureBoxToolsNG.EstadoPeticion.Error)
        End If
        cboxTipoSensor.Enabled = True
    End Sub
    Private Sub OnTipoDiametroCambiado(sender As Object, e As EventArgs)
        'Añadimos los diámetros posibles para ese tipo de sensor
        RellenarComboDiametroCable(_dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_ToString)
        'Miramos el valor que tiene el diámetro según el tipo de sensor indicado en el parámetro del dispositivo
        Dim enumDiam As Object = _dispositivo.ModuloPesaje.ObtenerDiametroSensorSeleccionado()
        ' Nothing is refreshed and the combos stay as they were when the device has no diameter
        ' for the current sensor type.
        If Not IsNothing(enumDiam) AndAlso Not String.IsNullOrWhiteSpace(enumDiam.ToString) Then
            Dim strDiam As String = enumDiam.ToString
            If strDiam.Contains("D") Then strDiam = strDiam.Replace("D", String.Empty)
            If pboxDiamCable.FechaPeticion <> Nothing Then
                ' Success means the device reported the diameter the user last chose.
                pboxDiamCable.Estado = If(strDiam = _cbDiamCableSelectedItem, PictureBoxToolsNG.EstadoPeticion.Exito, PictureBoxToolsNG.EstadoPeticion.Error)
            End If
            ' A second lookup; if the diameter has vanished since the first, diameters are
            ' requested again.
            If IsNothing(_dispositivo.ModuloPesaje.ObtenerDiametroSensorSeleccionado()) Then
                _dispositivo.ModuloPesaje.SolicitarLecturaDiametros()
            ElseIf Not MetodosAuxiliares.ExisteElementoEnCombo(strDiam, cboxDiamCable) Then
                ' A diameter not listed for this sensor type returns before either combo is
                ' enabled again.
                Return
            Else
                'Añadimos el diámetro del sensor del dispositivo en el combo.
                If cboxDiamCable.SelectedItem <> strDiam Then
                    RemoveHandler cboxDiamCable.SelectedIndexChanged, AddressOf cboxDiamCable_SelectedIndexChanged
                    cboxDiamCable.SelectedItem = strDiam
                    _cbDiamCableSelectedItem = cboxDiamCable.SelectedItem
                    AddHandler cboxDiamCable.SelectedIndexChanged, AddressOf cboxDiamCable_SelectedIndexChanged
                End If
            End If
            cboxTipoSensor.Enabled = True
            cboxDiamCable.Enabled = True
        End If
    End Sub
    Private Sub cboxTipoSensor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboxTipoSensor.SelectedIndexChanged
        ' The choice is cached at once, and both combos are disabled until the device confirms.
        _cbTipoSensorSelectedItem = cboxTipoSensor.SelectedItem
        cboxDiamCable.Enabled = False
        cboxTipoSensor.Enabled = False

        'Acto de cambio del tipo del sensor
        If Not IsNothing(cboxTipoSensor.SelectedItem) Then
            ' Items come from enum member names, so the combo text parses back to a
            ' TipoDeSensorEnum member.
            _dispositivo.ModuloPesaje.CambiarTipoCable(System.Enum.Parse(GetType(ModuloPesaje.TipoDeSensorEnum), cboxTipoSensor.SelectedItem))
            pboxTipoSensor.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
            ' The diameter icon is hidden because the old diameter no longer applies to the new
            ' sensor type.
            pboxDiamCable.Visible = False
        End If
    End Sub
    Private Sub cboxDiamCable_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboxDiamCable.SelectedIndexChanged

        ' Skips blank selections, repeats of the cached value, and any change made before a
        ' diameter was ever cached, such as those caused by refilling the combo.
        If String.IsNullOrWhiteSpace(cboxDiamCable.SelectedItem) OrElse String.IsNullOrWhiteSpace(_cbDiamCableSelectedItem) OrElse _cbDiamCableSelectedItem.Equals(cboxDiamCable.SelectedItem) Then
            Return
        Else
            Dim strDiam As String = String.Empty
            _cbDiamCableSelectedItem = cboxDiamCable.SelectedItem
            ' Adds back the "D" prefix removed for display, so "12" parses as D12; entries
            ' containing "Lineal" are parsed as they stand.
            If Not _cbDiamCableSelectedItem.Contains("Lineal") Then
                strDiam = "D" & _cbDiamCableSelectedItem
            Else
                strDiam = _cbDiamCableSelectedItem
            End If
            Dim comando = 0
            Dim valor = 0
            ' Each sensor type has its own diameter command and enum, chosen by the device's
            ' current type rather than the combo.
            Select Case _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_ToString
                Case ModuloPesaje.TipoDeSensorEnum.RTM1.ToString
                    comando = ProtocoloNG.Comando.Pesaje.cPESAJE_DIAM_RTM_1
                    valor = System.Enum.Parse(GetType(ModuloPesaje.DiametrosRTM1Enum), strDiam)
                Case ModuloPesaje.TipoDeSensorEnum.RTM2.ToString
                    comando = ProtocoloNG.Comando.Pesaje.cPESAJE_DIAM_RTM_2
                    valor = System.Enum.Parse(GetType(ModuloPesaje.DiametrosRTM2Enum), strDiam)
                Case ModuloPesaje.TipoDeSensorEnum.SWK.ToString
                    comando = ProtocoloNG.Comando.Pesaje.cPESAJE_DIAM
                    valor = System.Enum.Parse(GetType(ModuloPesaje.DiametrosSWKEnum), strDiam)
            End Select
            ' The parsed enum value is sent as the first data byte, so it must lie between 0 and
            ' 255.
            _dispositivo.EnviarTrama(1, 0, 1, 0, comando, 0, New Byte() {valor, 0, 0, 0, 0}, True)
            pboxDiamCable.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
            cboxTipoSensor.Enabled = False
            cboxDiamCable.Enabled = False
        End If
    End Sub
#End Region

#End Region

#Region "Métodos públicos"

    Public Sub AplicarIdioma(ByVal idioma As System.Globalization.CultureInfo) Implements IToolsNGExpander.AplicarIdioma
        ' Texts change only on a started panel whose device has cabin weighing.
        If IsNothing(_dispositivo) OrElse Not _dispositivo.PoseePesoCabina Or Not _expanderInicializado Then Return

        ' Setting the thread culture makes the resource lookups that follow return the chosen
        ' language.
        Threading.Thread.CurrentThread.CurrentCulture = idioma
        Label1.Text = Traducciones.Glob.ajuste_sensores
        lblDiametro.Text = Traducciones.Glob.diametro & ":"
        lblTipoSensor.Text = Traducciones.Glob.tipo_sensor & ":"
    End Sub

    ''' <summary>
    ''' Inicia el expander de tipo de sensor
    ''' </summary>
    ''' <param name="dispositivo">El dispositivo al que enviar los comandos</param>
    Public Sub Iniciar(ByRef dispositivo As Dispositivo, Optional ByRef objetos() As Object = Nothing) Implements IToolsNGExpander.Iniciar
        ' A repeated call while already started, or a missing device, hides the panel and leaves
        ' the running state unchanged.
        If _expanderInicializado Or IsNothing(dispositivo) Then
            Me.Visible = False
            Return
        ElseIf dispositivo.PoseeCables And Not (dispositivo.ModuloInfo.cINFO_API_MENU = 10307) Then
            _dispositivo = dispositivo
            _expanderInicializado = True

            ' Handlers are attached before initial values are read, so answers arriving during
            ' start-up still reach the combos.
            AñadirManejadores()
            ' The device sets its cable types when its API arrives, before this panel starts.
            AsignarValoresIniciales()
            OcultarPictureBox(Me)

            _tControlComprobarValores.Reset()
            _bckComprobarValores = New System.ComponentModel.BackgroundWorker
            AddHandler _bckComprobarValores.DoWork, AddressOf ComprobarValores
            _bckComprobarValores.WorkerSupportsCancellation = True
            _bckComprobarValores.RunWorkerAsync()

            lblDiametro.Select()
            Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de tipo de sensor iniciado", Nothing)
        End If
        ' Visibility follows the same condition as start-up, so an unsuitable device leaves the
        ' panel hidden.
        Me.Visible = dispositivo.PoseeCables And Not (dispositivo.ModuloInfo.cINFO_API_MENU = 10307)
    End Sub

    ''' <summary>
    ''' Para el expander de tipo de sensor
    ''' </summary>
    Public Sub Parar() Implements IToolsNGExpander.Parar
        If Not Iniciado Then Return

        ' The flag is cleared first, so ValoresRecibidos and AplicarIdioma treat the panel as
        ' stopped right away.
        _expanderInicializado = False
        _cbDiamCableSelectedItem = String.Empty
        _cbTipoSensorSelectedItem = String.Empty
        EliminarManejadores()

        ' The wait succeeds only if the loop already ended; otherwise CancelAsync asks it to stop
        ' at its next check, and Parar returns without waiting again.
        If Not _tControlComprobarValores.WaitOne(TIEMPO_ESPERA_TERMINAR_WORKER) Then
            Try
                If Not IsNothing(_bckComprobarValores) AndAlso _bckComprobarValores.IsBusy Then
                    _bckComprobarValores.CancelAsync()
                End If
            Catch ex As Exception
                Logger.Añadir(Logger.TipoMensaje.LERROR, "Hilo expander cadena y hold abortado.", ex, New System.Diagnostics.StackFrame(1, True))
            End Try
        End If
        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de tipo de sensor detenido", Nothing)
    End Sub
#End Region
End Class
