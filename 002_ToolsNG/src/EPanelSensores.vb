' Shows which load sensors of a weighing device deviate from the average sensor weight, so the
' user can adjust cable tension, or shows a single "tension correct" panel when none deviate.
' After Iniciar, a 150 ms timer starts a BackgroundWorker. Its DoWork builds one row per sensor
' (id, state, difference from the mean, percentage) and sorts the rows by difference. Its
' completion handler, running on the thread that started it, rebuilds the ControlSensor list when
' flagged, rechecks tension and copies the sorted rows into the controls. Device events only raise
' the rebuild flag, and an AutoResetEvent marks each finished cycle so Parar knows whether to
' cancel a running worker.
Imports Cynovan
Imports ProtocoloNG
Imports ProtocoloNG.Dispositivos
Imports ProtocoloNG.Delegates

Public Class EPanelSensores
    Implements IToolsNGExpander

#Region "PROPIEDADES"

    ''' <summary>
    ''' Indices into the four-element row {Id, estado, diferencia, porcentaje} that
    ''' ModificarPanelSensores builds for each sensor and AsignarValoresControlesSensores_Sync reads
    ''' back.
    ''' </summary>
    Private Const POSICION_ID_SENSOR As Integer = 0
    Private Const POSICION_ESTADO_SENSOR As Integer = 1
    Private Const POSICION_DIFERENCIA_RESPECTO_PESO_MEDIO As Integer = 2
    Private Const POSICION_PORCENTAJE_DESVIACION As Integer = 3
    ''' <summary>
    ''' Timer interval in milliseconds; a tick that finds the worker still busy is skipped, so
    ''' cycles never overlap.
    ''' </summary>
    Private Const TIEMPO_ESPERA_ACTUALIZAR_VALORES As Integer = 150

    Private Const VALOR_MINIMO_REPRESENTAR_GRAFICO As Integer = 5

    Public Const NOMBRE_WORKER_ASIGNAR_VALORES As String = "bckAsignarValores"

    Private _idioma As Globalization.CultureInfo
    Private _expanderIniciado As Boolean = False
    Private _dispositivo As Dispositivo
    Private _listaControlSensores As New List(Of ControlSensor)
    ''' <summary>
    ''' Holds -1 until AsignarValoresIniciales parses the chosen gross or net weight type from the
    ''' settings.
    ''' </summary>
    Private _datoMostrado As DatosSensores.EDatoMostrado = -1
    ''' <summary>
    ''' Allowed deviation in percent, read from settings; a sensor whose absolute percentage is at
    ''' or below it gets its control hidden.
    ''' </summary>
    Private _desvPermitida As Integer = -1
    Private _bwAsignarValoresControles As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Written on the worker thread and read on the UI thread. It is a deferred LINQ ordering, so
    ''' every Count or ElementAtOrDefault call re-enumerates and re-sorts the underlying list.
    ''' </summary>
    Private _listaOrdenadaSensores As Linq.IOrderedEnumerable(Of Object)
    ''' <summary>
    ''' Raised by device events when the sensor count or a sensor state changes; consumed by
    ''' GenerarListaSensores at the next completed cycle, which clears it.
    ''' </summary>
    Private _dibujarSensores As Boolean = False
    Private _isTensionCorrecta As Boolean = False
    Private _datosSensores As DatosSensores
    Private _timerActualizarValores As New Timer
    ''' <summary>
    ''' Reset when DoWork starts and set when the completion handler finishes, so a non-signalled
    ''' state means a cycle is in progress.
    ''' </summary>
    Private _tControlActualizarValores As New Threading.AutoResetEvent(False)


    <ComponentModel.Browsable(False)> _
    Public Property ActualizacionSolicitada As Boolean = False _
        Implements IToolsNGExpander.ActualizacionSolicitada

    <ComponentModel.Browsable(False)> _
    Public ReadOnly Property Iniciado As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return Me._expanderIniciado
        End Get
    End Property

    <ComponentModel.Browsable(False)> _
    Public ReadOnly Property ValoresRecibidos As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            ' Always reports values as received.
            Return True
        End Get
    End Property

#End Region

#Region "MÉTODOS PÚBLICOS"

    ''' <summary>
    ''' Wires the worker and timer once, but the timer is started only by Iniciar.
    ''' </summary>
    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        panelContenido.Size = expPasos.Size

        ' Establecemos los permisos para las opciones del backgroundworker
        _bwAsignarValoresControles.WorkerSupportsCancellation = True
        ' The handlers take no parameters; VB's relaxed delegate conversion accepts them for these
        ' event signatures.
        AddHandler _bwAsignarValoresControles.RunWorkerCompleted, AddressOf AsignarControlesPorEstadoTension
        AddHandler _bwAsignarValoresControles.DoWork, AddressOf ModificarPanelSensores

        If Not IsNothing(_timerActualizarValores) Then
            _timerActualizarValores.Interval = TIEMPO_ESPERA_ACTUALIZAR_VALORES
            AddHandler _timerActualizarValores.Tick, AddressOf IniciarWorkerActualizarValores
        End If


    End Sub

    ''' <summary>
    ''' The culture is kept for ControlSensor instances created later by GenerarListaSensores;
    ''' controls already in the panel are updated here.
    ''' </summary>
    Public Sub AplicarIdioma(ByVal idioma As Globalization.CultureInfo) Implements IToolsNGExpander.AplicarIdioma
        _idioma = idioma

        Me.lblTitulo.Text = Traducciones.Glob.pasos_para_ajustar
        Me.lblTensionOk.Text = Traducciones.Glob.tension_cables_correcta

        Dim item As ControlSensor = Nothing
        For i As Integer = 0 To (Me.panelContenido.Controls.Count - 1)
            If TypeOf (Me.panelContenido.Controls.Item(i)) Is ControlSensor Then
                item = Me.panelContenido.Controls.Item(i)
                item.AplicarIdioma(_idioma)
            End If
        Next
    End Sub

    ''' <summary>
    ''' A second call, or a call without a device, does nothing. Handlers and initial controls are
    ''' set up before the timer starts, so the first tick already finds controls to fill.
    ''' </summary>
    Public Sub Iniciar(ByRef dispositivo As Dispositivo, Optional ByRef objetos() As Object = Nothing) Implements IToolsNGExpander.Iniciar

        If Me._expanderIniciado Or IsNothing(dispositivo) Then Exit Sub
        ' Marcar como iniciado
        Me._expanderIniciado = True

        ' Inicializar variables internas del expander
        Me._dispositivo = dispositivo

        Me.AñadirManejadores()
        Me.AsignarValoresIniciales()

        If Not IsNothing(_timerActualizarValores) Then _timerActualizarValores.Start()

        ' Recreated if missing and cleared, so Parar treats the expander as mid-cycle until the
        ' first completion handler sets it.
        If IsNothing(_tControlActualizarValores) Then _tControlActualizarValores = New Threading.AutoResetEvent(False)
        _tControlActualizarValores.Reset()

    End Sub

    ''' <summary>
    ''' Reverses Iniciar: stops the timer, detaches the device handlers and cancels the worker only
    ''' when a cycle has not yet signalled completion.
    ''' </summary>
    Public Sub Parar() Implements IToolsNGExpander.Parar

        Dim ex As Exception

        If Not _expanderIniciado Then Exit Sub
        _expanderIniciado = False

        'Detenemos el timer
        MetodosAuxiliares.DetenerTimer(_timerActualizarValores)

        ' Detaches from the sensors currently in the device list, which must be the same objects
        ' AñadirManejadores attached to.
        RemoveHandler _dispositivo.ModuloPesaje.NumSensoresChanged, AddressOf EstablecerPintarSensores
        For i = 0 To _dispositivo.Sensores.Count - 1
            RemoveHandler _dispositivo.Sensores(i).EstadoChanged, AddressOf EstablecerPintarSensores
        Next

        'Deteniendo el hilo que se encarga de actualizar los sensores
        If Not _tControlActualizarValores.WaitOne(0) Then
            ' Only reached if no cycle has finished since the last one started.
            Try
                If Not IsNothing(_bwAsignarValoresControles) AndAlso _bwAsignarValoresControles.IsBusy Then _bwAsignarValoresControles.CancelAsync()
            Catch ex
                Logger.Añadir(Logger.TipoMensaje.LERROR, "Detenido el expander del panel de sensores (abortado).", ex, New StackFrame(1, True))
            End Try
        End If

        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de ajuste de sensores detenido")
    End Sub

    Private Sub IToolsNGExpander_OnComandoConError(sender As Object, e As ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError

    End Sub

#End Region

#Region "MÉTODOS PRIVADOS"

    ''' <summary>
    ''' Runs on every timer tick; the IsBusy check keeps at most one cycle running.
    ''' </summary>
    Private Sub IniciarWorkerActualizarValores()
        If IsNothing(_bwAsignarValoresControles) OrElse _
            _bwAsignarValoresControles.IsBusy _
        Then Exit Sub
        _bwAsignarValoresControles.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Copies the sorted rows into the controls by position and decides, per sensor, whether its
    ''' control is shown and in which direction.
    ''' </summary>
    Private Sub AsignarValoresControlesSensores_Sync()

        Dim iteradorSensores As Integer = Nothing

        ' Skipped when there are no rows, when a rebuild is pending (the controls are about to be
        ' replaced) or when cancellation has been requested.
        If (Not IsNothing(_listaOrdenadaSensores) AndAlso _listaOrdenadaSensores.Count <> 0) AndAlso Not _dibujarSensores AndAlso Not _bwAsignarValoresControles.CancellationPending Then

            SyncLock _listaControlSensores


                SyncLock _listaOrdenadaSensores
                    For iteradorSensores = 0 To _listaOrdenadaSensores.Count - 1
                        ' Control i receives the i-th sorted row, so the first control shows the
                        ' sensor with the largest positive difference; this needs at least as many
                        ' controls as rows.
                        With _listaControlSensores(iteradorSensores)
                            .SensorId = _listaOrdenadaSensores.ElementAtOrDefault(iteradorSensores)(POSICION_ID_SENSOR)
                            ' Both values are shown as rounded magnitudes, e.g. a difference of
                            ' -14.6 is shown as 15; the sign is kept separately in
                            ' CantidadPositiva.
                            .PesoMostrado = CSng(Math.Round(Math.Abs(_listaOrdenadaSensores.ElementAtOrDefault(iteradorSensores)(2)), 0))
                            .PorcentajeDesviacion = CSng(Math.Round(Math.Abs(_listaOrdenadaSensores.ElementAtOrDefault(iteradorSensores)(3)), 0))

                            ' Hidden when within tolerance or when the sensor state is not OK,
                            ' e.g. with a tolerance of 5, a row at -4 percent is hidden and one at
                            ' 7 percent is shown.
                            If Math.Abs(_listaOrdenadaSensores.ElementAtOrDefault(iteradorSensores)(POSICION_PORCENTAJE_DESVIACION)) <= _desvPermitida _
                                OrElse _listaOrdenadaSensores.ElementAtOrDefault(iteradorSensores)(POSICION_ESTADO_SENSOR) <> ProtocoloNG.Dispositivos.Sensor.EstadoSensor.OK Then

                                If _listaControlSensores(iteradorSensores).Visible Then
                                    _listaControlSensores(iteradorSensores).ModificarVisibilidad(False)
                                End If

                            Else
                                ' A positive percentage sets CantidadPositiva to False and a
                                ' negative one sets it to True; a percentage of exactly zero
                                ' reaches neither branch and leaves the control unchanged.
                                If _listaOrdenadaSensores.ElementAtOrDefault(iteradorSensores)(POSICION_PORCENTAJE_DESVIACION) > 0 Then
                                    If Not _listaControlSensores(iteradorSensores).Visible Then
                                        _listaControlSensores(iteradorSensores).ModificarVisibilidad(True)
                                    End If
                                    _listaControlSensores(iteradorSensores).CantidadPositiva = False
                                ElseIf _listaOrdenadaSensores.ElementAtOrDefault(iteradorSensores)(POSICION_PORCENTAJE_DESVIACION) < 0 Then
                                    If Not _listaControlSensores(iteradorSensores).Visible Then
                                        _listaControlSensores(iteradorSensores).ModificarVisibilidad(True)
                                    End If
                                    _listaControlSensores(iteradorSensores).CantidadPositiva = True
                                End If
                            End If
                        End With
                    Next iteradorSensores
                End SyncLock
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' Worker completion handler: it runs on the UI thread when the timer starts the worker, so it
    ''' may touch controls.
    ''' </summary>
    Private Sub AsignarControlesPorEstadoTension()

        ' Salimos si hay que parar
        If _bwAsignarValoresControles.CancellationPending Then Exit Sub

        'Si hay que generar los sensores los generamos
        If _dibujarSensores Then
            GenerarListaSensores()
        End If

        'Calculamos los datos de los sensores
        _datosSensores = DatosSensores.Calcular(_dispositivo)
        Dim isTensionCorrectaTMP As Boolean = DatosSensores.ComprobarTensionCables(_dispositivo, Me._datoMostrado, Me._desvPermitida, _datosSensores)
        ' Panel visibility is changed only when the tension result flips, avoiding repeated layout
        ' work on each 150 ms cycle.
        If _isTensionCorrecta <> isTensionCorrectaTMP Then
            If isTensionCorrectaTMP Then
                Me.panelTensionOk.Visible = True
                Me.panelContenido.Visible = False
            Else
                Me.panelContenido.Visible = True
                Me.panelTensionOk.Visible = False
                Me.panelContenido.Height = expPasos.Height
            End If
        End If
        _isTensionCorrecta = isTensionCorrectaTMP


        'Panel para mostrar la tensión de los cables, o los pasos de ajuste de cables
        If Not _isTensionCorrecta Then
            AsignarValoresControlesSensores_Sync()
        End If

        ' Signals Parar that this cycle is complete; the cancellation exit above returns without
        ' signalling.
        _tControlActualizarValores.Set()
    End Sub

    ''' <summary>
    ''' Same decision as the periodic cycle, but it sets the panels unconditionally on start.
    ''' </summary>
    Private Sub AsignarValoresIniciales()
        ' Enum.Parse throws if the stored name is not a member of EDatoMostrado.
        Me._datoMostrado = [Enum].Parse(GetType(DatosSensores.EDatoMostrado), My.Settings.DatoMostrado)
        Me._desvPermitida = CInt(My.Settings.DesviacionPermitida)

        'Añadimos los controles SensorResultado
        Me.GenerarListaSensores()

        'Calculamos los datos de los sensores
        Me._datosSensores = DatosSensores.Calcular(Me._dispositivo)

        'Panel para mostrar la tensión de los cables, o los pasos de ajuste de cables
        Dim tensionCorrecta As Boolean = DatosSensores.ComprobarTensionCables(Me._dispositivo, Me._datoMostrado, Me._desvPermitida, Me._datosSensores)
        If tensionCorrecta Then
            Me.panelTensionOk.Visible = True
            Me.panelContenido.Visible = False
        Else
            Me.panelContenido.Visible = True
            Me.panelTensionOk.Visible = False

            Me.AsignarValoresControlesSensores_Sync()
        End If

    End Sub

    ''' <summary>
    ''' Only sets a Boolean, so device events may call it from any thread without touching controls.
    ''' </summary>
    Private Sub EstablecerPintarSensores(ByVal sender As Object, ByVal e As EventArgs)
        _dibujarSensores = True
    End Sub

    Private Sub AñadirManejadores()
        ' Runs before the null check below, so it relies on Iniciar having rejected a missing
        ' device.
        AddHandler _dispositivo.ModuloPesaje.NumSensoresChanged, AddressOf EstablecerPintarSensores

        If Not IsNothing(_dispositivo) AndAlso _dispositivo.Sensores.Count > 0 Then
            For i = 0 To _dispositivo.Sensores.Count - 1
                AddHandler _dispositivo.Sensores(i).EstadoChanged, AddressOf EstablecerPintarSensores
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds one ControlSensor per device sensor under the list lock, so the sync method never
    ''' reads a half-built list.
    ''' </summary>
    Private Sub GenerarListaSensores()

        If IsNothing(_listaControlSensores) Then Exit Sub

        SyncLock _listaControlSensores
            For i = _listaControlSensores.Count - 1 To 0 Step -1
                Dim controlEliminado As ControlSensor = Me._listaControlSensores(i)
                Me._listaControlSensores.RemoveAt(i)
                ' Removes by index, assuming panelContenido holds only these controls and in the
                ' same order as the list.
                Me.panelContenido.Controls.RemoveAt(i)
                controlEliminado.Dispose()
            Next

            Dim control As ControlSensor = Nothing
            For i = 0 To Me._dispositivo.Sensores.Count - 1
                control = New ControlSensor(Me._dispositivo, Me._idioma, i)
                ' The last control is drawn without a separator line.
                If i = (Me._dispositivo.Sensores.Count - 1) Then
                    control.DibujarLineaSeparadora = False
                End If
                Me._listaControlSensores.Add(control)
                Me.panelContenido.Controls.Add(Me._listaControlSensores(i))
                Me._listaControlSensores(i).Dock = DockStyle.Top
            Next

            For iteradorSensores = 0 To _listaControlSensores.Count - 1
                ' Ordenamos los botones de los sensores
                MetodosAuxiliares.BringControlToFront(_listaControlSensores(iteradorSensores))
            Next

            ' Ya hemos generado los controles
            ' Pues lo marcamos como que ya no hay que volver a generarlos
            _dibujarSensores = False

            ' Keeps the sensor panel as tall as the expander after the controls change.
            Me.panelSensores.Height = expPasos.Height

        End SyncLock
    End Sub

    ''' <summary>
    ''' DoWork, on the worker thread: builds rows for the sensors and publishes them sorted into
    ''' _listaOrdenadaSensores.
    ''' </summary>
    Private Sub ModificarPanelSensores()

        ' Salimos si esta pendiente pararse
        If _bwAsignarValoresControles.CancellationPending Then Exit Sub

        ' Cleared at the start of each cycle and set again at the end of
        ' AsignarControlesPorEstadoTension, so Parar can tell whether a cycle is in progress.
        _tControlActualizarValores.Reset()


        ' Ordenar sensores por la grafica de barras
        Dim pesoSensor As Single = Single.MinValue

        Dim cuenta As Integer = 0

        Dim esTensionCorrecta As Boolean = True

        Dim difDNeto As Single = 0.0F
        Dim porcDDNeto As Single = 0.0F

        Dim valorMinimoDibujarSensor As Integer = VALOR_MINIMO_REPRESENTAR_GRAFICO

        Dim datosCalculados As DatosSensores = Nothing

        Dim listaSensores() As Object

        If Not IsNothing(_listaControlSensores) AndAlso _listaControlSensores.Count > 0 Then

            ' Sized by the module's configured sensor count; sensors beyond it are dropped by the
            ' index check below, and unused slots stay Nothing until the RemoveAll below removes
            ' them.
            ReDim listaSensores(0 To _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES - 1)

            For i = 0 To Me._dispositivo.Sensores.Count - 1

                ' Averages are recomputed from the device on each iteration.
                datosCalculados = DatosSensores.Calcular(Me._dispositivo)

                pesoSensor = If(Me._datoMostrado = DatosSensores.EDatoMostrado.PesoBruto, _
                            Me._dispositivo.Sensores(i).cPESAJE_PESO_BRUTO_SENSORES, _
                            Me._dispositivo.Sensores(i).cPESAJE_PESO_NETO_SENSORES)

                ' Differences are computed only for sensors with state 0 and a weight that is not
                ' Single.MinValue.
                If Me._dispositivo.Sensores(i).cPESAJE_ESTADO_SENSOR = 0 And pesoSensor <> Single.MinValue Then
                    difDNeto = 0.0F
                    porcDDNeto = 0.0F

                    If Me._datoMostrado = DatosSensores.EDatoMostrado.PesoNeto Then
                        difDNeto = Me._dispositivo.Sensores(i).cPESAJE_PESO_NETO_SENSORES - datosCalculados.Peso_neto_medio

                        ' E.g. net 120 with mean 100 gives a difference of 20 and 100*20/100 = 20
                        ' percent; a difference of 8 is not above 10, so the percentage stays 0.
                        If (datosCalculados.Peso_neto_medio <> 0.0F) And (difDNeto <> 0.0F) And Math.Abs(difDNeto) > 10 Then
                            porcDDNeto = 100.0F * difDNeto / Math.Abs(datosCalculados.Peso_neto_medio)
                        Else
                            porcDDNeto = 0.0F
                        End If
                    Else
                        difDNeto = Me._dispositivo.Sensores(i).cPESAJE_PESO_BRUTO_SENSORES - datosCalculados.Peso_bruto_medio
                        If (datosCalculados.Peso_bruto_medio <> 0.0F) And (difDNeto <> 0.0F) And Math.Abs(difDNeto) > 10 Then
                            porcDDNeto = 100.0F * difDNeto / Math.Abs(datosCalculados.Peso_bruto_medio)
                        Else
                            porcDDNeto = 0.0F
                        End If
                    End If
                End If

                If i < listaSensores.Count Then
                    listaSensores(i) = {_dispositivo.Sensores(i).Id, _dispositivo.Sensores(i).cPESAJE_ESTADO_SENSOR, difDNeto, porcDDNeto}
                    cuenta += 1
                End If
            Next

            Dim listaSensoresOrdenados = New List(Of Object)
            listaSensoresOrdenados.AddRange(listaSensores)

            Dim listaSensoresNoOrdenados = New List(Of Object)
            listaSensoresNoOrdenados.AddRange(listaSensores)

            listaSensoresNoOrdenados.RemoveAll(Function(p) p Is Nothing)
            ' Sorted by rounded difference, largest first, e.g. differences 20, -15 and 3 come out
            ' as 20, 3, -15.
            _listaOrdenadaSensores = listaSensoresNoOrdenados.OrderByDescending(Function(p) Math.Round(p(POSICION_DIFERENCIA_RESPECTO_PESO_MEDIO), 0))

        End If ' Fin > si has generado algún sensor

    End Sub

    Private Sub expPasos_SizeChanged(sender As Object, e As EventArgs) Handles expPasos.SizeChanged
        Me.panelSensores.Height = expPasos.Height
    End Sub

    Private Sub EPanelSensores_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        'Redimensionamos el alto del panel principal
        If Not IsNothing(Me.Parent) Then
            For i As Integer = 0 To (Me.Parent.Controls.Count - 1)
                If Me.Parent.Controls.Item(i) Is Me Then
                    ' Stretches the expander to the bottom of the parent, e.g. a parent 600 high
                    ' with this control at Y = 120 gives 480.
                    Me.expPasos.Height = Me.Parent.Height - Me.Parent.Controls.Item(i).Location.Y
                    Exit Sub
                End If
            Next
        End If
    End Sub

#End Region
End Class
