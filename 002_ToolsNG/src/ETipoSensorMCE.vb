Imports ProtocoloNG.Extensiones

''' <summary>
''' Expander for sensor type and cable diameter. It only starts for devices with cables whose API
''' menu is 10307. Once started, a background worker polls the device every 500 ms and asks again
''' for whatever is still unknown.
''' </summary>
Public Class ETipoSensorMCE
    Implements IToolsNGExpander

#Region "Constantes"

    ''' <summary>
    ''' Nombre del hilo que ejecutará el loop para comprobar los valores del expander de cables.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const NOMBRE_HILO_COMPROBAR_VALORES As String = "Expander AjusteSensores Sync"

    ''' <summary>
    ''' Pause between polling passes, in ms. ActualizacionSolicitada is checked after each pause.
    ''' </summary>
    Private Const TIEMPO_ESPERA_ACTUALIZAR_VALORES As Integer = 500

    ''' <summary>
    ''' Maximum wait in Parar for the worker, in ms. It is 20 ms longer than the polling pause.
    ''' </summary>
    Private Const TIEMPO_ESPERA_TERMINAR_WORKER As Integer = 520

    Public Const NOMBRE_WORKER_COMPROBAR_VALORES As String = "bckCompValTipoSens"

#End Region

#Region "Campos"

    ''' <summary>
    ''' Set when the sensor type changes. Cleared only by EstablecerSuspensionCambiada.
    ''' </summary>
    Private _cambioSuspensionSolicitado As Boolean = False

    ''' <summary>
    ''' Diameter text last sent to the device. OnTipoDiametroCambiado compares it with the device
    ''' value to choose Cambiado or Erroneo.
    ''' </summary>
    Private _diametroSeleccionado As String = String.Empty

    Private _dispositivo As ProtocoloNG.Dispositivos.Dispositivo = Nothing

    Private _detener As Boolean = False

    ''' <summary>
    ''' True between Iniciar and Parar. Iniciado reads it.
    ''' </summary>
    Private _expanderInicializado As Boolean = False

    Private _manejadoresImagenesAñadidos As Boolean = False

    ''' <summary>
    ''' Valor del tipo de cable seleccionado. (Enumerada CableEnum.cNET_TiposSensores)
    ''' </summary>
    ''' <remarks></remarks>
    Private _cbTipoSensorSelectedItem As String = String.Empty

    ''' <summary>
    ''' Valor de diámetro seleccionado
    ''' </summary>
    ''' <remarks>Alojan en realidad valores de las enumeraciones DiametroSensorxxx</remarks>
    Private _cbDiamCableSelectedItem As String = String.Empty

    ''' <summary>
    ''' Background worker que comprueba los valores que se muestran en el expander.
    ''' </summary>
    ''' <remarks></remarks>
    Private _bwComprobarValores As New System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Clase thread de control usada para controlar los estados del hilo de comprobar los valores del expander.
    ''' </summary>
    ''' <remarks></remarks>
    Private _tControlComprobarValores As New System.Threading.AutoResetEvent(False)

    ''' <summary>
    ''' Lock for the diameter handler, so that two calls do not rebuild the diameter combo at the
    ''' same time.
    ''' </summary>
    Private _syncDiametro As New Object

    ''' <summary>
    ''' Lock for the sensor type handler, so that two calls do not update the sensor state at the
    ''' same time.
    ''' </summary>
    Private _syncTipoSensor As New Object

    Private _solicitarDiametro As Boolean = False

#End Region

#Region "Propiedades"

    ''' <summary>
    ''' When set, the worker sends all three requests after its next pause and then clears it.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    Public Property ActualizacionSolicitada As Boolean = False Implements IToolsNGExpander.ActualizacionSolicitada

    ''' <summary>
    ''' False until started with a device and both values are known. An empty string means the value
    ''' has not been received yet, or was cleared by a reset or a change.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    Public ReadOnly Property ValoresRecibidos As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            If IsNothing(_dispositivo) Or Not Iniciado Then
                Return False
            End If
            If String.IsNullOrWhiteSpace(_cbDiamCableSelectedItem) Or String.IsNullOrWhiteSpace(_cbTipoSensorSelectedItem) Then
                Return False
            End If
            Return True
        End Get
    End Property

    <ComponentModel.Browsable(False)> _
    ReadOnly Property Iniciado As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return _expanderInicializado
        End Get
    End Property

