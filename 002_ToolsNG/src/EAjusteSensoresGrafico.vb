' Shows a bar chart for a weighing device of how far each sensor's gross or net weight deviates,
' in percent, from the average, with dashed lines at the allowed deviation and a cable-tension
' status label. Iniciar builds the chart points and reads the settings. It then starts a Windows
' Forms timer whose ticks launch the background worker only when it is idle. On the worker thread
' CalcularValoresGrafico recomputes the sensor data and fills _parametrosGrafico with one entry
' per chart point to change. RunWorkerCompleted then runs AsignarValoresGrafico on the UI thread
' to apply those entries, rescale the Y axis and refresh the tension status. Parar stops the timer
' and cancels any cycle still running.
Imports ProtocoloNG
Imports ProtocoloNG.Dispositivos.Modulos.Pesaje
Imports ProtocoloNG.ProtocoloCalibracionNG
Imports System.Threading

Public Class EAjusteSensoresGrafico
    Implements IToolsNGExpander

#Region "Declaraciones"

    ''' <summary>
    ''' Bar colour for sensors outside the allowed deviation, also used for error labels and the
    ''' incorrect-tension text.
    ''' </summary>
    Public COLOR_VALOR_PESO_ERROR As Color = Color.FromArgb(230, 8, 11)
    Public COLOR_VALOR_PESO_OK As Color = Color.FromArgb(99, 217, 102)

    ''' <summary>
    ''' Timer interval in milliseconds between attempts to start a new calculation cycle.
    ''' </summary>
    Const TIEMPO_ESPERA_ACTUALIZAR_VALORES As Integer = 150
    ''' <summary>
    ''' Smallest bar height, in percent, drawn for a working sensor, so that near-zero deviations
    ''' still show a visible bar.
    ''' </summary>
    Const VALOR_MINIMO_REPRESENTAR_GRAFICO As Integer = 2
    Const NOMBRE_HILO_CALCULAR_VALORES As String = "HiloAjusteSensGrafico"
    Public Const NOMBRE_WORKER_VALORES_GRAF As String = "bckGestionarValoresGraf"

    Private _expanderIniciado As Boolean = False
    Private _dispositivo As Dispositivos.Dispositivo

    Private _datoMostrado As DatosSensores.EDatoMostrado
    Private _isTensionAnteriorCorrecta As Boolean = False

    Private _bckGestionarValoresGrafico As New System.ComponentModel.BackgroundWorker
    Private _parametrosGrafico As New Generic.List(Of ParametrosGrafico)

    ''' <summary>
    ''' Allowed deviation in percent, read from settings in Iniciar. It sets the bar colour
    ''' threshold, the heights of series 1 and 2, and a floor for the axis range.
    ''' </summary>
    Private _desvPermitida As Integer = Integer.MinValue

    ''' <summary>
    ''' Y axis bounds applied in AsignarValoresGrafico. HallarValoresMaxMinGrafico recomputes them
    ''' each cycle as a symmetric pair.
    ''' </summary>
    Private _valorMaxGrafico As Integer = 20
    Private _valorMinGrafico As Integer = -20

    Private _idioma As Globalization.CultureInfo

    Private _datosSensores As DatosSensores

    Private _timerIniciarGestionarValoresGraf As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Reset when a worker cycle starts and set when its results have been applied, so Parar can
    ''' test whether a cycle is still pending.
    ''' </summary>
    Private _tControlWorkerGrafico As New AutoResetEvent(False)


    ''' <summary>
    ''' Describes one pending change to a chart point: which series, which point index, the Y value,
    ''' the bar colour and an optional label. Entries are built on the worker thread and consumed on
    ''' the UI thread.
    ''' </summary>
    Public Class ParametrosGrafico
        Public Property Valor As Integer
        Public Property Serie As Integer
        Public Property IndiceElemento As Integer
        Public Property ColorEtiqueta As Drawing.Color
        Public Property Etiqueta As String
        Public Property Color As Drawing.Color

        Public Sub New(ByVal valor As Integer, ByVal indiceElemento As Integer, ByVal colorBarra As Drawing.Color,
                       Optional ByVal serie As Integer = -1, Optional ByVal etiqueta As String = Nothing, Optional ByVal colorEtiqueta As Drawing.Color = Nothing)
            Me.Valor = valor
            Me.IndiceElemento = indiceElemento
            Me.Color = colorBarra
            ' A negative series number falls back to series 0, the sensor bars, and a missing
            ' label becomes a single space.
            Me.Serie = If(serie < 0, 0, serie)
            Me.Etiqueta = If(IsNothing(etiqueta), " ", etiqueta)
            Me.ColorEtiqueta = If(IsNothing(colorEtiqueta), Drawing.Color.Black, colorEtiqueta)
        End Sub

    End Class

