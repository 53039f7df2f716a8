Imports System.ComponentModel
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Threading
Imports ProtocoloNG
Imports ProtocoloNG.Delegates
Imports ProtocoloNG.Utiles
Imports ProtocoloNG.Dispositivos
Imports ProtocoloNG.Dispositivos.ModuloDisplayCabina
Imports ProtocoloNG.Tipos
Imports ToolsNG.My
Imports ToolsNG.My.Resources
Imports ToolsNG.MetodosAuxiliares

Public Class EDisplayCabina
    Implements IToolsNGExpander


#Region "CONSTANTES"
    Private Const THREAD_TIME As Integer = 150
    Public Const NOMBRE_WORKER_COMPROBAR_VALORES As String = "bckCompValDisplayCab"
    Private Const TIEMPO_ESPERA_TERMINAR_WORKER As Integer = 270
#End Region


#Region "VARIABLES"
    Private _dispositivo As Dispositivo
    ''' <summary>
    ''' A value of -1 means the device's display type is not known yet. While it is -1 the worker
    ''' asks for the type on every cycle, combo changes send no command, and each weight event
    ''' re-runs OnTipoDisplayCabinaRecibido.
    ''' </summary>
    Private _cbSelectedIndex As Integer = -1
    Private _expanderIniciado As Boolean = False
    ''' <summary>
    ''' Integer.MinValue can never be a computed bar value, so the first value always differs from
    ''' it and gets drawn.
    ''' </summary>
    Private _valorSalidaIncremental As Integer = Integer.MinValue
    ''' <summary>
    ''' The -1 values mark "not received yet". ModificarSalidaLed compares each status against
    ''' these, so the first real status is always drawn, and ComprobarValores keeps retrying while
    ''' either one is still -1.
    ''' </summary>
    Private _tipoSalidaSeleccionada As TipoDisplayCabina = CType(-1, TipoDisplayCabina)
    Private _estadoAlarmaCompleta As Alarma.Estado = CType(-1, Alarma.Estado)
    Private _estadoAlarmaSobrecarga As Alarma.Estado = CType(-1, Alarma.Estado)
    Private _bckComprobarValores As BackgroundWorker
    Private _tControlComprobarValores As New AutoResetEvent(False)
#End Region