#End Region

#Region "Métodos heredados"

    Private Sub OnComandoConError(sender As Object, e As ProtocoloNG.Delegates.ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError

    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Método que comprueba los valores de los sensores y advertencias. También mostrará los mensajes de
    ''' advertencias en el expander.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ComprobarValores()
        Dim worker As System.ComponentModel.BackgroundWorker = _bwComprobarValores
        While Not IsNothing(worker) AndAlso Not worker.CancellationPending
            ' The sensor type (command 142) is asked for on every pass while it is unknown or
            ' while its icon has a pending request date, that is, a FechaPeticion other than the
            ' default Date.
            If String.IsNullOrWhiteSpace(_cbTipoSensorSelectedItem) Or pboxTipoSensor.FechaPeticion <> Nothing Then
                'En estos casos siempre pediremos el tipo de caé
                _dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Pesaje.cPESAJE_TIPO_SENS, 0, {0, 0, 0, 0, 0}, True)
            End If

            ' The diameter is only asked for once the sensor type is known, because the diameter
            ' list depends on the type.
            If (String.IsNullOrWhiteSpace(_cbDiamCableSelectedItem) Or pboxDiamCable.FechaPeticion <> Nothing) _
                   And Not String.IsNullOrWhiteSpace(_cbTipoSensorSelectedItem) Then
                _dispositivo.ModuloPesaje.SolicitarLecturaDiametros()
            End If

            ' The suspension request (command 138) is repeated on every pass until
            ' SuspensionChanged clears the flag.
            If _cambioSuspensionSolicitado Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Pesaje.cSUSPENSION, 0, {0, 0, 0, 0, 0}, True)
            End If

            ' -1 means the available sensor types are not set yet.
            If _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_DISPONIBLE = -1 Then SolicitarTipoCablePorApi()

            System.Threading.Thread.Sleep(TIEMPO_ESPERA_ACTUALIZAR_VALORES)
            If ActualizacionSolicitada Then
                SolicitarParametrosDispositivo()
            End If
        End While

        ' Tells the WaitOne in Parar that the loop has ended. Without it Parar always waits the
        ' full timeout.
        If worker Is _bwComprobarValores Then _tControlComprobarValores.Set()
    End Sub

    ''' <summary>
    ''' Envía las tramas de petición de valores.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SolicitarParametrosDispositivo()
        'Solicitamos el tipo de sensor
        _dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Pesaje.cPESAJE_TIPO_SENS, 0, {0, 0, 0, 0, 0}, True)

        'Solicitamos el tipo de diámetro.
        _dispositivo.ModuloPesaje.SolicitarLecturaDiametros()

        'Solicitamos la suspensión.
        _dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Pesaje.cSUSPENSION, 0, {0, 0, 0, 0, 0}, True)

        ' Cleared only after all three requests have been sent.
        ActualizacionSolicitada = False
    End Sub

    ''' <summary>
    ''' Oculta todos los pictureboxes del control y sus subcontroles.
    ''' </summary>
    ''' <param name="control">Control en el que se quieren ocultar todos los pictureboxes.</param>
    ''' <remarks></remarks>
    Private Sub OcultarPictureBox(ByVal control As Control)
        ' Walks down through containers and hides only PictureBoxToolsNG controls. Every other
        ' control stays visible.
        If Not IsNothing(control.Controls) AndAlso control.Controls.Count > 0 Then
            For Each ctrl As Control In control.Controls
                If TypeOf ctrl Is PictureBoxToolsNG Then
                    'Si el control es un pictureboxtools, ocultamos el control.
                    ctrl.Visible = False
                Else
                    'Si el control es un contenedor u otro tipo de control, llamamos recursivamente.
                    'hasta llegar a nivel base.
                    OcultarPictureBox(ctrl)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Handlers are attached only for devices with cables. A ValorNoRecibido on an icon runs the
    ''' same handler as a device update, so the combos are rebuilt from the device's current value.
    ''' </summary>
    Private Sub AñadirManejadores()
        If Not IsNothing(_dispositivo) And _dispositivo.PoseeCables Then
            AddHandler _dispositivo.ModuloPesaje.TipoSensorDisponibleChanged, AddressOf RellenarComboTipoSensor

            AddHandler _dispositivo.ModuloPesaje.TipoSensorChanged, AddressOf OnTipoSensorCambiado
            AddHandler _dispositivo.ModuloPesaje.TipoDiametroChanged, AddressOf OnTipoDiametroCambiado

            'Escucharemos el reset para actualizar los tipos de sensor y de cable así como las unidades
            AddHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado

            AddHandler _dispositivo.ModuloPesaje.SuspensionChanged, AddressOf EstablecerSuspensionCambiada
            AddHandler _dispositivo.ModuloPesaje.ComandoNoReconocido, AddressOf OnComandoConError

            If Not _manejadoresImagenesAñadidos Then
                AddHandler pboxTipoSensor.ValorNoRecibido, AddressOf OnTipoSensorCambiado
                AddHandler pboxDiamCable.ValorNoRecibido, AddressOf OnTipoDiametroCambiado
            End If
        End If
    End Sub

    ''' <summary>
    ''' Establece la opción seleccionada del cboxTipoSensor a la del dispositivo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AsignarTipoSensorSeleccionado()
        If String.IsNullOrWhiteSpace(_cbTipoSensorSelectedItem) OrElse _
            Not _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_ToString.Equals(_cbTipoSensorSelectedItem) Then

            ' Detached so that setting SelectedItem from code does not send the value back to the
            ' device as a change.
            RemoveHandler cboxTipoSensor.SelectedIndexChanged, AddressOf cboxTipoSensor_SelectedIndexChanged

            _cbTipoSensorSelectedItem = _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_ToString

            cboxTipoSensor.SelectedItem = _cbTipoSensorSelectedItem

            ' Reattached only after SelectedItem has been set.
            AddHandler cboxTipoSensor.SelectedIndexChanged, AddressOf cboxTipoSensor_SelectedIndexChanged
        End If
    End Sub

    ''' <summary>
    ''' Solicita los valores iniciales de algunos campos del dispositivo.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AsignarValoresIniciales()
        ' Turns on diameter sending before the first requests are made.
        _dispositivo.ModuloPesaje.ActivarSolicitudEnvioDiametros = True
        'Solicitamos el tipo de sensor disponible
        If _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_DISPONIBLE = -1 Then
            _dispositivo.ModuloPesaje.EstablecerTiposCablePorApi()
        End If

        'Rellenamos el combo de tipo de sensor
        RellenarComboTipoSensor(Nothing, Nothing)

        'Establecemos el valor actual del tipo de sensor si el valor ha sido recibido.
        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, ProtocoloNG.Comando.Pesaje.cPESAJE_TIPO_SENS.ToString) Then
            ' Only applied once the value has been received. Until then it stays empty and the
            ' loop keeps asking for it.
            AsignarTipoSensorSeleccionado()
        End If
    End Sub

    ''' <summary>
    ''' Rellena el combo del tipo de sensor.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RellenarComboTipoSensor(ByVal sender As Object, ByVal e As ProtocoloNG.Delegates.ComandoEventArgs)
        ' Cleared on every call so that repeated events do not add duplicate entries.
        cboxTipoSensor.Items.Clear()

        'Si tenemos informados los tipos de sensores disponibles, rellenamos el combobox.
        'Si siguen con un valor -1, tal vez el dispositivo tenga una antigua versión que no lo soporte.
        If _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_DISPONIBLE <> -1 Then
            'Dejamos de esperar por el manejador en sucesivas ocasiones.
            RemoveHandler _dispositivo.ModuloPesaje.TipoSensorDisponibleChanged, AddressOf RellenarComboTipoSensor

            ' Each enum member whose bit is set in the available mask is added by name. A member
            ' with value 0 passes HasFlag for any mask.
            Dim enumValues As Array = System.Enum.GetValues(GetType(ProtocoloNG.Dispositivos.ModuloPesaje.TipoDeSensorEnum))
            For i As Integer = 0 To enumValues.Length - 1
                If (_dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_DISPONIBLE.HasFlag(enumValues(i))) Then
                    ' Names are stored because cboxTipoSensor_SelectedIndexChanged parses them
                    ' back with Enum.Parse.
                    cboxTipoSensor.Items.Add(enumValues(i).ToString)
                End If
            Next
        End If

    End Sub


    ''' <summary>
    ''' Both combos use OwnerDrawFixed, so without these DrawItem handlers their items would not be
    ''' painted.
    ''' </summary>
    Private Sub AplicarEstiloAlDibujarItem_Entero(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboxDiamCable.DrawItem
        MetodosAuxiliares.AplicarEstiloCombo(sender, e, ProtocoloNG.Tipos.ETipoDato.ENTERO)
    End Sub

    Private Sub AplicarEstiloAlDibujarItem_Cadena(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboxTipoSensor.DrawItem
        MetodosAuxiliares.AplicarEstiloCombo(sender, e, ProtocoloNG.Tipos.ETipoDato.CADENA)
    End Sub


    Private Sub RellenarComboDiametroCable(ByVal t As Type, ByVal enumSelecc As String)
        'Rellenamos el combo con las descripciones de la enumeración pasada por parámetro.
        cboxDiamCable.Enabled = True

        ' The combo holds enum descriptions, not names. That is why
        ' cboxDiamCable_SelectedIndexChanged rebuilds the member name before parsing.
        Dim lenumsDescriptions As List(Of String) = EnumExtensions.GetDescriptions(Nothing, t)

        If Not IsNothing(lenumsDescriptions) Then
            If cboxDiamCable.Items.Count > 0 And IsNothing(cboxDiamCable.DataSource) Then
                cboxDiamCable.Items.Clear()
            End If

            If Not IsNothing(cboxDiamCable.DataSource) Then cboxDiamCable.DataSource = Nothing

            For i As Integer = 0 To lenumsDescriptions.Count - 1
                cboxDiamCable.Items.Add(lenumsDescriptions(i))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Solicita al dispositivo que le informe de los tipos de cables aceptados.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SolicitarTipoCablePorApi()
        If Not IsNothing(_dispositivo) Then
            _dispositivo.ModuloPesaje.EstablecerTiposCablePorApi()
        End If
    End Sub

    ''' <summary>
    ''' Elimina los manejadores del dispositivo.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EliminarManejadores()
        If Not IsNothing(_dispositivo) And _dispositivo.PoseeCables Then
            RemoveHandler _dispositivo.ModuloPesaje.TipoSensorDisponibleChanged, AddressOf RellenarComboTipoSensor

            RemoveHandler _dispositivo.ModuloPesaje.TipoSensorChanged, AddressOf OnTipoSensorCambiado

            RemoveHandler _dispositivo.ModuloPesaje.TipoDiametroChanged, AddressOf OnTipoDiametroCambiado
            RemoveHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado

            RemoveHandler _dispositivo.ModuloPesaje.SuspensionChanged, AddressOf EstablecerSuspensionCambiada
            RemoveHandler _dispositivo.ModuloPesaje.ComandoNoReconocido, AddressOf OnComandoConError

            RemoveHandler pboxTipoSensor.ValorNoRecibido, AddressOf OnTipoSensorCambiado
            RemoveHandler pboxDiamCable.ValorNoRecibido, AddressOf OnTipoDiametroCambiado
        End If
    End Sub

    ''' <summary>
    ''' Clearing both values makes ValoresRecibidos false and makes the loop ask for both again.
    ''' </summary>
    Private Sub OnResetRealizado(sender As Object, e As EventArgs)
        _cbDiamCableSelectedItem = String.Empty
        _cbTipoSensorSelectedItem = String.Empty

        'Ocultamos todos los pictureboxes del expander.
        OcultarPictureBox(Me)
    End Sub

    ''' <summary>
    ''' Runs for TipoSensorChanged and also when the sensor icon reports ValorNoRecibido.
    ''' </summary>
    Private Sub OnTipoSensorCambiado(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNothing(_syncTipoSensor) Then
            Return
        End If


        SyncLock _syncTipoSensor

            'Si se está realizando una petición de cambiar el valor.
            If pboxTipoSensor.FechaPeticion <> Nothing And pboxTipoSensor.Visible Then
                'Si el valor del dispositivo coincide con el que se está estableciendo lo marcamos como Cambiado, en caso
                'contrario lo marcamos como Erroneo.
                pboxTipoSensor.Estado = If(_dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_ToString.Equals(_cbTipoSensorSelectedItem), PictureBoxToolsNG.EstadoPeticion.Cambiado, PictureBoxToolsNG.EstadoPeticion.Erroneo)
            End If

            AsignarTipoSensorSeleccionado()

            cboxTipoSensor.Enabled = True

            _solicitarDiametro = True

            'Marcamos que la suspensión ha cambiado, ya que, en caso de haber dejado de ser posible, ya no llegarán las tramas.
            _cambioSuspensionSolicitado = True

            'Ocultamos el picturebox del diámetro, puede que el tipo de sensor no permita cambiarlo.
            If pboxDiamCable.Visible Then pboxDiamCable.Visible = False

            ' Cleared so that the loop asks for the diameter that goes with the new type.
            _cbDiamCableSelectedItem = String.Empty

            'Pedimos el estado de suspensión
            _dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Pesaje.cPESAJE_DIAM, 0, {0, 0, 0, 0, 0}, True)
        End SyncLock
    End Sub

    ''' <summary>
    ''' RELE and CELULA_NO_ACTIVA get "-" and no list. Types without a branch leave t at Nothing, so
    ''' the diameter combo stays empty.
    ''' </summary>
    Private Sub GestionarTipoDiametro(ByVal tipoCable As ProtocoloNG.Dispositivos.ModuloPesaje.TipoDeSensorEnum)
        If cboxDiamCable.Items.Count > 0 Then cboxDiamCable.Items.Clear()

        'Obtenemos la enumeración del diámetro de sensor del tipo de cable
        Dim t As Type = Nothing
        Dim c As Boolean = True
        ' c is always True, so each branch runs exactly when its comparison holds.
        If c = (tipoCable = ProtocoloNG.Dispositivos.ModuloPesaje.TipoDeSensorEnum.RELE Or tipoCable = ProtocoloNG.Dispositivos.ModuloPesaje.TipoDeSensorEnum.CELULA_NO_ACTIVA) Then
            'Si el sensor es de releé o vacio
            _cbDiamCableSelectedItem = "-"
        ElseIf c = (tipoCable = ProtocoloNG.Dispositivos.ModuloPesaje.TipoDeSensorEnum.SWK) Then
            _cbDiamCableSelectedItem = EnumExtensions.GetDescription(Nothing, _dispositivo.ModuloPesaje.cPESAJE_DIAM_SWK)
            t = GetType(ProtocoloNG.Dispositivos.ModuloPesaje.DiametrosSWKEnum)
        ElseIf c = (tipoCable = ProtocoloNG.Dispositivos.ModuloPesaje.TipoDeSensorEnum.LCA) Then
            _cbDiamCableSelectedItem = EnumExtensions.GetDescription(Nothing, _dispositivo.ModuloPesaje.cPESAJE_DIAM_LCA)
            t = GetType(ProtocoloNG.Dispositivos.ModuloPesaje.DiametrosLCAEnum)
        ElseIf c = (tipoCable = ProtocoloNG.Dispositivos.ModuloPesaje.TipoDeSensorEnum.SWR) Then
            _cbDiamCableSelectedItem = EnumExtensions.GetDescription(Nothing, _dispositivo.ModuloPesaje.cPESAJE_DIAM_SWR)
            t = GetType(ProtocoloNG.Dispositivos.ModuloPesaje.DiametrosSWREnum)
        ElseIf c = (tipoCable = ProtocoloNG.Dispositivos.ModuloPesaje.TipoDeSensorEnum.RTM1) Then
            _cbDiamCableSelectedItem = EnumExtensions.GetDescription(Nothing, _dispositivo.ModuloPesaje.cPESAJE_DIAM_RTM_1)
            t = GetType(ProtocoloNG.Dispositivos.ModuloPesaje.DiametrosRTM1Enum)
        ElseIf c = (tipoCable = ProtocoloNG.Dispositivos.ModuloPesaje.TipoDeSensorEnum.RTM2) Then
            _cbDiamCableSelectedItem = EnumExtensions.GetDescription(Nothing, _dispositivo.ModuloPesaje.cPESAJE_DIAM_RTM_2)
            t = GetType(ProtocoloNG.Dispositivos.ModuloPesaje.DiametrosRTM2Enum)
        End If

        If Not IsNothing(t) Then
            'Rellenamos el combo de los diámetros.
            'Estableceremos en cada caso el valor de la variable _cbDiamCableSelectedItem
            RellenarComboDiametroCable(t, _cbDiamCableSelectedItem)
        End If

        'Si se ha cambiado el tipo de cable, este puede que ya no acepte el cable selecc, así que lo actualizamos
        If cboxDiamCable.Items.Count > 0 And cboxDiamCable.SelectedItem <> _cbDiamCableSelectedItem Then
            ' Detached so that selecting the device value does not send a diameter change.
            RemoveHandler cboxDiamCable.SelectedIndexChanged, AddressOf cboxDiamCable_SelectedIndexChanged

            'Establecemos el valor seleccionado del cable
            _cbDiamCableSelectedItem = _cbDiamCableSelectedItem


            cboxDiamCable.SelectedItem = _cbDiamCableSelectedItem
            AddHandler cboxDiamCable.SelectedIndexChanged, AddressOf cboxDiamCable_SelectedIndexChanged
        End If

        'Permitimos el cambio de valor de diámetro de cable si el modo es lineal, es decir, si tiene más de un modo
        'y no es releé ni vacío.
        cboxDiamCable.Enabled = Not _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS = ProtocoloNG.Dispositivos.ModuloPesaje.TipoDeSensorEnum.RELE And _
                    Not _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS = ProtocoloNG.Dispositivos.ModuloPesaje.TipoDeSensorEnum.CELULA_NO_ACTIVA
    End Sub

    ''' <summary>
    ''' Stops the loop from sending command 138 again.
    ''' </summary>
    Private Sub EstablecerSuspensionCambiada(ByVal sender As Object, ByVal e As System.EventArgs)
        If _cambioSuspensionSolicitado Then _cambioSuspensionSolicitado = False
    End Sub

    Private Sub OnTipoDiametroCambiado(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNothing(_syncDiametro) Then
            Return
        End If

        SyncLock _syncDiametro
            ' Rebuilt from the sensor type the device reports now, not from the combo.
            GestionarTipoDiametro(_dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS)

            ' Re-enables the combo that was disabled when the sensor type was changed.
            cboxTipoSensor.Enabled = True

            _solicitarDiametro = False

            If pboxDiamCable.FechaPeticion <> Nothing And pboxDiamCable.Visible Then
                pboxDiamCable.Estado = If(_diametroSeleccionado = _cbDiamCableSelectedItem, PictureBoxToolsNG.EstadoPeticion.Cambiado, PictureBoxToolsNG.EstadoPeticion.Erroneo)
            End If
        End SyncLock
    End Sub


    ''' <summary>
    ''' Modifica el tipo de cable seleccionado de la cé
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboxTipoSensor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboxTipoSensor.SelectedIndexChanged
        ' Skips reselecting the value that is already current, including the one set by
        ' AsignarTipoSensorSeleccionado.
        If Not String.IsNullOrWhiteSpace(cboxTipoSensor.SelectedItem) AndAlso Not cboxTipoSensor.SelectedItem.Equals(_cbTipoSensorSelectedItem) Then
            _cbTipoSensorSelectedItem = cboxTipoSensor.SelectedItem

            'Deshabilitar el combo mientras se reciban las respuestas del dispositivo al cambiar el tipo.
            cboxTipoSensor.Enabled = False

            'Cambio de tipo de sensor
            If Not IsNothing(cboxTipoSensor.SelectedItem) Then
                ' The item must be an exact TipoDeSensorEnum name, which RellenarComboTipoSensor
                ' guarantees.
                _dispositivo.ModuloPesaje.CambiarTipoCable([Enum].Parse(GetType(ProtocoloNG.Dispositivos.ModuloPesaje.TipoDeSensorEnum), _cbTipoSensorSelectedItem))
                pboxTipoSensor.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
            End If

            ' The diameter stays hidden and empty until the device confirms the new type.
            pboxDiamCable.Visible = False

            _solicitarDiametro = True

            _cbDiamCableSelectedItem = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Modifica el diámetro de cable seleccionado
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboxDiamCable_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboxDiamCable.SelectedIndexChanged

        Dim numDiametro As String = String.Empty

        'Actualizamos el valor de la suspensión.
        Dim suspension As String = _dispositivo.ModuloPesaje.ObtenerDiametroSensorSeleccionado

        'Validación con el valor anterior.
        If Not String.IsNullOrWhiteSpace(cboxTipoSensor.SelectedItem) AndAlso _cbDiamCableSelectedItem <> cboxDiamCable.SelectedItem Then
            'Actualizamos el valor del velocidad seleccionado anterior.
            _cbDiamCableSelectedItem = cboxDiamCable.SelectedItem

            ' "-" is the placeholder for relay or inactive cell, and nothing is sent for it.
            If Not String.IsNullOrWhiteSpace(_cbDiamCableSelectedItem) AndAlso _cbDiamCableSelectedItem <> "-" Then
                'Nos ha dado problema al interpretar el punto de la D y el número. Puede entenderlo como un decimal.
                If Not _cbDiamCableSelectedItem.Contains("Lineal") Then
                    ' Enum.Parse takes member names. Descriptions without "Lineal" get the "D"
                    ' prefix so they match the DiametrosxxxEnum names, and the ones with "Lineal"
                    ' are parsed as they are.
                    numDiametro = "D" & _cbDiamCableSelectedItem
                Else
                    numDiametro = _cbDiamCableSelectedItem
                End If

                Dim comando As Integer = 0
                Dim valor As Integer = 0
                ' Each sensor type has its own command: 149 for RTM1, 150 for RTM2 and 143 for the
                ' three linear types. Any other type leaves comando and valor at 0.
                Select Case _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_ToString
                    Case ProtocoloNG.Dispositivos.ModuloPesaje.TipoDeSensorEnum.RTM1.ToString
                        comando = 149
                        valor = [Enum].Parse(GetType(ProtocoloNG.Dispositivos.ModuloPesaje.DiametrosRTM1Enum), numDiametro)
                    Case ProtocoloNG.Dispositivos.ModuloPesaje.TipoDeSensorEnum.RTM2.ToString
                        comando = 150
                        valor = [Enum].Parse(GetType(ProtocoloNG.Dispositivos.ModuloPesaje.DiametrosRTM2Enum), numDiametro)
                    Case ProtocoloNG.Dispositivos.ModuloPesaje.TipoDeSensorEnum.LCA.ToString
                        comando = 143
                        ' LCA is mapped by list position, not by name: index 0 to 3 sends 11 to
                        ' 14, so the LCA list order must stay as it is. Any index above 3 leaves
                        ' valor at 0.
                        Select Case cboxDiamCable.SelectedIndex
                            Case 0
                                valor = 11
                            Case 1
                                valor = 12
                            Case 2
                                valor = 13
                            Case 3
                                valor = 14
                        End Select
                    Case ProtocoloNG.Dispositivos.ModuloPesaje.TipoDeSensorEnum.SWK.ToString
                        comando = 143
                        valor = [Enum].Parse(GetType(ProtocoloNG.Dispositivos.ModuloPesaje.DiametrosSWKEnum), numDiametro)
                    Case ProtocoloNG.Dispositivos.ModuloPesaje.TipoDeSensorEnum.SWR.ToString
                        comando = 143
                        valor = [Enum].Parse(GetType(ProtocoloNG.Dispositivos.ModuloPesaje.DiametrosSWREnum), numDiametro)
                End Select

                ' Stored before sending so that the answer can be compared with it.
                _diametroSeleccionado = cboxDiamCable.SelectedItem
                ' valor is converted to Byte with checked conversion, so a value above 255 raises
                ' OverflowException before anything is sent.
                _dispositivo.EnviarTrama(1, 0, 1, 0, comando, 0, {CType(valor, Byte), 0, 0, 0, 0}, True)

                pboxDiamCable.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando

                _solicitarDiametro = True

                ' Cleared so that the loop keeps asking for the diameter until the device answers.
                _cbDiamCableSelectedItem = String.Empty
            End If
        End If
    End Sub

#End Region

#Region "Métodos heredados"

    Public Sub AplicarIdioma(idioma As System.Globalization.CultureInfo) Implements IToolsNGExpander.AplicarIdioma

        ' Does nothing until the expander has been started on a device with cables.
        If IsNothing(_dispositivo) OrElse Not _dispositivo.PoseeCables OrElse Not _expanderInicializado Then Return

        ' This changes the culture of the calling thread, not only of this control.
        System.Threading.Thread.CurrentThread.CurrentCulture = idioma

        Label1.Text = Traducciones.Glob.ajuste_sensores
        lblDiametro.Text = Traducciones.Glob.diametro & ":"
        lblTipoSensor.Text = Traducciones.Glob.tipo_sensor & ":"
    End Sub

    Public Sub Iniciar(ByRef dispositivo As ProtocoloNG.Dispositivos.Dispositivo, Optional ByRef objetos() As Object = Nothing) Implements IToolsNGExpander.Iniciar

        ' A second call or a Nothing device only hides the control.
        If _expanderInicializado Or IsNothing(dispositivo) Then
            Visible = False
            Return
        End If

        'Si no dispone de la funcionalidad de cable, escondemos el expander de cables.
        If dispositivo.PoseeCables And dispositivo.ModuloInfo.cINFO_API_MENU = 10307 Then
            _dispositivo = dispositivo
            _expanderInicializado = True

            ' Handlers are attached before the initial values are read.
            AñadirManejadores()
            AsignarValoresIniciales()


            ' Icons stay hidden until a request shows them.
            OcultarPictureBox(Me)

            'Ponemos el código de comprobación de valores en el hilo.
            _bwComprobarValores = New System.ComponentModel.BackgroundWorker
            ' Required by CancelAsync in Parar. Without it CancelAsync throws
            ' InvalidOperationException.
            _bwComprobarValores.WorkerSupportsCancellation = True
            AddHandler _bwComprobarValores.DoWork, AddressOf ComprobarValores
            _tControlComprobarValores.Reset()
            _bwComprobarValores.RunWorkerAsync()

            lblDiametro.Select()

            Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de tipo de sensor iniciado", Nothing)
        End If

        ' Uses the same condition as the initialization above.
        Visible = dispositivo.PoseeCables And dispositivo.ModuloInfo.cINFO_API_MENU = 10307

    End Sub

    ''' <summary>
    ''' Para el expander.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Parar() Implements IToolsNGExpander.Parar

        'Si no se ha iniciado anteriormente
        If Not Iniciado Then Return

        ' Cleared first so that Iniciado is already false while teardown runs.
        _expanderInicializado = False
        EliminarManejadores()

        'Esperamos a que termine el hilo que comprueba los valores del expander,
        'pero esperaremos un máximo de 520 ms.
        If Not _tControlComprobarValores.WaitOne(TIEMPO_ESPERA_TERMINAR_WORKER) Then
            'En caso de no haber terminado, cancelamos el hilo sin esperar más. 
            Try
                If Not IsNothing(_bwComprobarValores) AndAlso _bwComprobarValores.IsBusy Then
                    _bwComprobarValores.CancelAsync()
                End If
            Catch ex As Exception
                Logger.Añadir(Logger.TipoMensaje.LERROR, "Hilo expander cadena y hold abortado.", ex, New System.Diagnostics.StackFrame(1, True))
            End Try
        End If

        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de tipo de sensor detenido", Nothing)
    End Sub

#End Region

End Class