#End Region

#Region "Eventos"

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property Iniciado() As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return _expanderIniciado
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property ValoresRecibidos() As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            ' Always reports true, as this expander computes its own values on each timer cycle
            ' rather than waiting for a reply.
            Return True
        End Get
    End Property

    ' Indica si los valores del Expander han sido cargados y no necesita volver a reclamarlos
    <System.ComponentModel.Browsable(False)>
    Public Property ActualizacionSolicitada() As Boolean = False Implements IToolsNGExpander.ActualizacionSolicitada

#End Region

#Region "Metodos"

    Public Sub New()
        InitializeComponent()

        ' Cancellation support lets Parar call CancelAsync. Both handlers use relaxed delegate
        ' signatures, so they take no sender or event arguments.
        _bckGestionarValoresGrafico.WorkerSupportsCancellation = True
        AddHandler _bckGestionarValoresGrafico.DoWork, AddressOf CalcularValoresGrafico
        AddHandler _bckGestionarValoresGrafico.RunWorkerCompleted, AddressOf AsignarValoresGrafico

        AddHandler _timerIniciarGestionarValoresGraf.Tick, AddressOf IniciarWorkerGestionarValoresGrafico
        _timerIniciarGestionarValoresGraf.Interval = TIEMPO_ESPERA_ACTUALIZAR_VALORES
    End Sub

    '''<summary>
    '''Carga el contenido de un expander
    '''</summary>
    '''<param name = "dispositivo">objecto a mostrar en el expander</param>
    '''<param name = "objetos">objetos opcionales para ser utilizados por ciertos expanders</param>
    Public Sub Iniciar(ByRef dispositivo As ProtocoloNG.Dispositivos.Dispositivo, Optional ByRef objetos() As Object = Nothing) Implements IToolsNGExpander.Iniciar
        ' A second call, or a call with no device, is ignored. The expander can be started only
        ' once.
        If _expanderIniciado = True Or IsNothing(dispositivo) Then
            Return
        End If

        _expanderIniciado = True
        _dispositivo = dispositivo
        ' The setting holds the enum member name, which is parsed into the value that selects
        ' gross or net weights for every later calculation.
        _datoMostrado = DirectCast([Enum].Parse(GetType(DatosSensores.EDatoMostrado), My.Settings.DatoMostrado), DatosSensores.EDatoMostrado)
        _desvPermitida = My.Settings.DesviacionPermitida

        ' The chart points must exist before the first worker cycle, because AsignarValoresGrafico
        ' updates points by index and never adds them.
        InicializarGrafico()

        AsignarValoresIniciales()

        ' Only after the chart and initial status are ready does the periodic refresh begin.
        _timerIniciarGestionarValoresGraf.Start()
    End Sub

    '''<summary>
    '''Detiene los procesos en paralelo y visualizar cambios en el expander
    '''</summary>
    Public Sub Parar() Implements IToolsNGExpander.Parar
        If Not _expanderIniciado Then
            Return
        End If

        ' Stopping the timer first prevents a new cycle from being launched after the cancellation
        ' below.
        MetodosAuxiliares.DetenerTimer(_timerIniciarGestionarValoresGraf)

        ' The cycle's end sets the event on this thread, so waiting could not see it: a worker
        ' still busy since the last Reset is cancelled at once.
        If Not _tControlWorkerGrafico.WaitOne(0) Then
            Try
                If Not IsNothing(_bckGestionarValoresGrafico) AndAlso _bckGestionarValoresGrafico.IsBusy Then
                    _bckGestionarValoresGrafico.CancelAsync()
                End If
            Catch ex As Exception
                Logger.Añadir(Logger.TipoMensaje.LERROR, "Deteniendo el expander del grafico de ajuste de sensores.", ex, New StackFrame(1, True))
            End Try
        End If
    End Sub

    '''<summary>
    '''Asigna un nuevo idioma a un expander
    '''</summary>
    '''<param name = "idioma"></param>
    '''<remarks></remarks>
    Public Sub AplicarIdioma(ByVal idioma As System.Globalization.CultureInfo) Implements IToolsNGExpander.AplicarIdioma
        lblTitulo.Text = Traducciones.Glob.grafico

        ' The label text follows the last known tension state, so changing language keeps the
        ' state shown.
        lblTensionCables.Text = If(_isTensionAnteriorCorrecta, Traducciones.Glob.tension_cables_correcta, Traducciones.Glob.tension_cables_incorrecta)

        ' Stored so that AsignarTensionCables can switch the thread's UI culture before reading
        ' translated strings.
        _idioma = idioma
    End Sub

    '''<summary>
    '''evento procesar ComandoError para los comandos enviados desde un expander
    '''</summary>
    '''<param name = "sender"></param>
    '''<param name = "e"></param>
    '''<remarks></remarks>
    Private Sub OnComandoConError(ByVal sender As Object, ByVal e As Delegates.ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError

    End Sub

    Private Sub IniciarWorkerGestionarValoresGrafico()
        ' Each tick starts a cycle only when the previous one has finished, so cycles never
        ' overlap and run at most once per timer interval.
        If Not _bckGestionarValoresGrafico.IsBusy Then
            _bckGestionarValoresGrafico.RunWorkerAsync()
        End If
    End Sub

#Region "Funciones expander tipo grafico"

    ' Funcion: Inicializa los valores del grafico
    Private Sub InicializarGrafico()
        chartSensores.Series(0).Points.Clear()
        chartSensores.Series(1).Points.Clear()
        chartSensores.Series(2).Points.Clear()
        chartSensores.Series(3).Points.Clear()

        ' Every series gets one point per possible sensor slot, labelled "#1", "#2" and so on.
        ' Later updates address these points by zero-based index.
        For i = 1 To _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES
            chartSensores.Series(0).Points.AddXY("#" & i, 0)
            chartSensores.Series(1).Points.AddXY("#" & i, 0)
            chartSensores.Series(2).Points.AddXY("#" & i, 0)
            chartSensores.Series(3).Points.AddXY("#" & i, 0)
        Next

        chartSensores.Series(0).YValueType = DataVisualization.Charting.ChartValueType.Int32
        chartSensores.Series(0).Color = Color.LightSteelBlue
        chartSensores.Series(0).XValueType = DataVisualization.Charting.ChartValueType.Int32

        ' Series 1 and 2 are dashed step lines drawn at plus and minus the allowed deviation,
        ' while series 3 is a solid step line.
        With chartSensores.Series(2)
            .ChartType = DataVisualization.Charting.SeriesChartType.StepLine
            .Color = Color.DimGray
            .BorderWidth = 1
            .BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Dash
        End With

        With chartSensores.Series(1)
            .ChartType = DataVisualization.Charting.SeriesChartType.StepLine
            .Color = Color.DimGray
            .BorderWidth = 1
            .BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Dash
        End With

        With chartSensores.Series(3)
            .ChartType = DataVisualization.Charting.SeriesChartType.StepLine
            .Color = Color.DimGray
            .BorderWidth = 1
        End With
    End Sub

    ''' <summary>
    ''' Inicializa los valores iniciales del Expander.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AsignarValoresIniciales()
        ' Computes the sensor data once at start so the tension label is correct before the first
        ' timer cycle completes.
        _datosSensores = DatosSensores.Calcular(_dispositivo)
        _isTensionAnteriorCorrecta = DatosSensores.ComprobarTensionCables(_dispositivo, _datoMostrado, _desvPermitida, _datosSensores)
        AsignarTensionCables()
    End Sub

    Private Sub AsignarValoresGrafico()
        ' A cancelled cycle leaves the chart untouched.
        If _bckGestionarValoresGrafico.CancellationPending Then
            Return
        End If

        ' Nothing is applied when the worker produced no entries or the chart has no window handle
        ' yet.
        If (IsNothing(_parametrosGrafico) OrElse _parametrosGrafico.Count <= 0) Or
            Not chartSensores.IsHandleCreated Then

            Return
        End If

        ' Entries are applied in list order, so a later entry for the same series and point
        ' overwrites an earlier one.
        SyncLock _parametrosGrafico
            Dim parGraf As ParametrosGrafico = Nothing
            For index = 0 To _parametrosGrafico.Count - 1
                parGraf = _parametrosGrafico(index)

                ' The series and point-count checks keep entries for series the chart lacks from
                ' being applied.
                If Not IsNothing(chartSensores.Series(parGraf.Serie).Points) AndAlso chartSensores.Series.Count > parGraf.Serie AndAlso chartSensores.Series(parGraf.Serie).Points.Count > 0 Then
                    chartSensores.Series(parGraf.Serie).Points(parGraf.IndiceElemento).SetValueY(New Object() {parGraf.Valor})

                    If Not IsNothing(parGraf.Etiqueta) Then
                        chartSensores.Series(parGraf.Serie).Points(parGraf.IndiceElemento).Label = parGraf.Etiqueta
                    End If

                    If parGraf.ColorEtiqueta <> Nothing Then
                        chartSensores.Series(parGraf.Serie).Points(parGraf.IndiceElemento).LabelForeColor = parGraf.ColorEtiqueta
                    End If

                    If chartSensores.ChartAreas.Count > 0 Then
                        chartSensores.Series(parGraf.Serie).Points(parGraf.IndiceElemento).Color = parGraf.Color
                    End If
                End If
            Next
        End SyncLock

        If Not IsNothing(chartSensores) AndAlso chartSensores.IsHandleCreated AndAlso chartSensores.ChartAreas.Count > 0 Then
            ' Integer.MinValue serves as an "unset" marker, so the axis keeps its previous bound
            ' in that case.
            If _valorMaxGrafico <> Integer.MinValue Then
                chartSensores.ChartAreas(0).AxisY.Maximum = _valorMaxGrafico
            End If

            If _valorMinGrafico <> Integer.MinValue Then
                chartSensores.ChartAreas(0).AxisY.Minimum = _valorMinGrafico
            End If
        End If

        ' The tension check uses _datosSensores from the cycle just finished. The label and icon
        ' are redrawn only when the result differs from the last state shown.
        Dim tensionCorrecta As Boolean = DatosSensores.ComprobarTensionCables(_dispositivo, _datoMostrado, _desvPermitida, _datosSensores)
        If tensionCorrecta <> _isTensionAnteriorCorrecta Then
            _isTensionAnteriorCorrecta = tensionCorrecta
            AsignarTensionCables()
        End If

        _tControlWorkerGrafico.Set()
    End Sub

    '''<summary>
    '''Calcular los valores máximos y mínimos del grafico
    '''</summary>
    '''<param name="max"></param>
    '''<param name="min"></param>
    '''<param name="listaTmpPesos"></param>
    '''<remarks></remarks>
    Private Sub HallarValoresMaxMinGrafico(ByRef max As Integer, ByRef min As Integer, listaTmpPesos As Generic.List(Of Generic.KeyValuePair(Of Integer, Single)))
        If listaTmpPesos.Count > 0 Then
            ' The maximum is taken over absolute values, so a large negative deviation also widens
            ' the range. Each Single is rounded when stored in the Integer parameters.
            max = listaTmpPesos.Max(Function(p) Math.Abs(p.Value))

            min = listaTmpPesos.Min(Function(p) p.Value)
        End If

        ' Without data, max is still Integer.MinValue and falls back to 50. Otherwise a 30% margin
        ' is added, for example 12 becomes 12 + 3.6, rounded to 16.
        If max <> Integer.MinValue And max <> 0 Then
            max += (max * 0.3)
        Else
            max = 50
        End If

        ' The range must reach past the allowed deviation plus 30%. For example, with a deviation
        ' of 10, min becomes -13 whenever it is above -10.
        If max < _desvPermitida Then
            max = _desvPermitida + (_desvPermitida * 0.3)
        End If

        If min > -_desvPermitida Then
            min = (-_desvPermitida) - (_desvPermitida * 0.3)
        End If

        ' At least ±30 is always shown. Continuing the example, max 16 rises to 30.
        If max < 30 Then
            max = 30
        End If

        If min = Integer.MinValue Then
            min = -max
        End If

        ' The larger magnitude of max and min is rounded up to the next multiple of 10 and
        ' mirrored, so the axis is symmetric. For example, 30 stays ±30, while 43 gives ±50.
        Dim cent As Integer = Math.Abs(If(Math.Abs(max) > Math.Abs(min), max, min))
        While cent Mod 10 <> 0
            cent += 1
        End While

        _valorMaxGrafico = Math.Abs(cent)
        _valorMinGrafico = -Math.Abs(cent)
        max = _valorMaxGrafico
        min = _valorMinGrafico
    End Sub

    ' Función/Evento: Calcula los nuevo valores de valor de carga y porcentaje de carga
    ' que mostrará el grafico
    Private Sub CalcularValoresGrafico()
        If _bckGestionarValoresGrafico.CancellationPending Then
            Return
        End If

        ' Cleared at the start of each cycle and set again at the end of AsignarValoresGrafico, so
        ' Parar can tell whether a cycle is in progress.
        _tControlWorkerGrafico.Reset()

        ' Sensor data is refreshed on the worker thread. It supplies the average weight here and
        ' is reused by the tension check on the UI thread.
        _datosSensores = DatosSensores.Calcular(_dispositivo)

        Dim datoSensor As Single = Single.MinValue
        Dim porcentaje As Single = Single.MinValue
        Dim pesoTotalLineal As Single = Single.MinValue
        Dim listaTmpPesos As New Generic.List(Of Generic.KeyValuePair(Of Integer, Single))
        Dim valorCalculadoMaximoMostrar As Integer = Integer.MinValue
        Dim valorCalculadoMinimoMostrar As Integer = Integer.MinValue
        Dim valorCalculadoMaxMinDefinitivo As Single = Single.MinValue

        If Not IsNothing(_parametrosGrafico) Then
            ' The previous cycle's entries are discarded, so each cycle rebuilds the full set of
            ' point updates.
            _parametrosGrafico.Clear()
        End If

        If Not IsNothing(listaTmpPesos) Then
            listaTmpPesos.Clear()
        End If

        ' This average is the reference each sensor is compared against.
        pesoTotalLineal = If(_datoMostrado = DatosSensores.EDatoMostrado.PesoBruto, _datosSensores.Peso_bruto_medio, _datosSensores.Peso_neto_medio)

        For index = 0 To _dispositivo.Sensores.Count - 1
            datoSensor = If(_datoMostrado = DatosSensores.EDatoMostrado.PesoBruto, _dispositivo.Sensores(index).cPESAJE_PESO_BRUTO_SENSORES,
                                                                                   _dispositivo.Sensores(index).cPESAJE_PESO_NETO_SENSORES)

            ' Only sensors in the OK state produce a percentage. Sensors in the ERROR state get a
            ' separate bar below, and other states get no entry.
            If _dispositivo.Sensores(index).cPESAJE_ESTADO_SENSOR = ProtocoloNG.Dispositivos.Sensor.EstadoSensor.OK Then
                If pesoTotalLineal = 0 Then
                    porcentaje = 0
                Else
                    ' Relative deviation from the average. For example, with an average of 250, a
                    ' sensor at 275 gives +10% and one at 225 gives -10%. A zero average yields 0%
                    ' instead of dividing by zero.
                    porcentaje = ((datoSensor - pesoTotalLineal) / pesoTotalLineal) * 100
                End If

                ' The sign is forced by comparing the sensor with the average, not taken from the
                ' division. With a negative average such as -100, a sensor at -90 computes -10 but
                ' is shown as +10 because it is above the average.
                valorCalculadoMaxMinDefinitivo = If(datoSensor > pesoTotalLineal, Math.Abs(porcentaje), -Math.Abs(porcentaje))
                listaTmpPesos.Add(New Generic.KeyValuePair(Of Integer, Single)(index, valorCalculadoMaxMinDefinitivo))
            End If
        Next

        ' Also updates the axis bound fields as a side effect. The returned max is used below to
        ' place error bars.
        HallarValoresMaxMinGrafico(valorCalculadoMaximoMostrar, valorCalculadoMinimoMostrar, listaTmpPesos)

        If listaTmpPesos.Count > 0 Then
            Dim valor As Integer
            Dim colorCarga As Drawing.Color = COLOR_VALOR_PESO_OK
            ' True when no sensor is more than 2% above the average. In that case every bar is
            ' drawn at ±2 and only the labels carry the real values.
            Dim esPesoMenor As Boolean = Not listaTmpPesos.Any(Function(p) p.Value > VALOR_MINIMO_REPRESENTAR_GRAFICO)

            For index = 0 To listaTmpPesos.Count - 1
                ' Green when the deviation lies within ±|allowed deviation|, otherwise red. The
                ' colour uses the unrounded value.
                colorCarga = If(listaTmpPesos(index).Value <= Math.Abs(_desvPermitida) And listaTmpPesos(index).Value >= -Math.Abs(_desvPermitida),
                                COLOR_VALOR_PESO_OK, COLOR_VALOR_PESO_ERROR)

                valor = listaTmpPesos(index).Value

                If esPesoMenor Then
                    If listaTmpPesos(index).Value >= 0 Then
                        valor = VALOR_MINIMO_REPRESENTAR_GRAFICO
                    Else
                        valor = -VALOR_MINIMO_REPRESENTAR_GRAFICO
                    End If
                Else
                    ' Bars smaller than 2% are raised to ±2 with their sign kept, so they remain
                    ' visible. The label still shows the real figure.
                    If Math.Abs(valor) < VALOR_MINIMO_REPRESENTAR_GRAFICO Then
                        valor = If(valor < 0, -VALOR_MINIMO_REPRESENTAR_GRAFICO, VALOR_MINIMO_REPRESENTAR_GRAFICO)
                    End If
                End If

                ' The label rounds away from zero: 10.2 becomes "11 %" and -3.4 becomes "-4 %".
                _parametrosGrafico.Add(New ParametrosGrafico(valor, listaTmpPesos(index).Key, colorCarga, 0, If(listaTmpPesos(index).Value >= 0, Math.Ceiling(listaTmpPesos(index).Value), Math.Floor(listaTmpPesos(index).Value)) & " %", Drawing.Color.Black))
            Next
        End If

        For index = 0 To _dispositivo.Sensores.Count - 1
            If _dispositivo.Sensores(index).cPESAJE_ESTADO_SENSOR = ProtocoloNG.Dispositivos.Sensor.EstadoSensor.ERROR Then
                ' A failed sensor gets a grey bar at 70% of the axis maximum, for example 21 when
                ' the maximum is 30. Its label combines the error text with the numeric sensor
                ' state.
                _parametrosGrafico.Add(New ParametrosGrafico(valorCalculadoMaximoMostrar - (Math.Abs(valorCalculadoMaximoMostrar) * 0.3), index, Drawing.Color.Gray, 0, Traducciones.Glob.err & CInt(_dispositivo.Sensores(index).cPESAJE_ESTADO_SENSOR).ToString, COLOR_VALOR_PESO_ERROR))
            End If
        Next

        ' With several sensors, unused slots are zeroed and every slot gets the deviation lines,
        ' series 1 at +deviation and series 2 at -deviation. With one sensor or none, slots after
        ' the first are zeroed and no deviation lines are drawn.
        If _dispositivo.Sensores.Count > 1 Then
            For indice As Integer = 0 To _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES - 1
                If indice >= _dispositivo.Sensores.Count Then
                    _parametrosGrafico.Add(New ParametrosGrafico(0, indice, Drawing.Color.Black, 0, " ", Drawing.Color.Black))
                End If

                _parametrosGrafico.Add(New ParametrosGrafico(_desvPermitida, indice, Drawing.Color.Black, 1, " ", Drawing.Color.Black))
                _parametrosGrafico.Add(New ParametrosGrafico(-_desvPermitida, indice, Drawing.Color.Black, 2, " ", Drawing.Color.Black))
            Next
        Else
            For indice As Integer = 1 To _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES - 1
                _parametrosGrafico.Add(New ParametrosGrafico(0, indice, Drawing.Color.Black, 0, " ", Drawing.Color.Black))
            Next
        End If
    End Sub

    ' Procedimiento que asigna el estado (error o ok) de la tensión de cables
    Private Sub AsignarTensionCables()
        If Not IsNothing(_idioma) Then
            ' Translated strings below resolve through the current UI culture, so the thread is
            ' switched to the stored language first.
            System.Threading.Thread.CurrentThread.CurrentUICulture = _idioma
        End If

        If Not _isTensionAnteriorCorrecta Then
            pboxEstado.Image = My.Resources.ERR
            lblTensionCables.Text = Traducciones.Glob.tension_cables_incorrecta
            lblTensionCables.ForeColor = COLOR_VALOR_PESO_ERROR
        Else
            pboxEstado.Image = My.Resources.OK
            lblTensionCables.Text = Traducciones.Glob.tension_cables_correcta
            lblTensionCables.ForeColor = Color.Black
        End If

        ' Right-aligns the label 17 pixels inside the chart's right edge and places the icon 2
        ' pixels to its left. This is recomputed each time because the text width changes with
        ' state and language.
        Dim posX As Integer = chartSensores.Location.X + chartSensores.Width - lblTensionCables.Width - 17
        lblTensionCables.Location = New Point(posX, lblTensionCables.Location.Y)
        pboxEstado.Location = New Point(lblTensionCables.Location.X - pboxEstado.Width - 2, pboxEstado.Location.Y)
    End Sub

#End Region
#End Region

End Class