#Region "PROPIEDADES"

    ''' <summary>
    ''' DLe indica al Manager del expander que toca actualización porque ha llegado nuevo valor de peso
    ''' </summary>
    ''' <value><c>true</c> si [actualizacion solicitada]; en caso contrario, <c>false</c>.</value>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Public Property ActualizacionSolicitada As Boolean = False Implements IToolsNGExpander.ActualizacionSolicitada

    ''' <summary>
    '''Marca si el valor o valores que gestiona el expander han sido recibidos para poder mostrarlo/s
    ''' </summary>
    ''' <value><c>true</c> si [valores recibidos]; en caso contrario, <c>false</c>.</value>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Public ReadOnly Property ValoresRecibidos As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            If IsNothing(_dispositivo) Or Me.Iniciado = False Then Return False

            If _dispositivo.ValorRecibido( _
                            _dispositivo.ModuloDisplayCabina, _
                            Comando.DispCabina.cDISP_CABIN.ToString) = False Then Return False

            Return True
        End Get
    End Property

    ''' <summary>
    ''' Si el expander está iniciado
    ''' </summary>
    ''' <value><c>true</c> si [iniciado]; en caso contrario, <c>false</c>.</value>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Public ReadOnly Property Iniciado As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return _expanderIniciado
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Traduce el control al idioma recibido
    ''' </summary>
    ''' <param name="idioma"></param>
    ''' <remarks></remarks>
    Public Sub AplicarIdioma(ByVal idioma As CultureInfo) Implements IToolsNGExpander.AplicarIdioma
        If IsNothing(_dispositivo) OrElse _dispositivo.PoseeDisplayCabina = False Or _
            _expanderIniciado = False Then Return

        ' This changes the culture of the calling thread for everything it does afterwards, not
        ' only for this control.
        Threading.Thread.CurrentThread.CurrentCulture = idioma

        ' The output label is only translated once the device's type is known.
        If Not _dispositivo.ModuloDisplayCabina.cDISP_CABIN = -1 Then _
            lblTipoSalida.Text = If(_dispositivo.ModuloDisplayCabina.cDISP_CABIN = TipoDisplayCabina.Incremental, _
                                    traducciones.Glob.salida_incremental, _
                                    traducciones.Glob.salida_led)

        lblSelecTipoDisplay.Text = traducciones.Glob.display_cabina & ": "

        lblCompleto.Text = traducciones.Glob.alarma_completo
        lblSobrecarga.Text = traducciones.Glob.alarma_sobrecarga
        ' The designer placed the overload LED after "Completo"; a longer full-load text would cover it,
        ' so the LED and its label move right of that label.
        pboxEstadoAlSobrecarga.Left = Math.Max(pboxEstadoAlSobrecarga.Left, lblCompleto.Right + 6)
        lblSobrecarga.Left = pboxEstadoAlSobrecarga.Right + 5
        lblTitulo.Text = traducciones.Glob.display_cabina
    End Sub

    ''' <summary>
    ''' Inicia el expander usado para poder modificar el display de la cabina del dispositivo que se ha pasado como parámetro
    ''' </summary>
    ''' <param name="dispositivo"></param>
    ''' <param name="objetos"></param>
    ''' <remarks></remarks>
    Public Sub Iniciar(ByRef dispositivo As Dispositivos.Dispositivo, Optional ByRef objetos() As Object = Nothing) Implements IToolsNGExpander.Iniciar

        ' A second call while already started hides the control and leaves the running instance as
        ' it is.
        If _expanderIniciado = True Or IsNothing(dispositivo) Then
            ' Si el expander ya está iniciado o no hay dispositivo no se inicia el expander y se oculta
            Me.Visible = False
            Return
        End If

        ' Si posee display de cabina
        If dispositivo.PoseeDisplayCabina Then
            ' asigna el dispositivo pasado por parámetro
            _dispositivo = dispositivo

            ' Se pone expanderIniciado en true porque ya se ha asignado el dispositivo
            ' y se necesita porque a continuación se llama a AsignarValoresIniciales que comprueba
            '  si el expander está iniciado antes de asignar valores iniciales al expander
            _expanderIniciado = True

            OcultarPictureBox(Me)

            ' solicitamos el tipo de display de cabina que tiene nuestro dispositivo
            _dispositivo.ModuloDisplayCabina.SolicitarTipoDisplayCabina()

            ' This needs _dispositivo and _expanderIniciado set first. Handlers and the worker are
            ' attached only after the initial values are in place.
            Me.AsignarValoresIniciales()

            ' Añadimos los manejadores de eventos del dispositivo
            AñadirManejadores()

            'Lanzamos un worker que se encargará de verificar periodicamente si los valores de los display han sido mostrados
            _bckComprobarValores = New BackgroundWorker
            ' ComprobarValores runs on a thread-pool thread, not the UI thread.
            AddHandler _bckComprobarValores.DoWork, AddressOf Me.ComprobarValores
            ' Without this, the CancelAsync call in Parar would throw InvalidOperationException.
            _bckComprobarValores.WorkerSupportsCancellation = True
            _tControlComprobarValores.Reset()
            _bckComprobarValores.RunWorkerAsync()

            Logger.Añadir(Logger.TipoMensaje.INFO, _
                          "ToolsNG-> Expander de display de cabina iniciado", _
                          CType(Nothing, StackFrame))

            Me.lblSelecTipoDisplay.Select()
        End If

        ' visibilidad
        Me.Visible = dispositivo.PoseeDisplayCabina
    End Sub

    ''' <summary>
    ''' Detiene el expander, eliminando los manejadores y cancelando el worker de comprobación
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Parar() Implements IToolsNGExpander.Parar
        If _expanderIniciado = False Then Return

        EliminarManejadores()

        ' Waits up to 270 ms, almost two 150 ms loop periods, for the signal that the worker loop
        ' has ended. Cancellation is requested only if that wait times out. The loop then stops at
        ' its next check, and Parar does not wait for that.
        If _tControlComprobarValores.WaitOne(TIEMPO_ESPERA_TERMINAR_WORKER) = False Then
            Try
                If Not IsNothing(_bckComprobarValores) AndAlso _bckComprobarValores.IsBusy Then _
                    _bckComprobarValores.CancelAsync()
            Catch ex As Exception
                Logger.Añadir(Logger.TipoMensaje.LERROR, _
                                "Hilo expander cadena y hold abortado.", ex, _
                                New StackFrame(1, True))
            End Try
        End If

        ' This is cleared last, so Iniciar accepts a new device only after the handlers are gone.
        _expanderIniciado = False

        Logger.Añadir(Logger.TipoMensaje.INFO, _
                      "ToolsNG-> Expander de display de cabina detenido", _
                      CType(Nothing, StackFrame))
    End Sub

    ''' <summary>
    ''' This also runs with Nothing arguments, from OnPesoActualChanged and from
    ''' picDisplayCabina.ValorNoRecibido. FechaPeticion equal to Nothing means the default Date,
    ''' which is the value the designer gives it. If the device reports a type different from the
    ''' one chosen in the combo, the status shows Error and the combo goes back to the device's
    ''' type.
    ''' </summary>
    Private Sub OnTipoDisplayCabinaRecibido(sender As Object, e As EventArgs)

        ' Obtener tipo recibido
        Dim tipo As TipoDisplayCabina = _dispositivo.ModuloDisplayCabina.cDISP_CABIN

        ' si el tipo recibido es con valor -1 salir
        If tipo = -1 Then Return

        ' Si ha llegado en respuesta al cambio de salida de cabina
        If picDisplayCabina.FechaPeticion <> Nothing Then
            ' Si el tipo recibido coincide con el tipo seleccionado en combo
            ' la petición se ha resuelto correctamente
            picDisplayCabina.Estado = If(tipo = cbDisplay.SelectedIndex, _
                                         PictureBoxToolsNG.EstadoPeticion.Correcto, _
                                         PictureBoxToolsNG.EstadoPeticion.Error)
        End If

        ' asignar al combo el tipo de display de cabina recibido del dispositivo si el combo contiene el tipo recibido
        If ExisteIndiceEnCombo(tipo, cbDisplay) Then

            ' The handler is detached while the index is set from code. Otherwise the handler
            ' would see an index different from _cbSelectedIndex and send the same type back to
            ' the device as a change command.
            RemoveHandler cbDisplay.SelectedIndexChanged, AddressOf cbDisplay_SelectedIndexChanged

            ' Asignar el tipo recibido al combo
            cbDisplay.SelectedIndex = tipo

            ' Asigno el _cbSelectedIndex al selectedIndex del combo
            _cbSelectedIndex = cbDisplay.SelectedIndex

            AddHandler cbDisplay.SelectedIndexChanged, AddressOf cbDisplay_SelectedIndexChanged

            ' habilitar el combo para que el usuario pueda cambiarla si lo desea.
            cbDisplay.Enabled = True

            ' Modificar la interface gráfica del expander en función del tipo de display que se ha recibido
            ModificarUISegunTipoDisplayCabina(tipo)
        End If

    End Sub

    ''' <summary>
    ''' Going back to -1 makes the worker ask for the type again, and blocks change commands until
    ''' the device reports its type.
    ''' </summary>
    Private Sub OnResetRealizado(sender As Object, e As EventArgs)

        ' resetear el selectedIndex del combo del expander
        _cbSelectedIndex = -1

        picDisplayCabina.Visible = False
    End Sub


    Private Sub OnPesoActualChanged(sender As Object, e As ComandoEventArgs)

        ' Keeps the previous type before it is overwritten below, so the check at the end can tell
        ' whether the device changed its display type.
        Dim tipoSalida As TipoDisplayCabina = _tipoSalidaSeleccionada
        Dim newSalidaIncremental As Integer

        If _dispositivo.ValorRecibido(_dispositivo.ModuloDisplayCabina, Comando.DispCabina.cDISP_CABIN.ToString) = False Then Return

        _tipoSalidaSeleccionada = _dispositivo.ModuloDisplayCabina.cDISP_CABIN

        ' si hay dispositivo cargado e índice de combo de cabina seleccionado
        ' válido
        If Not IsNothing(_dispositivo) AndAlso _cbSelectedIndex >= 0 Then

            ' si la salida incremental está seleccionada
            If _tipoSalidaSeleccionada = TipoDisplayCabina.Incremental Then

                ' Obtenemos el valor incremental
                If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_PESO_ACTUAL.ToString) AndAlso _
                        _dispositivo.ModuloPesaje.cPESAJE_PESO_ACTUAL <> 0 AndAlso _
                        _dispositivo.PoseeAlarmas AndAlso _
                        _dispositivo.Alarmas.Count > 0 AndAlso _
                        _dispositivo.Alarmas(0).cALARM_NIVEL <> 0 AndAlso _
                        _dispositivo.Alarmas(0).cALARM_NIVEL <> Single.MinValue Then

                    ' The value is the weight in tenths of the first alarm's level, rounded down.
                    ' For example, weight 452.6 rounds to 453, and with level 1000 that gives 4530
                    ' / 1000 = 4.53, which floors to 4. A weight equal to the level gives 10, and
                    ' a negative weight gives a negative value. Math.Round rounds halves to even,
                    ' so 452.5 becomes 452.
                    newSalidaIncremental = Math.Floor( _
                                            Math.Round(_dispositivo.ModuloPesaje.cPESAJE_PESO_ACTUAL) * _
                                                10 / _dispositivo.Alarmas(0).cALARM_NIVEL)

                    ' Comprobamos si el valor del incremental ha sido modificado con el valor recibido
                    If _valorSalidaIncremental = newSalidaIncremental Then Return

                    ' Guardamos el nuevo valor del incremental y modificamos la salida
                    _valorSalidaIncremental = newSalidaIncremental
                    ModificarSalidaIncremental(_valorSalidaIncremental)

                ElseIf _dispositivo.ModuloPesaje.cPESAJE_PESO_ACTUAL = 0 Or _
                    (_dispositivo.Alarmas.Count > 0 AndAlso _
                    _dispositivo.Alarmas(0).cALARM_NIVEL = 0) Then

                    ' resetear el valor de salida incremental si está a cero
                    _valorSalidaIncremental = 0
                    ' A value of 0 always draws fase_0, or fase_8 if the full alarm is active. It
                    ' also resets the cached value, so the next non-zero value is drawn.
                    ModificarSalidaIncremental(_valorSalidaIncremental)
                End If

            ElseIf Not tipoSalida = _tipoSalidaSeleccionada Then
                ' Si el tipo de salida es diferente al de LED lo modificamos
                ModificarSalidaLed(Nothing, Nothing)
            End If

        End If

        ' Comproba si el tipo de display ha sido modificado en el dispositivo
        If _tipoSalidaSeleccionada <> tipoSalida Or _
            _cbSelectedIndex = -1 Then _
            OnTipoDisplayCabinaRecibido(Nothing, Nothing)
    End Sub

    Private Sub OnComandoConError(sender As Object, e As ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError

    End Sub

    ''' <summary>
    ''' Comprueba si los valores de los display han sido mostrados por pantalla
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ComprobarValores()
        Dim worker As BackgroundWorker = _bckComprobarValores
        While Not IsNothing(worker) AndAlso _
                Not worker.CancellationPending


            ' While the type is unknown, the request is repeated every THREAD_TIME, so roughly 6
            ' or 7 times a second.
            If _cbSelectedIndex = -1 Then
                _dispositivo.ModuloDisplayCabina.SolicitarTipoDisplayCabina()
            End If

            If String.IsNullOrWhiteSpace(lblTipoSalida.Text) And _
                Not _dispositivo.ModuloDisplayCabina.cDISP_CABIN = -1 Then
                _dispositivo.ModuloDisplayCabina.SolicitarTipoDisplayCabina()
            End If


            ' ModificarSalidaLed does nothing until _tipoSalidaSeleccionada is SalLed. That field
            ' is only set on a weight event, so this retry has no effect before the first weight
            ' arrives.
            If _dispositivo.ModuloDisplayCabina.cDISP_CABIN = TipoDisplayCabina.Led And _
                    (_estadoAlarmaCompleta = -1 Or _estadoAlarmaSobrecarga = -1) And _
                     _dispositivo.Alarmas.Count > 0 Then
                Me.ModificarSalidaLed(Nothing, Nothing)

            End If

            Thread.Sleep(THREAD_TIME)
        End While

        ' This is set once when the loop ends, and is what Parar waits on.
        If worker Is _bckComprobarValores Then _tControlComprobarValores.Set()
    End Sub

#Region "MANEJADOR DE EVENTOS, PARA MODIFICAR LOS VALORES DEL EXPANDER"

#Region "INICIALIZACIONES"

    ''' <summary>
    ''' Asigna los valores iniciales a la interfaz del expander
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AsignarValoresIniciales()

        ' Rellenar el combo del display con el enum de los posibles tipos de display
        If cbDisplay.Items.Count = 0 Then
            ' Combo indexes are used directly as TipoDisplayCabina values, both when reading and
            ' when sending. This only holds while the enum values run 0, 1, 2… with no gaps, in
            ' the order GetValues returns them.
            Dim displayCabina As Array = [Enum].GetValues(GetType(TipoDisplayCabina))
            For idx As Integer = 0 To displayCabina.Length - 1
                cbDisplay.Items.Add(displayCabina(idx).ToString)
            Next
        End If

        ' Asigno el tipo de display conectado al dispositivo al combo
        If _dispositivo.ModuloDisplayCabina.TipoDisplayCabinaRecibido Then
            ' Same detach as in OnTipoDisplayCabinaRecibido, so that loading the device's type
            ' into the combo does not send a change command.
            RemoveHandler cbDisplay.SelectedIndexChanged, AddressOf cbDisplay_SelectedIndexChanged

            _cbSelectedIndex = _dispositivo.ModuloDisplayCabina.cDISP_CABIN

            ' Asignar el tipo de display que tiene conectado el dispositivo al combo
            cbDisplay.SelectedIndex = _cbSelectedIndex


            AddHandler cbDisplay.SelectedIndexChanged, AddressOf cbDisplay_SelectedIndexChanged

        End If

        ' Asigna valores de las alarmas tipo LED, en caso de que las haya
        If _dispositivo.ModuloDisplayCabina.TipoDisplayCabinaRecibido Then
            ' Status 1 lights the LED, and any other status shows it dark.
            If _dispositivo.ModuloDisplayCabina.cDISP_CABIN = TipoDisplayCabina.Led And _
                _dispositivo.Alarmas.Count <> 0 Then

                For indice As Integer = 0 To _dispositivo.Alarmas.Count - 1
                    If _dispositivo.Alarmas(indice).cALARM_NOMBRE = 0 Then
                        pboxEstadoAlCompleto.Image = If(_dispositivo.Alarmas(indice).cALARM_STATUS = 1, _
                                                     My.Resources.led_rojo, _
                                                         My.Resources.led_rojo_oscuro)
                        Debug.WriteLine("************ asignando la alarma de completo **************")
                    ElseIf _dispositivo.Alarmas(indice).cALARM_NOMBRE = 1 Then
                        pboxEstadoAlSobrecarga.Image = If(_dispositivo.Alarmas(indice).cALARM_STATUS = 1, _
                                                      My.Resources.led_rojo, My.Resources.led_rojo_oscuro)
                        Debug.WriteLine("********** asignando la alarma de sobrecarga ************")
                    End If
                Next
            Else
                ModificarUISegunTipoDisplayCabina(_dispositivo.ModuloDisplayCabina.cDISP_CABIN)
            End If

        End If

        ' This hides the bar even after the SalIncrem branch above showed it. It becomes visible
        ' again when OnTipoDisplayCabinaRecibido applies the type.
        pboxSalidaIncrem.Visible = False
    End Sub

#End Region

#Region "MANEJADORES DE EVENTOS"

    Private _manejadoresImagenesAñadidos As Boolean = False
    ''' <summary>
    ''' Añade los manejadores de eventos para el dispositivo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AñadirManejadores()
        AddHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado

        AddHandler _dispositivo.ModuloPesaje.PesoActualChanged, _
            AddressOf Me.OnPesoActualChanged

        AddHandler _dispositivo.ModuloAlarma.AlarmaStatusChanged, _
            AddressOf Me.ModificarSalidaLed

        AddHandler _dispositivo.ModuloDisplayCabina.TipoDisplayCabinaChanged, _
                AddressOf OnTipoDisplayCabinaRecibido
        AddHandler _dispositivo.ModuloDisplayCabina.ComandoNoReconocido, AddressOf OnComandoConError

        ' This flag is never cleared in this class, so this handler is attached at most once for
        ' the life of the control.
        If Not _manejadoresImagenesAñadidos Then
            _manejadoresImagenesAñadidos = True

            AddHandler picDisplayCabina.ValorNoRecibido, AddressOf OnTipoDisplayCabinaRecibido
        End If

    End Sub


    Private Sub EliminarManejadores()

        ' Elimina manejadores de eventos del cambio de reset
        RemoveHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado

        ' Elimina manejadores de eventos del cambio de valor recibido de pesaje peso actual del dispositivo
        RemoveHandler _dispositivo.ModuloPesaje.PesoActualChanged, _
            AddressOf Me.OnPesoActualChanged

        ' Elimina manejadores de eventos del cambio de valor recibido de las alarmas
        RemoveHandler _dispositivo.ModuloAlarma.AlarmaStatusChanged, _
            AddressOf Me.ModificarSalidaLed

        RemoveHandler picDisplayCabina.ValorNoRecibido, AddressOf OnTipoDisplayCabinaRecibido
        RemoveHandler _dispositivo.ModuloDisplayCabina.TipoDisplayCabinaChanged, AddressOf OnTipoDisplayCabinaRecibido
        RemoveHandler _dispositivo.ModuloDisplayCabina.ComandoNoReconocido, AddressOf OnComandoConError

    End Sub

    ''' <summary>
    ''' Modifica el estado de las salidas LED según el estado de las alarmas de completo y sobrecarga
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ModificarSalidaLed(ByVal sender As Object, ByVal e As EventArgs)

        ' Si el tipo de display de cabina seleccionado es el de Led
        If _tipoSalidaSeleccionada = TipoDisplayCabina.Led Then

            ' FirstOrDefault gives Nothing when no alarm has this name, and then the LED is left
            ' as it is. The image is only reassigned when the status changed.
            Dim alarmaLed As Alarma = _dispositivo.Alarmas.FirstOrDefault(Function(p) p.cALARM_NOMBRE = Alarma.TipoNombre.Completa)
            If Not IsNothing(alarmaLed) AndAlso alarmaLed.cALARM_STATUS <> _estadoAlarmaCompleta Then
                _estadoAlarmaCompleta = alarmaLed.cALARM_STATUS
                ' Modificar imagen Estado de la alarma completo
                MetodosAuxiliares.AsignarImagen(If(_estadoAlarmaCompleta = Alarma.Estado.Activada, My.Resources.led_rojo, _
                                                   My.Resources.led_rojo_oscuro), pboxEstadoAlCompleto)
            End If

            alarmaLed = _dispositivo.Alarmas.FirstOrDefault(Function(p) p.cALARM_NOMBRE = Alarma.TipoNombre.Sobrecarga)
            If Not IsNothing(alarmaLed) AndAlso alarmaLed.cALARM_STATUS <> _estadoAlarmaSobrecarga Then
                _estadoAlarmaSobrecarga = alarmaLed.cALARM_STATUS
                ' Modificar imagen Estado de la alarma sobrecarga
                MetodosAuxiliares.AsignarImagen(If(_estadoAlarmaSobrecarga = Alarma.Estado.Activada, My.Resources.led_rojo, _
                                                   My.Resources.led_rojo_oscuro), pboxEstadoAlSobrecarga)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Modifica la salida incremental 
    ''' </summary>
    ''' <param name="valorIncremental">valor del incremental cuya imagen se tiene que poner</param>
    ''' <remarks></remarks>
    Private Sub ModificarSalidaIncremental(ByVal valorIncremental As Integer)
        ' Si el dispositivo es válido y tiene una salida incremental
        If Not IsNothing(_dispositivo) AndAlso _
           _dispositivo.ModuloDisplayCabina.cDISP_CABIN = TipoDisplayCabina.Incremental Then

            ' Obtenemos las incidencias del dispositivo y mediante LinQ obtenemos la alarma de la campana y del incremental
            Dim alarmaIncremental As Alarma
            Dim alarmaCampana As Alarma

            ' These defaults are drawn when the device has no alarm of that kind.
            Dim imagenIncremental As Image = My.Resources.salida_incremental_fase_0
            Dim imagenCampana As Image = My.Resources.CAMPANA_DESHABILITADA
            alarmaIncremental = _dispositivo.Alarmas.FirstOrDefault(Function(p) p.cALARM_NOMBRE = Alarma.TipoNombre.Completa)

            If Not IsNothing(alarmaIncremental) Then
                ' An active full alarm shows the full bar whatever the count is. With an alarm
                ' level of 0 or below, the bar stays at fase_0.
                If alarmaIncremental.cALARM_STATUS = 1 Then  ' alarma arriba
                    imagenIncremental = My.Resources.salida_incremental_fase_8
                ElseIf alarmaIncremental.cALARM_NIVEL > 0 Then
                    ' alarma abajo el contador debe estar entre 1 y 9
                    Select Case valorIncremental
                        ' Mapping from value to image: 1–2 give fase_1, 3–4 give fase_2, then one
                        ' fase per value up to 9. Anything above 9 stays at fase_7, and 0 or below
                        ' gives fase_0.
                        Case 1
                            imagenIncremental = My.Resources.salida_incremental_fase_1
                        Case 2
                            imagenIncremental = My.Resources.salida_incremental_fase_1
                        Case 3
                            imagenIncremental = My.Resources.salida_incremental_fase_2
                        Case 4
                            imagenIncremental = My.Resources.salida_incremental_fase_2
                        Case 5
                            imagenIncremental = My.Resources.salida_incremental_fase_3
                        Case 6
                            imagenIncremental = My.Resources.salida_incremental_fase_4
                        Case 7
                            imagenIncremental = My.Resources.salida_incremental_fase_5
                        Case 8
                            imagenIncremental = My.Resources.salida_incremental_fase_6
                        Case 9
                            imagenIncremental = My.Resources.salida_incremental_fase_7
                        Case Is > 9
                            imagenIncremental = My.Resources.salida_incremental_fase_7
                        Case Else

                            imagenIncremental = My.Resources.salida_incremental_fase_0
                    End Select
                End If
            End If

            alarmaCampana = _dispositivo.Alarmas.FirstOrDefault(Function(p) p.cALARM_NOMBRE = Alarma.TipoNombre.Sobrecarga)
            If Not IsNothing(alarmaCampana) Then
                imagenCampana = If(alarmaCampana.cALARM_STATUS = 1, _
                                   My.Resources.CAMPANA_HABILITADA, My.Resources.CAMPANA_DESHABILITADA)
            End If


            If Not IsNothing(imagenIncremental) Then
                pboxSalidaIncrem.Image = imagenIncremental
            End If

            If Not IsNothing(imagenCampana) Then
                pboxCampana.Image = imagenCampana
            End If

        End If
    End Sub


    ''' <summary>
    ''' Ejecuta un procedimiento para cada picturebox del expander, si en dicho control no existiera tal picturebox se ejecutaría recursividad
    ''' </summary>
    ''' <param name="control">Control contenedor sobre el que iterar</param>
    ''' <remarks></remarks>
    Private Sub OcultarPictureBox(ByVal control As Control)

        If Not IsNothing(control.Controls) AndAlso _
                control.Controls.Count > 0 Then

            ' Every PictureBoxToolsNG at any depth is hidden, and all other controls are searched
            ' recursively.
            For Each ctl As Control In control.Controls
                If TypeOf ctl Is PictureBoxToolsNG Then
                    ctl.Visible = False
                Else
                    OcultarPictureBox(ctl)
                End If
            Next

        End If


    End Sub

    ''' <summary>
    ''' Modifica la interfaz gráfica del expander en función del tipo de display al que está conectado.
    ''' </summary>
    ''' <param name="tipo"></param>
    ''' <remarks></remarks>
    Private Sub ModificarUISegunTipoDisplayCabina(ByVal tipo As TipoDisplayCabina)
        ' For any other type no control changes, except that lblTipoSalida is made visible.
        Select Case tipo
            Case TipoDisplayCabina.Led
                lblTipoSalida.Text = traducciones.Glob.salida_led
                pboxCampana.Visible = False
                pboxSalidaIncrem.Visible = False

                ' Modifica la imagen de LED por la de alarma completa o sobrecarga 
                pboxEstadoAlCompleto.Visible = True
                pboxEstadoAlSobrecarga.Visible = True
                lblCompleto.Visible = True
                lblSobrecarga.Visible = True

            Case TipoDisplayCabina.Incremental
                lblTipoSalida.Text = traducciones.Glob.salida_incremental

                ' Modificación de la campana
                pboxCampana.Visible = True

                ' Modificar la imagen del display de salida incremental
                pboxSalidaIncrem.Visible = True

                ' Modificar la imagen para la alarma completa y alarma sobrecarga
                pboxEstadoAlCompleto.Visible = False
                pboxEstadoAlSobrecarga.Visible = False
                lblCompleto.Visible = False
                lblSobrecarga.Visible = False
        End Select
        lblTipoSalida.Visible = True
    End Sub

    ''' <summary>
    ''' Aplica el estilo necesario en un combo
    ''' </summary>
    ''' <param name="sender">combo sobre el que se aplica el cambio de imagen</param>
    ''' <param name="e">Evento que produce el cambio de estilo</param>
    ''' <remarks></remarks>
    Private Sub cbDisplay_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cbDisplay.DrawItem
        AplicarEstiloCombo(sender, e, ETipoDato.Cadena)
    End Sub

    ''' <summary>
    ''' Cuando se cambia el índice del combo Display se manda el comando de cambio del dispositivo siempre que el 
    ''' índuce seleccionado no sea igual al que tiene el display y el índice no sea -1
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cbDisplay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDisplay.SelectedIndexChanged


        ' A command is sent only once the device's type is known and the user picked a different
        ' entry.
        If Not (cbDisplay.SelectedIndex = _cbSelectedIndex) And _
            Not _cbSelectedIndex = -1 Then

            ' The combo stays disabled until OnTipoDisplayCabinaRecibido gets the device's answer
            ' and enables it again.
            cbDisplay.Enabled = False
            picDisplayCabina.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando

            _dispositivo.ModuloDisplayCabina.CambiarTipoDisplayCabina(cbDisplay.SelectedIndex)

            ' Asigno el _cbSelectedIndex al selectedIndex del combo
            _cbSelectedIndex = cbDisplay.SelectedIndex
        End If

    End Sub
#End Region



#End Region


End Class
