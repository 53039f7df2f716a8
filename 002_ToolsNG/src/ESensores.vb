Imports ProtocoloNG
Imports ProtocoloNG.Comando
Imports System.ComponentModel

''' <summary>
''' User control that shows the per-sensor weights of a weighing device as a bar chart with
''' allowed-deviation lines, along with totals, the sensor count and the cable-tension status. Two
''' BackgroundWorkers drive it. One polls the device in a loop and sends request frames. The other
''' is restarted by a Windows Forms timer; it rebuilds a list of ParametrosGrafico from the sensor
''' readings and, on completion, applies that list to the chart and text boxes. Iniciar must run
''' first, and Parar unhooks the device events, stops the timer and cancels both workers.
''' </summary>
Public Class ESensores
    Implements IESensores
    Implements IToolsNGExpander

#Region " ATRIBUTOS ----------------------------------------- "

    Private Const SEPARADOR_MILES As String = ","
    Private Const NOMBRE_HILO_COMPROBAR_VALORES As String = "Expander Sensores Sync" ' Estado interno del trabajador
    Private Const NOMBRE_HILO_COMPROBAR_NUM_MAX_SENSORES As String = "ExpSensores NumMax Sync" ' Estado interno del trabajador
    ''' <summary>
    ''' Milliseconds. This is both the pause between passes of the polling loop and the timer
    ''' interval that restarts the graph worker, so the chart refreshes about every 100 ms.
    ''' </summary>
    Private Const TIEMPO_ESPERA_ACTUALIZAR_VALORES As Int32 = 100
    Public Const TIEMPO_ESPERA_NUM_MAX_SENSORES As Int32 = 100
    Public COLOR_VALOR_PESO_OK As Color = Color.FromArgb(99, 217, 102)
    Public COLOR_VALOR_PESO_ERROR As Color = Color.FromArgb(230, 8, 11)
    Public Const VALOR_MINIMO_GRAFICO As Integer = 5
    ''' <summary>
    ''' Compared with a DateDiff in whole seconds using a strict greater-than, so the streaming
    ''' request is resent once more than five full seconds have passed, which is every six seconds.
    ''' </summary>
    Private Const TIEMPO_ESPERA_ENVIAR_SOLICITUD_PESOS As Integer = 5
    ''' <summary>
    ''' Kept as text because chart custom properties such as PixelPointWidth take string values.
    ''' </summary>
    Public Const ANCHO_BARRAS_GRAFICO As String = "35"
    ''' <summary>
    ''' Milliseconds that Parar waits for the polling loop to signal its end before it asks the
    ''' worker to cancel.
    ''' </summary>
    Private Const TIEMPO_ESPERA_TERMINAR_WORKER As Integer = 200
    Private Const TIEMPO_PETICION_PESAJE_SIN_COMP As Integer = 1
    Public Const NOMBRE_WORKER_COMPROBAR_VALORES As String = "bckCompValoresSens"
    Public Const NOMBRE_WORKER_ASIGNAR_VALORES_GRAFICO As String = "bckAsignarValoresGrafico"

    Private _dispositivo As Dispositivos.Dispositivo = Nothing
    Private _detenerComprobarNumMaxSensores As Boolean = False
    Private _expanderInicializado As Boolean = False
    Private _manejadoresImagenesAñadidos As Boolean = False
    ''' <summary>
    ''' -1 means the display mode has not been loaded from settings yet. Iniciar parses it from
    ''' My.Settings.DatoMostrado, and the combo box index, the enum value and this field are kept
    ''' equal.
    ''' </summary>
    Private _datoMostrado As DatosSensores.EDatoMostrado = -1
    ''' <summary>
    ''' Int32.MinValue means no weight command has been chosen yet; while it holds that value, the
    ''' polling loop does not send the streaming request.
    ''' </summary>
    Private _valorCmdPesoSolicitado As Integer = Integer.MinValue
    ''' <summary>
    ''' Allowed deviation in percent. The default is replaced by the saved setting in
    ''' AsignarValoresIniciales and by every value applied from the text box.
    ''' </summary>
    Private _desviacionPermitida As Single = 5
    Private _isTensionCablesCorrecta As Boolean
    ''' <summary>
    ''' Rounded bar heights of series 0 from the last graph calculation. They decide whether the
    ''' deviation lines are placed at the band limits and whether cable tension is rechecked when
    ''' the mode changes.
    ''' </summary>
    Private _valoresMostrados As New List(Of Single)
    Private _maxDesvPos As Single = Single.MinValue
    Private _pesoMaxPermitidoSensor As Integer = Int32.MinValue
    Private _pesoMinPermitidoSensor As Integer = Int32.MinValue
    Private _numeroInfinito As String = String.Empty
    ''' <summary>
    ''' Result of the latest DatosSensores.Calcular call, which is made inside the graph worker; it
    ''' is Nothing until the first calculation has run.
    ''' </summary>
    Private _datosSensores As DatosSensores = Nothing
    Private _cantidadMaxSensoresRecibida As Boolean = False
    Private _syncIniciarGrafico As New Object
    Private _firstTimeTensionShown As Boolean = True
    Private _imagenGrafico As Byte()
    ''' <summary>
    ''' Set when an Enter in the deviation box applies a value, so that the Leave handler stops
    ''' rewriting the box with the stored deviation.
    ''' </summary>
    Private _desvPermitidaIsChanging As Boolean = False
    ''' <summary>
    ''' Mirror of the characters typed into the deviation box, kept by the KeyPress handler so it
    ''' can refuse a second decimal point.
    ''' </summary>
    Private _desvPermitidaEscrita As String = String.Empty
    ''' <summary>
    ''' Graph worker: DoWork runs CalcularValoresGrafico and RunWorkerCompleted runs AsignarDatos.
    ''' The timer restarts it whenever it is idle.
    ''' </summary>
    Private _bckAsignarValoresGrafico As New BackgroundWorker
    ''' <summary>
    ''' Chart update instructions, built by the graph worker and consumed by AsignarValoresGrafico;
    ''' both take a SyncLock on this list while they use it.
    ''' </summary>
    Private _parametrosGrafico As New List(Of ParametrosGrafico)
    ''' <summary>
    ''' Int32.MinValue until the first totals are shown, so the first calculated value always
    ''' differs and is written to the text box.
    ''' </summary>
    Private _pesoTotal As Int32 = Int32.MinValue
    Private _pesoMedio As Int32 = Int32.MinValue
    ''' <summary>
    ''' A Windows Forms timer, so its Tick handler runs on the UI thread.
    ''' </summary>
    Private _timerIniciarWorker As New Windows.Forms.Timer
    ''' <summary>
    ''' Bitmap reused by ImagenGrafico; the previous one is disposed before each new render.
    ''' </summary>
    Private _bmp As Bitmap
    ''' <summary>
    ''' Polling worker, created anew on each start. ComprobarValores keeps its own reference to it
    ''' so it can tell whether it still belongs to the current worker.
    ''' </summary>
    Private _bckComprobarValores As BackgroundWorker
    ''' <summary>
    ''' Signalled by ComprobarValores when its loop ends, and waited on by Parar.
    ''' </summary>
    Private _tControlComprobarValores As New System.Threading.AutoResetEvent(False)
    Private _tControlAsignarValores As New System.Threading.AutoResetEvent(False)
    ''' <summary>
    ''' Name of the last TextBox that received focus. OnControlGetFocus sets it, and the polling
    ''' loop passes it to its focus check.
    ''' </summary>
    Private _controlConFoco As String = String.Empty
    ''' <summary>
    ''' Prevents the graph worker's DoWork and RunWorkerCompleted handlers from being attached twice
    ''' when the expander is started again after Parar.
    ''' </summary>
    Private _manejadoresWorkerGraficoAñadidos As Boolean = False

#End Region

#Region " PROPIEDADES --------------------------------------- "
    ''' <summary>
    ''' Set by callers to ask for the device parameters to be requested again. The polling loop
    ''' checks it after each sleep, and SolicitarParametrosDispositivo clears it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property ActualizacionSolicitada As Boolean = False Implements IToolsNGExpander.ActualizacionSolicitada

#Region " IESensores "

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property ImagenGrafico As String Implements IESensores.ImagenGrafico
        Get
            If Not IsNothing(_bmp) Then _bmp.Dispose()
            _bmp = New Bitmap(Me.chartSensores.Width, Me.chartSensores.Height)
            ' The render is marshalled to the chart's thread when needed, and Control.Invoke waits
            ' for it to finish, so the bitmap is complete before it is saved.
            DrawToBitmap_Seguro(Me.chartSensores)
            Dim ruta As String = System.IO.Path.Combine(Application.StartupPath, "report", "chart.bmp")
            _bmp.Save(ruta, System.Drawing.Imaging.ImageFormat.Bmp)
            Return ruta
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property PesoTotal As Integer Implements IESensores.PesoTotal
        Get
            Return _pesoTotal
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property PesoMedio As Integer Implements IESensores.PesoMedio
        Get
            Return _pesoMedio
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property ValoresRecibidos As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            If IsNothing(_dispositivo) Or Not Me.Iniciado Then Return False

            For sensIndex As Int32 = 0 To _dispositivo.Sensores.Count - 1
                Dim sensor As ProtocoloNG.Dispositivos.Sensor = _dispositivo.Sensores(sensIndex)
                If sensor.cPESAJE_PESO_NETO_SENSORES = Single.MinValue Or sensor.cPESAJE_SEÑAL_SENSOR = Single.MinValue Then
                    Return False
                End If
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

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property IsTensionCablesCorrecta As Boolean Implements IESensores.IsTensionCablesCorrecta
        Get
            Return _isTensionCablesCorrecta
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property DesviacionPermitida As Single Implements IESensores.DesviacionPermitida
        Get
            Return _desviacionPermitida
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property DesviacionMaxima As Single Implements IESensores.DesviacionMaxima
        Get
            ' Picks the gross or the net deviation percentage from the last calculation, according
            ' to the display mode.
            Return If(_datoMostrado = DatosSensores.EDatoMostrado.PesoBruto, _datosSensores.Peso_bruto_desviacion_porcentaje, _datosSensores.Peso_neto_desviacion_porcentaje)
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Returns the enum member name of the current mode, or "-1" before the mode has been loaded.
    ''' </summary>
    Friend ReadOnly Property DatoMostrado As String Implements IESensores.DatoMostrado
        Get
            Return _datoMostrado.ToString()
        End Get
    End Property

#End Region

#Region " EVENTOS ------------------------------------------ "

    ''' <summary>
    ''' Each control added directly to this one is walked so that the TextBoxes inside it report
    ''' focus.
    ''' </summary>
    Private Sub Me_ControlAdded(sender As Object, e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        Dim control As Control = e.Control
        AddFocusControl(control)
    End Sub

#End Region

#Region " METODOS ------------------------------------------ "

    ''' <summary>
    ''' Recurses through containers and hooks GotFocus on every TextBox it finds; a TextBox is not
    ''' searched any further. Only controls that are already inside a container when it is added get
    ''' hooked, because ControlAdded is handled here only for the direct children of this control.
    ''' </summary>
    Private Sub AddFocusControl(control As Control)
        If TypeOf control Is TextBox Then
            AddHandler control.GotFocus, AddressOf OnControlGetFocus
        ElseIf control.HasChildren Then
            For i As Int32 = 0 To control.Controls.Count - 1
                AddFocusControl(control.Controls(i))
            Next
        End If
    End Sub

    Private Sub OnControlGetFocus(sender As Object, e As EventArgs)
        Dim txtBox As Control = sender
        ' Only the name is stored, so focus tracking compares controls by their Name.
        _controlConFoco = txtBox.Name
    End Sub

    ''' <summary>
    ''' Requests the maximum and current sensor counts again, restarts the streaming of the chosen
    ''' weight command and requests the uncompensated value, then clears ActualizacionSolicitada. It
    ''' runs on the polling worker thread.
    ''' </summary>
    Private Sub SolicitarParametrosDispositivo()
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cPESAJE_NUM_MAX_SENSORES, 0, New Byte(4) {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cPESAJE_N_SENSORES, 0, New Byte(4) {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1, 0, 1, 0, Comando.Pesaje.cPESAJE_ENVIAR_SENSORES, 0, New Byte(4) {1, _valorCmdPesoSolicitado, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cPESAJE_SIN_COMP, 0, New Byte(4) {0, 0, 0, 0, 0}, True)
        ActualizacionSolicitada = False
    End Sub

    ' Esta comprobación se debe realizar para evitar problemas que se den al llamar este método desde un hilo diferente al principal.
    Private Sub DrawToBitmap_Seguro(control As Control)
        If control.InvokeRequired Then
            control.Invoke(New Action(Of Control)(AddressOf DrawToBitmap_Seguro), control)
        ElseIf Not IsNothing(_bmp) And Not IsNothing(control) Then
            ' Draws the whole control into _bmp from its top-left corner. The bitmap was created
            ' with the chart's size, so the image is not scaled.
            control.DrawToBitmap(_bmp, New Rectangle(New Point, _bmp.Size))
        End If
    End Sub

    ''' <summary>
    ''' Completion handler of the graph worker, so it runs after CalcularValoresGrafico has filled
    ''' _parametrosGrafico. It applies the chart values, refreshes the weight text boxes and
    ''' recomputes the cable tension.
    ''' </summary>
    Private Sub AsignarDatos()
        If Not _bckAsignarValoresGrafico.CancellationPending Then
            AsignarValoresGrafico()
            AsignarPesosSensoresCajasTexto()
            Dim isTensionCablesOk As Boolean = DatosSensores.ComprobarTensionCables(_dispositivo, _datoMostrado, _desviacionPermitida, _datosSensores)

            ' The status icon and label are rewritten only when the tension result changes, not on
            ' every refresh.
            If _isTensionCablesCorrecta <> isTensionCablesOk Then
                _isTensionCablesCorrecta = isTensionCablesOk
                AsignarTensionCables()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Shows the OK or the error icon and text for the cable tension, then right-aligns the label
    ''' to the chart with the icon just to its left.
    ''' </summary>
    Private Sub AsignarTensionCables()
        If Not _isTensionCablesCorrecta Then
            pboxAjSensStatus.Image = My.Resources.ERR
            lblAjSensStatus.Text = Traducciones.Glob.tension_cables_incorrecta
            lblAjSensStatus.ForeColor = COLOR_VALOR_PESO_ERROR
        Else
            pboxAjSensStatus.Image = My.Resources.OK
            lblAjSensStatus.Text = Traducciones.Glob.tension_cables_correcta
            lblAjSensStatus.ForeColor = Color.Black
        End If

        ' Right edge of the chart, minus the label width, minus 17 pixels. For example, a chart at
        ' X 10 with width 400 and a label 150 wide gives X 243, and a 16-pixel icon is then placed
        ' at 243 - 16 - 2 = 225.
        Dim posicionX As Int32 = Me.chartSensores.Location.X + Me.chartSensores.Width - lblAjSensStatus.Width - 17
        Me.lblAjSensStatus.Location = New Point(posicionX, lblAjSensStatus.Location.Y)
        Me.pboxAjSensStatus.Location = New Point(lblAjSensStatus.Location.X - pboxAjSensStatus.Width - 2, pboxAjSensStatus.Location.Y)
    End Sub

    ''' <summary>
    ''' Copies every ParametrosGrafico entry onto the chart point at its series and index, then
    ''' sizes the Y axis from the largest absolute value. Holding the list lock keeps the graph
    ''' worker from refilling the list partway through.
    ''' </summary>
    Private Sub AsignarValoresGrafico()

        SyncLock _parametrosGrafico

            If Not IsNothing(_parametrosGrafico) AndAlso _parametrosGrafico.Count > 0 Then

                ' The chart cannot be updated before its window handle exists, and a pending
                ' cancel means the values belong to a run that is stopping.
                If Not chartSensores.IsHandleCreated Or _bckAsignarValoresGrafico.CancellationPending Then Exit Sub

                Dim paramGraf As ParametrosGrafico = Nothing

                For i As Integer = 0 To _parametrosGrafico.Count - 1

                    paramGraf = _parametrosGrafico(i)

                    If Not IsNothing(chartSensores.Series(paramGraf.Serie).Points) AndAlso
                       chartSensores.Series.Count > paramGraf.Serie AndAlso
                       chartSensores.Series(paramGraf.Serie).Points.Count > 0 Then

                        If chartSensores.Series(paramGraf.Serie).Points.Count > 0 Then chartSensores.Series(paramGraf.Serie).Points(paramGraf.IndiceElemento).SetValueY(paramGraf.Valor)
                        If Not IsNothing(paramGraf.Etiqueta) Then chartSensores.Series(paramGraf.Serie).Points(paramGraf.IndiceElemento).Label = paramGraf.Etiqueta
                        ' Nothing for a Color is Color.Empty, so a label keeps its current color
                        ' when its entry was built without a label color.
                        If paramGraf.ColorEtiqueta <> Nothing Then chartSensores.Series(paramGraf.Serie).Points(paramGraf.IndiceElemento).LabelForeColor = paramGraf.ColorEtiqueta
                        If chartSensores.ChartAreas.Count > 0 Then chartSensores.Series(paramGraf.Serie).Points(paramGraf.IndiceElemento).Color = paramGraf.Color

                    End If

                Next

                ' The axis limit is the largest absolute value of all entries plus 30%, rounded up
                ' to a multiple of ten, with a minimum of 50.
                Dim maxValor As Int32 = ObtenerValorAbsolutoMayor(0.3, _parametrosGrafico)

                ' The axis extends above zero only when some series-0 bar is positive, and below
                ' zero only when some series-0 bar is negative; otherwise that side is pinned to
                ' 0. For example, bars of 40 and -12 with a limit of 60 give an axis from -60 to
                ' 60, while bars of 40 and 30 give 0 to 60.
                If chartSensores.ChartAreas.Count > 0 And maxValor <> Int32.MinValue Then
                    If _parametrosGrafico.Any(Function(p) p.Valor > 0 And p.Serie = 0) Then
                        chartSensores.ChartAreas(0).AxisY.Maximum = maxValor
                    Else
                        chartSensores.ChartAreas(0).AxisY.Maximum = 0
                    End If

                    If _parametrosGrafico.Any(Function(p) p.Valor < 0 And p.Serie = 0) Then
                        chartSensores.ChartAreas(0).AxisY.Minimum = maxValor * -1
                    Else
                        chartSensores.ChartAreas(0).AxisY.Minimum = 0
                    End If
                End If
            End If
        End SyncLock

    End Sub

    ''' <summary>
    ''' Returns Int32.MinValue for a missing or empty list. Otherwise it returns the largest
    ''' absolute Valor, raised by the given fraction, rounded up to the next multiple of ten, with a
    ''' floor of 50. For example, a largest value of 47 with 0.3 gives 47 + 14.1 = 61.1, stored as
    ''' 61 and then counted up to 70; a largest value of 20 gives 26, then 30, then 50.
    ''' </summary>
    Private Function ObtenerValorAbsolutoMayor(porcentaje As Single, lista As List(Of ParametrosGrafico)) As Int32

        If IsNothing(lista) OrElse lista.Count = 0 Then Return Int32.MinValue

        Dim valorMasAlto As Int32 = lista.Max(Function(p) Math.Abs(p.Valor) And CInt(Not p.Valor = Int32.MinValue))
        ' Int32 times Single gives a Single, which is converted back to Int32 with rounding when
        ' it is assigned.
        valorMasAlto = valorMasAlto + (valorMasAlto * porcentaje)

        ' Redondeamos a la siguiente decena más alta.
        While valorMasAlto Mod 10 <> 0
            ' Counts up one at a time until the value is a multiple of ten. The value is an
            ' absolute maximum and cannot be negative here, so this only moves upward.
            valorMasAlto += 1
        End While

        ' The axis is never shorter than 50 units.
        If valorMasAlto < 50 Then valorMasAlto = 50

        Return valorMasAlto

    End Function

    ''' <summary>
    ''' Runs once the maximum sensor count is known, either called directly from Iniciar or raised
    ''' by SensoresNumMaxChanged. It unsubscribes itself first so that later count changes do not
    ''' start it again. The expander is shown only when more than one sensor is possible and the API
    ''' menu family is not 105; in that case the device handlers, the initial values and both
    ''' workers are started.
    ''' </summary>
    Private Sub IniciarExpSensores(sender As Object, e As Delegates.ComandoEventArgs)
        RemoveHandler _dispositivo.ModuloPesaje.SensoresNumMaxChanged, AddressOf IniciarExpSensores
        Dim showExpander As Boolean

        showExpander = _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES > 1 _
            And _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA <> 105

        If showExpander Then
            ' Set before AplicarIdioma is called below, because AplicarIdioma returns immediately
            ' while the expander is not flagged as started.
            _expanderInicializado = True
            AñadirManejadores()
            ' AsignarValoresIniciales sets the timer interval and attaches its Tick handler, so it
            ' has to run before the timer is started.
            AsignarValoresIniciales()

            ' A new worker is created for each start. ComprobarValores captures it on entry and
            ' loops until that worker is cancelled.
            _bckComprobarValores = New BackgroundWorker
            AddHandler _bckComprobarValores.DoWork, AddressOf Me.ComprobarValores
            _bckComprobarValores.WorkerSupportsCancellation = True
            _bckComprobarValores.RunWorkerAsync()

            Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de sensores iniciado")

            ' Forzar la carga de cadenas de traducción.
            AplicarIdioma(Idioma.CulturaActual)
            _timerIniciarWorker.Start()
            _bckAsignarValoresGrafico.WorkerSupportsCancellation = True
            ' Guarded so that repeated starts do not attach the DoWork and RunWorkerCompleted
            ' handlers more than once, which would run every calculation and every update several
            ' times.
            If Not _manejadoresWorkerGraficoAñadidos Then
                AddHandler _bckAsignarValoresGrafico.RunWorkerCompleted, AddressOf AsignarDatos
                AddHandler _bckAsignarValoresGrafico.DoWork, AddressOf CalcularValoresGrafico
                _manejadoresWorkerGraficoAñadidos = True
            End If
            ' Starts the first calculation now instead of waiting for the first timer tick.
            If Not _bckAsignarValoresGrafico.IsBusy Then _bckAsignarValoresGrafico.RunWorkerAsync()
        End If

        ' When the device does not qualify, the control is hidden and no worker is started.
        Me.Visible = showExpander

    End Sub

    Private Sub ModificarVisibilidadControl(ByVal visib As Boolean, ByVal control As Windows.Forms.Control)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Boolean, Windows.Forms.Control)(AddressOf ModificarVisibilidadControl), visib, control)
            Exit Sub
        End If
        Me.Visible = visib
    End Sub

    ''' <summary>
    ''' Stores the floor of the value in the settings, which are saved at once, and in the field;
    ''' for example, 7.9 is kept as 7. The text box is rewritten with the value formatted to two
    ''' decimals only when it has no focus, so text being typed is not overwritten.
    ''' </summary>
    Private Sub AsignarDesviacionPermitida(ByVal valor As Single, ByVal img As System.Drawing.Image)
        My.Settings.DesviacionPermitida = Math.Floor(valor) ' Actualizamos el valor configurado.
        _desviacionPermitida = Math.Floor(valor)
        My.Settings.Save()

        If Not Me.txtDesvPermitida.Focused Then Me.txtDesvPermitida.Text = DarFormatoADecimalesConPunto(valor, 2, ".")
        Me.pboxDesvPermitida.Image = img
    End Sub

    ''' <summary>
    ''' Subscribes to the weighing, reset and unit events of the device. The chart is built now if
    ''' the maximum sensor count has already been received, and otherwise when that count arrives.
    ''' </summary>
    Private Sub AñadirManejadores()
        AddHandler _dispositivo.ModuloPesaje.NumSensoresChanged, AddressOf OnNumeroDeSensoresChanged
        ' SolicitarPesosIniciales detaches itself after its first run, so this subscription acts
        ' only once.
        AddHandler _dispositivo.ModuloPesaje.NumSensoresChanged, AddressOf SolicitarPesosIniciales

        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Pesaje.cPESAJE_NUM_MAX_SENSORES.ToString) Then
            CrearGrafico(Nothing, Nothing)
        Else
            AddHandler _dispositivo.ModuloPesaje.SensoresNumMaxChanged, AddressOf CrearGrafico
        End If

        AddHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
        AddHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf AsignarUnidadMedida
        AddHandler _dispositivo.ModuloPesaje.ComandoNoReconocido, AddressOf OnComandoConError

        If Not _manejadoresImagenesAñadidos Then
            AddHandler Me.pboxSensores.ValorNoRecibido, AddressOf OnNumeroDeSensoresChanged
        End If

    End Sub

    ''' <summary>
    ''' Detaches the device and picture box handlers that AñadirManejadores attaches; removing a
    ''' handler that is no longer attached has no effect.
    ''' </summary>
    Private Sub EliminarManejadores()

        RemoveHandler _dispositivo.ModuloPesaje.NumSensoresChanged, AddressOf OnNumeroDeSensoresChanged
        RemoveHandler _dispositivo.ModuloPesaje.NumSensoresChanged, AddressOf SolicitarPesosIniciales
        RemoveHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
        RemoveHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf AsignarUnidadMedida
        RemoveHandler _dispositivo.ModuloPesaje.ComandoNoReconocido, AddressOf OnComandoConError
        RemoveHandler Me.pboxSensores.ValorNoRecibido, AddressOf OnNumeroDeSensoresChanged

    End Sub

    ''' <summary>
    ''' Both unit labels show the unit text that the weighing module currently reports.
    ''' </summary>
    Private Sub AsignarUnidadMedida(sender As Object, e As EventArgs)
        Me.lblPesoMedioUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
        Me.lblPesoSensoresUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
    End Sub

    Private Sub OcultarPictureBox(ByVal control As Windows.Forms.Control)
        If Not IsNothing(control.Controls) AndAlso control.Controls.Count > 0 Then

            For Each child As Windows.Forms.Control In control.Controls
                If TypeOf (child) Is PictureBoxToolsNG Then
                    child.Visible = False
                Else
                    OcultarPictureBox(child)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' One-shot handler for the first sensor count change. It sends a net and a gross weight
    ''' request for each connected sensor, with 50 ms pauses between frames, then detaches itself.
    ''' The pauses block the thread that raised the event.
    ''' </summary>
    Private Sub SolicitarPesosIniciales(sender As Object, e As Delegates.ComandoEventArgs)
        For sensIndex As Int32 = 0 To _dispositivo.Sensores.Count - 1
            _dispositivo.EnviarTrama(1, 1, 1, 0, Pesaje.cPESAJE_PESO_NETO_SENSORES, 0, New Byte(4) {0, 0, 0, 0, 0}, True)
            System.Threading.Thread.Sleep(50)
            _dispositivo.EnviarTrama(1, 1, 1, 0, Pesaje.cPESAJE_PESO_BRUTO_SENSORES, 0, New Byte(4) {0, 0, 0, 0, 0}, True)
            System.Threading.Thread.Sleep(50)
        Next
        RemoveHandler _dispositivo.ModuloPesaje.NumSensoresChanged, AddressOf SolicitarPesosIniciales
    End Sub

    ''' <summary>
    ''' Builds the chart skeleton: one point per possible sensor in series 0 to 2, labelled "#1" to
    ''' "#n", plus one zero point per sensor in series 4. AsignarValoresGrafico only writes to
    ''' points that exist, so values appear only after this has run.
    ''' </summary>
    Private Sub CrearGrafico(sender As Object, e As Delegates.ComandoEventArgs)
        ' Actuaizamos el valor máximo del gráfico.
        RemoveHandler _dispositivo.ModuloPesaje.SensoresNumMaxChanged, AddressOf CrearGrafico

        ' Clearing first lets the chart be rebuilt when the maximum count changes without doubling
        ' the points.
        chartSensores.Series(0).Points.Clear()
        chartSensores.Series(1).Points.Clear()
        chartSensores.Series(2).Points.Clear()

        For sensIndex As Int32 = 1 To _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES
            chartSensores.Series(0).Points.AddXY("#" & sensIndex, 0)
            chartSensores.Series(1).Points.AddXY("#" & sensIndex, 0)
            chartSensores.Series(2).Points.AddXY("#" & sensIndex, 0)
            chartSensores.Series(4).Points.AddXY(0.0R, 0.0R)
        Next

        ' Series 0 holds the gray sensor bars, with integer values.
        With chartSensores.Series(0)
            .YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Int32
            .Color = Color.Gray
            .XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Int32
        End With

        ' Series 1 and 2 are dashed step lines; the graph calculation places the upper and lower
        ' allowed deviation on them.
        With chartSensores.Series(1)
            .ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StepLine
            .Color = Color.DimGray
            .BorderWidth = 1
            .BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        End With

        With chartSensores.Series(2)
            .ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StepLine
            .Color = Color.DimGray
            .BorderWidth = 1
            .BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        End With

        With chartSensores.Series(4)
            .ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StepLine
            .Color = Color.DimGray
            .BorderWidth = 1
            .BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid
        End With

        ' Bar width in pixels for series 0.
        chartSensores.Series(0)("PixelPointWidth") = ANCHO_BARRAS_GRAFICO
    End Sub

    ''' <summary>
    ''' Loads what the device has already reported (sensor count, units and maximum count) and
    ''' requests per-sensor weights. It then picks the streaming command from the display mode,
    ''' restores the saved deviation, shows the initial cable-tension state and prepares the timer.
    ''' The polling loop starts sending the streaming request once the command field is no longer
    ''' Int32.MinValue.
    ''' </summary>
    Private Sub AsignarValoresIniciales()

        ' Número de sensores.
        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Pesaje.cPESAJE_N_SENSORES.ToString) Then

            txtNumSensores.Text = _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES.ToString
            ' Solicitamos el peso para determinar el estado del sensor han iniciado.
            For sensIndex As Int32 = 0 To _dispositivo.Sensores.Count - 1
                ' For each connected sensor, a net request and then a gross request are sent.
                _dispositivo.EnviarTrama(1, 1, 1, 0, Pesaje.cPESAJE_PESO_NETO_SENSORES, 0, New Byte(4) {0, 0, 0, 0, 0}, True)
                ' Retardo para evitar mensaje error que se produce al inicio cuando se cambian de 
                ' pantalla estando operativos demasiados sensores para poco retardo.
                System.Threading.Thread.Sleep(50)
                _dispositivo.EnviarTrama(1, 1, 1, 0, Pesaje.cPESAJE_PESO_BRUTO_SENSORES, 0, New Byte(4) {0, 0, 0, 0, 0}, True)
                System.Threading.Thread.Sleep(50)
            Next

        End If

        ' Unidad de peso.
        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Pesaje.cUNIDADES.ToString) Then
            Me.lblPesoMedioUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
            Me.lblPesoSensoresUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
        End If

        'Si no hay valor del num max de sensores 
        If _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES = Int32.MinValue Then
            ' When the maximum count is still unknown, it is requested from the device and the
            ' module is also asked to assign it from the API.
            _dispositivo.EnviarTrama(1, 1, 1, 0, Pesaje.cPESAJE_NUM_MAX_SENSORES, 0, New Byte(4) {0, 0, 0, 0, 0}, True)
            _dispositivo.ModuloPesaje.AsignarNumeroMaximoSensoresPorApi()
        End If

        ' Peso a solicitar al inicio y asignar el texto del menú contextual.
        _valorCmdPesoSolicitado = If(_datoMostrado = DatosSensores.EDatoMostrado.PesoBruto, Pesaje.cPESAJE_PESO_BRUTO_SENSORES, Pesaje.cPESAJE_PESO_NETO_SENSORES)

        _desviacionPermitida = My.Settings.DesviacionPermitida
        txtDesvPermitida.Text = DarFormatoADecimalesConPunto(_desviacionPermitida, 2)

        ' Computed here so that the status is visible before the first graph calculation; after
        ' that, AsignarDatos updates it only when it changes.
        _isTensionCablesCorrecta = DatosSensores.ComprobarTensionCables(_dispositivo, _datoMostrado, _desviacionPermitida, _datosSensores)
        AsignarTensionCables()

        ' Timer que se utiliza para iniciar el grafico.
        _timerIniciarWorker.Interval = TIEMPO_ESPERA_ACTUALIZAR_VALORES
        ' Each tick starts the graph worker again if it is idle.
        AddHandler _timerIniciarWorker.Tick, AddressOf IniciarWorker

    End Sub

    Private Function ObtenerValorMaximoDatosMostrados(ByRef valoresMostrados As List(Of Single)) As Integer
        Dim iMax As Int32 = 0

        If Not IsNothing(valoresMostrados) AndAlso valoresMostrados.Count > 0 Then
            For i As Int32 = 0 To valoresMostrados.Count - 1
                If i = 0 Then iMax = valoresMostrados(i)
                If iMax < valoresMostrados(i) Then iMax = valoresMostrados(i)
            Next
        End If

        Return iMax
    End Function

    Private Sub GestionarDatoVisualizadoModificado()

        If pboxVisualizacion.FechaPeticion <> Date.MinValue Then

            Dim lLongSensEstadoOk As Long = _dispositivo.Sensores.LongCount(Function(p) p.cPESAJE_ESTADO_SENSOR = 0)
            Dim lLongSensDatoVisualizado As Integer = If(_datoMostrado = DatosSensores.EDatoMostrado.PesoBruto,
                _dispositivo.Sensores.LongCount(Function(p) p.cPESAJE_PESO_BRUTO_SENSORES <> Single.MinValue),
                _dispositivo.Sensores.LongCount(Function(p) p.cPESAJE_PESO_NETO_SENSORES <> Single.MinValue))

            If lLongSensEstadoOk = lLongSensDatoVisualizado Then
                pboxVisualizacion.Estado = PictureBoxToolsNG.EstadoPeticion.Correcta
            Else
                pboxVisualizacion.Estado = PictureBoxToolsNG.EstadoPeticion.Incorrecta
            End If

        End If

    End Sub

    ''' <summary>
    ''' Body of the polling worker, with passes about 100 ms apart. Each pass requests the maximum
    ''' sensor count while it is unknown, and the sensor count when the focus check or a pending
    ''' request calls for it. It also sends the streaming command every six seconds, requests any
    ''' missing per-sensor weight and, in gross mode, the uncompensated value once a second. It ends
    ''' when its own worker is cancelled.
    ''' </summary>
    Private Sub ComprobarValores()

        Threading.Thread.CurrentThread.Name = NOMBRE_WORKER_COMPROBAR_VALORES

        Dim lastMaxSensores As Int32 = Int32.MinValue ' Última vez que se solicitó el número máximo de sensores.
        Dim lLastDatosMostradosTime, lLastPesoBrutoTime As Date

        Dim datosMostradosDateDiff As Long = Long.MinValue ' Es el valor devuelto por DateDiff. Lo usamos para solicitar los datos mostrados.
        Dim pesoBrutoDateDiff As Long ' Es el valor devuelto por DateDiff. Lo usamos para forzar la solicitud del peso bruto.

        ' Starting six seconds in the past makes the first pass send the streaming request at
        ' once, since 6 is greater than the 5-second wait.
        lLastDatosMostradosTime = DateAdd(DateInterval.Second, -6, Date.Now)
        ' Likewise starts two seconds in the past, so the first gross-mode pass already sends the
        ' uncompensated request.
        lLastPesoBrutoTime = DateAdd(DateInterval.Second, -2, Date.Now)

        ' Captured once, so a loop that belongs to a replaced worker still watches its own
        ' cancellation flag.
        Dim worker As BackgroundWorker = _bckComprobarValores
        While Not IsNothing(worker) AndAlso Not worker.CancellationPending

            If _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES = Int32.MinValue Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Pesaje.cPESAJE_NUM_MAX_SENSORES, 0, New Byte(4) {0, 0, 0, 0, 0}, True)
                ' Solicitamos el número máximo de sensores.
            End If

            ' Uses Or, so both conditions are always evaluated; a pending request on the
            ' sensor-count icon is enough by itself to resend the count request.
            If MetodosAuxiliares.IsControlNullAndNotFocused(txtNumSensores, _controlConFoco) Or _
                Me.pboxSensores.FechaPeticion <> Date.MinValue Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Pesaje.cPESAJE_N_SENSORES, 0, New Byte(4) {0, 0, 0, 0, 0}, True)
            End If

            datosMostradosDateDiff = DateDiff(DateInterval.Second, lLastDatosMostradosTime, Date.Now)

            If _valorCmdPesoSolicitado <> Int32.MinValue And datosMostradosDateDiff > TIEMPO_ESPERA_ENVIAR_SOLICITUD_PESOS Then
                _dispositivo.EnviarTrama(1, 0, 1, 0, Comando.Pesaje.cPESAJE_ENVIAR_SENSORES, 0, New Byte(4) {1, _valorCmdPesoSolicitado, 0, 0, 0}, True)
                lLastDatosMostradosTime = Date.Now
            End If

            ' While a display-mode change is pending, its icon is set to correct on every pass.
            If Me.pboxVisualizacion.FechaPeticion <> Date.MinValue Then
                pboxVisualizacion.Estado = PictureBoxToolsNG.EstadoPeticion.Correcta
            End If

            ComprobarPesos()

            ' Como hay un campo de la tabla para el peso bruto que se tiene que solicitar solo, lo comprobamos para
            ' rellenar dicho campo.
            If _datoMostrado = DatosSensores.EDatoMostrado.PesoBruto And _dispositivo.ModuloInfo.cINFO_API_MENU <> 10308 Then
                ' API menu 10308 is excluded here; it is the same value for which the graph shows
                ' gross weight in units instead of as a percentage.
                pesoBrutoDateDiff = DateDiff(DateInterval.Second, lLastPesoBrutoTime, Date.Now)
                If pesoBrutoDateDiff >= 1 Then
                    _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cPESAJE_SIN_COMP, 0, New Byte(4) {0, 0, 0, 0, 0}, True)
                    lLastPesoBrutoTime = Date.Now
                End If
            End If

            Threading.Thread.Sleep(TIEMPO_ESPERA_ACTUALIZAR_VALORES)

            ' Checked after the sleep, so a requested refresh is sent within one pass.
            If ActualizacionSolicitada Then
                SolicitarParametrosDispositivo()
            End If

        End While

        ' Only the loop of the current worker signals Parar; a loop from a replaced worker exits
        ' without signalling.
        If worker Is _bckComprobarValores Then _tControlComprobarValores.Set()

    End Sub

    ''' <summary>
    ''' For each sensor whose displayed weight (gross or net, by mode) is still Single.MinValue,
    ''' requests that weight for that sensor index and pauses 15 ms after each request. Sensors that
    ''' already have a value cause no traffic.
    ''' </summary>
    Private Sub ComprobarPesos()
        Dim comandoDatoMostrado As Int32 = If(_datoMostrado = DatosSensores.EDatoMostrado.PesoBruto, Pesaje.cPESAJE_PESO_BRUTO_SENSORES, Pesaje.cPESAJE_PESO_NETO_SENSORES)

        For sensIndex As Int32 = 0 To _dispositivo.Sensores.Count - 1

            Dim pesoSensor As Single = If(_datoMostrado = DatosSensores.EDatoMostrado.PesoBruto,
                                           _dispositivo.Sensores(sensIndex).cPESAJE_PESO_BRUTO_SENSORES,
                                           _dispositivo.Sensores(sensIndex).cPESAJE_PESO_NETO_SENSORES)

            If pesoSensor = Single.MinValue Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, comandoDatoMostrado, sensIndex, New Byte(4) {0, 0, 0, 0, 0}, True)
                ' Retardo para evitar mensaje error que se produce al inicio cuando se cambian de 
                ' pantalla estando operativos demasiados sensores para poco retardo.
                System.Threading.Thread.Sleep(15)
            End If

        Next

    End Sub

    ''' <summary>
    ''' DoWork of the graph worker. Under locks on the sensor list and the parameter list, it
    ''' recomputes the sensor statistics and turns each sensor into a series-0 bar with a value,
    ''' color and label. It adds error bars for sensors in state 1 and the upper and lower deviation
    ''' lines in series 1 and 2. AsignarValoresGrafico applies the results to the chart later.
    ''' </summary>
    Private Sub CalcularValoresGrafico()

        Threading.Thread.CurrentThread.Name = NOMBRE_WORKER_ASIGNAR_VALORES_GRAFICO

        If _bckAsignarValoresGrafico.CancellationPending Then Exit Sub

        ' Both lists are rebuilt from scratch on every run.
        If Not IsNothing(_valoresMostrados) Then _valoresMostrados.Clear()
        If Not IsNothing(_parametrosGrafico) Then _parametrosGrafico.Clear()

        Dim pesoMedio As Single = Single.MinValue
        Dim datoMostradoStr As String = "%"
        Dim desviacionPermitidaPos As Single = Single.MinValue
        Dim desviacionPermitidaNeg As Single = Single.MinValue
        Dim desviacionPermitida As Single = Single.MinValue
        ' Snapshot of the mode. The combo box can change the mode while this runs, and the
        ' reference lines are added only if the mode is unchanged at the end.
        Dim datoMostradoActual As DatosSensores.EDatoMostrado = _datoMostrado
        Dim pesoNegativo As Boolean = False
        Dim cantNoHayDatos As Integer = 0
        Dim pixelsMinBarras As Int32 = 10
        ' Readings whose magnitude does not exceed 10 are drawn as small stub bars instead of at
        ' their value.
        Dim valorMinimo As Single = pixelsMinBarras
        Dim bar As Int32 = 3
        ' In debug mode 1, gross bars get a second label line with the rounded gross value in
        ' units.
        Dim imprimirValorPeso As Boolean = My.Settings.Modo_Depuracion = 1
        Dim valorNeto As Int32 = Int32.MinValue

        SyncLock _dispositivo.Sensores
            SyncLock _parametrosGrafico

                _datosSensores = DatosSensores.Calcular(_dispositivo)
                pesoMedio = If(_datoMostrado = DatosSensores.EDatoMostrado.PesoBruto,
                                _datosSensores.Peso_bruto_medio,
                                _datosSensores.Peso_neto_medio)
                ' El peso por defecto mínimo será de un 3% y el máximo de un 15%.
                ' Por defecto la desviación permitida es de un 5%.
                Dim desviacionTotal As Single = pesoMedio * My.Settings.DesviacionPermitida / 100
                ' Band around the mean. For example, a mean of 200 with a 5% setting gives a
                ' deviation of 10, so readings from 190 to 210 are colored OK.
                desviacionPermitidaPos = pesoMedio + Math.Abs(desviacionTotal)
                desviacionPermitidaNeg = pesoMedio - Math.Abs(desviacionTotal)

                ' For a mean near zero, the band becomes -10 to 10.
                If Math.Abs(desviacionPermitidaPos) <= valorMinimo Then
                    desviacionPermitidaPos = valorMinimo
                    desviacionPermitidaNeg = valorMinimo * -1
                End If

                ' Asignamos la unidad actual.
                If _datoMostrado = DatosSensores.EDatoMostrado.PesoBruto Then
                    ' En este campo es posible que se muestre el valor bruto en kg solo en el caso de la báscula 72.3A no Hold.
                    If _dispositivo.ModuloInfo.cINFO_API_MENU = 10308 Then
                        ' Gross mode keeps the "%" unit, so its bars become percentages of the
                        ' mean, except for API menu 10308, which shows the gross value in units;
                        ' net mode always uses units.
                        datoMostradoStr = _dispositivo.ModuloPesaje.cUNIDADES_toString
                    End If
                Else
                    datoMostradoStr = _dispositivo.ModuloPesaje.cUNIDADES_toString
                End If

                Dim valorAsignado As Single = Single.MinValue
                Dim parametrosGrafico As ParametrosGrafico

                Dim valor As Single = Single.MinValue

                For sensIndex As Int32 = 0 To _dispositivo.Sensores.Count - 1

                    With _dispositivo.Sensores(sensIndex)
                        ' Acumulador que servirá para saber cuales no hay datos y cuales tienen mensaje de error.
                        If .cPESAJE_ESTADO_SENSOR = 0 Then

                            ' Only sensors in state 0 get a value bar. State 1 gets an error bar
                            ' further down, and any other state gets no bar at all.
                            cantNoHayDatos += 1

                            valorAsignado = If(_datoMostrado = DatosSensores.EDatoMostrado.PesoNeto,
                                                .cPESAJE_PESO_NETO_SENSORES,
                                                .cPESAJE_PESO_BRUTO_SENSORES)

                            ' A sensor in state 0 with no reading gets a zero-height gray bar
                            ' labelled with the no-data text.
                            If valorAsignado = Single.MinValue Then
                                _parametrosGrafico.Add(New ParametrosGrafico(0, sensIndex, Color.Gray, 0, Traducciones.Glob.no_hay_datos, Color.Black))
                            Else
                                If Math.Abs(valorAsignado) > valorMinimo Then

                                    valor = valorAsignado
                                    If imprimirValorPeso And _datoMostrado = DatosSensores.EDatoMostrado.PesoBruto Then valorNeto = CInt(Math.Round(valorAsignado))
                                    ' In percentage mode, the bar is the reading scaled so that
                                    ' the mean maps to 50; for example, 210 with a mean of 200
                                    ' gives 52.5.
                                    If datoMostradoStr = "%" Then valor = CalcularPorcentaje(valorAsignado, If(_datoMostrado = DatosSensores.EDatoMostrado.PesoNeto, _datosSensores.Peso_neto_medio, _datosSensores.Peso_bruto_medio))
                                    pesoNegativo = True
                                    Dim colorBarra As Color = COLOR_VALOR_PESO_ERROR


                                    ' With a single sensor there is nothing to compare against, so
                                    ' its bar is always OK.
                                    If _dispositivo.Sensores.Count = 1 Then
                                        colorBarra = COLOR_VALOR_PESO_OK
                                    ElseIf valorAsignado <= desviacionPermitidaPos And valorAsignado >= desviacionPermitidaNeg Then
                                        colorBarra = COLOR_VALOR_PESO_OK
                                    End If

                                    ' The label is the rounded displayed value followed by its
                                    ' unit, for example "53 %".
                                    Dim etiqueta As String = Math.Round(valor) & " " & datoMostradoStr

                                    If imprimirValorPeso And _datoMostrado = DatosSensores.EDatoMostrado.PesoBruto Then
                                        etiqueta &= vbNewLine & valorNeto.ToString() & " " & _dispositivo.ModuloPesaje.cUNIDADES_toString
                                    End If

                                    If Math.Abs(valorAsignado) < bar Then valor = If(valor >= 0, bar, bar * -1)
                                    _valoresMostrados.Add(Math.Round(valor))
                                    _parametrosGrafico.Add(New ParametrosGrafico(CInt(Math.Round(valor)), sensIndex, colorBarra, 0, etiqueta, Color.Black))
                                Else
                                    ' For small readings (magnitude up to 10), the label still
                                    ' shows the value, or 0 in percentage mode, but the bar height
                                    ' becomes a stub.
                                    valor = valorAsignado
                                    If imprimirValorPeso And _datoMostrado = DatosSensores.EDatoMostrado.PesoBruto Then valorNeto = CInt(Math.Round(valorAsignado))
                                    If datoMostradoStr = "%" Then valor = 0
                                    Dim etiqueta As String = Math.Round(valor) & " " & datoMostradoStr

                                    If imprimirValorPeso And _datoMostrado = DatosSensores.EDatoMostrado.PesoBruto Then
                                        etiqueta &= vbNewLine & valorNeto.ToString() & " " & _dispositivo.ModuloPesaje.cUNIDADES_toString
                                    End If

                                    ' Non-negative small readings get height 3 and small negative
                                    ' ones get height 1, so every such sensor stays visible above
                                    ' the axis.
                                    If valor >= 0 Then
                                        valor = bar
                                    ElseIf valor < 0 And valor >= valorMinimo * -1 Then
                                        valor = 1
                                    End If

                                    _valoresMostrados.Add(Math.Round(valor))
                                    ' The color still comes from comparing the real reading with
                                    ' the band; for example, a reading of 8 with a band of -10 to
                                    ' 10 is OK.
                                    Dim colorBarra As Color = If(valorAsignado <= desviacionPermitidaPos And valorAsignado >= desviacionPermitidaNeg,
                                                            COLOR_VALOR_PESO_OK, COLOR_VALOR_PESO_ERROR)
                                    _parametrosGrafico.Add(New ParametrosGrafico(CInt(valor), sensIndex, colorBarra, 0, etiqueta, Color.Black))
                                End If
                            End If


                        End If
                    End With
                Next

                ' Largest bar among the sensors drawn so far, used to size the error bars.
                Dim maxDesviacion As Int32 = Int32.MinValue
                Dim existsAnySensorConPesoNegativo As Boolean = False

                If Not IsNothing(_parametrosGrafico) AndAlso _parametrosGrafico.Count > 0 Then
                    ' True when any entry is positive. In that case error bars reach 10% above the
                    ' tallest bar; otherwise they point downward, 10% beyond the largest
                    ' magnitude.
                    existsAnySensorConPesoNegativo = _parametrosGrafico.Any(Function(p) p.Valor > 0)
                    If Not existsAnySensorConPesoNegativo Then
                        maxDesviacion = _parametrosGrafico.Max(Function(p) Math.Abs(p.Valor))
                    Else
                        maxDesviacion = _parametrosGrafico.Max(Function(p) p.Valor)
                    End If
                End If

                Dim alturaBarra As Int32 = Int32.MinValue

                For i As Int32 = 0 To _dispositivo.Sensores.Count - 1

                    If _dispositivo.Sensores(i).cPESAJE_ESTADO_SENSOR = 1 Then

                        If maxDesviacion <> Int32.MinValue Then
                            If existsAnySensorConPesoNegativo Then
                                ' For example, a tallest bar of 60 gives an error bar 66 high.
                                alturaBarra = Math.Abs(maxDesviacion) + (Math.Abs(maxDesviacion) * 0.1)
                            Else
                                ' For example, with bars of -3 and -8 the largest magnitude is 8,
                                ' and the height is -8 - 0.8, stored as -9.
                                alturaBarra = (maxDesviacion * -1) - (maxDesviacion * 0.1)
                            End If
                        Else
                            ' Creamos el elemento de desviación. Si no tenemos valor, ponemos el de por defecto.
                            alturaBarra = 80
                        End If

                        ' Añadimos la barra de error.
                        _parametrosGrafico.Add(New ParametrosGrafico(alturaBarra, i, Color.Gray, 0, Traducciones.Glob.err & CInt(_dispositivo.Sensores(i).cPESAJE_ESTADO_SENSOR).ToString, COLOR_VALOR_PESO_ERROR))

                    End If
                Next

                ' The reference lines are built only when the mode did not change during the
                ' calculation.
                If _datoMostrado = datoMostradoActual Then

                    If datoMostradoStr = "%" Then
                        ' Hemos calculado los porcentajes.

                        If desviacionPermitidaPos > pixelsMinBarras Then
                            ' Si estamos en el estándar, el valor a mostrar en esa serie debe ser un porcentaje; pero el valor calculado antes
                            ' corresponde a la desviación permitida y en valor absoluto.
                            desviacionPermitidaPos = CalcularPorcentaje(desviacionPermitidaPos, _datosSensores.Peso_bruto_medio)
                            ' In percentage mode, the band limits are turned into percentages of
                            ' the gross mean, so they match the scale of the bars; for example,
                            ' 210 and 190 against 200 become 52.5 and 47.5.
                            desviacionPermitidaNeg = CalcularPorcentaje(desviacionPermitidaNeg, _datosSensores.Peso_bruto_medio)
                            desviacionPermitida = desviacionPermitidaNeg
                        Else
                            ' El peso es menor al umbral mínimo, dibujamos una línea que lo represente.
                            desviacionPermitidaPos = _desviacionPermitida
                            ' When the band was at or below 10, the lines are drawn at plus and
                            ' minus the allowed percentage itself instead.
                            desviacionPermitidaNeg = desviacionPermitidaPos * -1
                            desviacionPermitida = desviacionPermitidaNeg
                            If _datosSensores.Peso_neto_valor_negativo = False Then
                                desviacionPermitida = 0
                            End If
                        End If

                    End If

                    ' With more than one sensor, lines at the band limits are added for every
                    ' possible sensor slot, but only if some bar magnitude exceeds 5; otherwise
                    ' both lines lie at zero.
                    If _dispositivo.Sensores.Count > 1 Then

                        Dim hayDesviacionPermitida As Boolean = False

                        If Not IsNothing(_valoresMostrados) AndAlso _valoresMostrados.Count > 0 Then
                            hayDesviacionPermitida = _valoresMostrados.Any(Function(p) Math.Abs(p) > VALOR_MINIMO_GRAFICO)
                        End If

                        If hayDesviacionPermitida Then

                            If desviacionPermitidaNeg <> Single.MinValue And desviacionPermitidaPos <> Single.MinValue Then

                                ' Tenemos que desplazar las líneas de media, máximo y mínimo.
                                For serie As Int32 = 0 To _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES - 1
                                    ' Serie 1.
                                    _parametrosGrafico.Add(New ParametrosGrafico(CInt(Math.Round(desviacionPermitidaPos)), serie, Color.Black, 1))
                                    ' Serie 2.
                                    _parametrosGrafico.Add(New ParametrosGrafico(CInt(Math.Round(desviacionPermitidaNeg)), serie, Color.Black, 2))
                                    ' Slots beyond the connected sensors get an empty series-0 bar
                                    ' with a blank label, which overwrites any bar left there from
                                    ' before.
                                    If serie > _dispositivo.Sensores.Count - 1 Then _parametrosGrafico.Add(New ParametrosGrafico(0, serie, Color.Black, 0, " ", Color.Black))
                                Next
                            End If
                        Else
                            ' Si no hay desviación permitida es que están todos al 0%.

                            For serie As Int32 = 0 To _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES - 1
                                ' Serie 1.
                                _parametrosGrafico.Add(New ParametrosGrafico(0, serie, Color.Black, 1, String.Empty, Color.Black))
                                ' Serie 2.
                                _parametrosGrafico.Add(New ParametrosGrafico(0, serie, Color.Black, 2, String.Empty, Color.Black))
                                If serie > _dispositivo.Sensores.Count - 1 Then _parametrosGrafico.Add(New ParametrosGrafico(0, serie, Color.Black, 0, " ", Color.Black))
                            Next
                        End If
                    Else

                        ' With a single sensor, the unused slots are blanked and both reference
                        ' lines lie at zero.
                        For serie As Int32 = _dispositivo.Sensores.Count To _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES - 1
                            ' Serie 1.
                            _parametrosGrafico.Add(New ParametrosGrafico(0, serie, Color.Black, 0, " ", Color.Black))
                        Next

                        For serie As Int32 = 0 To _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES - 1
                            ' Serie 1.
                            _parametrosGrafico.Add(New ParametrosGrafico(0, serie, Color.Black, 1, String.Empty, Color.Black))
                            ' Serie 2.
                            _parametrosGrafico.Add(New ParametrosGrafico(0, serie, Color.Black, 2, String.Empty, Color.Black))
                        Next
                    End If

                End If
            End SyncLock
        End SyncLock

    End Sub

    ''' <summary>
    ''' Timer tick handler. It skips the tick while a calculation is still running, so runs never
    ''' overlap.
    ''' </summary>
    Private Sub IniciarWorker()

        If Not _bckAsignarValoresGrafico.IsBusy Then _bckAsignarValoresGrafico.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Scales a value so that a value equal to peso maps to 50. It returns 0 when either input is
    ''' 0, which also avoids dividing by zero. For example, 120 against 100 gives 60.
    ''' </summary>
    Private Function CalcularPorcentaje(valor As Single, peso As Single)
        If peso = 0 Or valor = 0 Then Return 0
        Return (valor * 50) / peso
    End Function

    ''' <summary>
    ''' Refills the combo with the net and gross texts in that order, so each item's index matches
    ''' its mode value, then selects the given mode. It returns early while the field still holds
    ''' -1.
    ''' </summary>
    Private Sub AsignarDatoVisualizado(datoMostrado As DatosSensores.EDatoMostrado)
        If _datoMostrado = -1 Then Return

        ' Detached while refilling, so setting SelectedIndex does not run the change handler,
        ' which would send device commands.
        RemoveHandler cboxVisualizar.SelectedIndexChanged, AddressOf cboxVisualizar_SelectedIndexChanged

        Me.cboxVisualizar.Items.Clear()
        Me.cboxVisualizar.Items.Add(Traducciones.Glob.peso_neto)
        Me.cboxVisualizar.Items.Add(Traducciones.Glob.peso_bruto)
        If datoMostrado <> -1 Then Me.cboxVisualizar.SelectedIndex = datoMostrado

        AddHandler cboxVisualizar.SelectedIndexChanged, AddressOf cboxVisualizar_SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Assigns text to a control from any thread. It marshals through Invoke when needed, and
    ''' writes directly only when the handle exists.
    ''' </summary>
    Private Sub AsignarTexto(texto As String, control As Control)
        If Not IsNothing(control) AndAlso control.InvokeRequired Then
            control.Invoke(New Action(Of String, Control)(AddressOf AsignarTexto), texto, control)
        ElseIf control.IsHandleCreated Then
            control.Text = texto
        End If
    End Sub

    ''' <summary>
    ''' After a device reset, this clears the count text, the request icons, the pending chart
    ''' values and the focus name; the next calculation rebuilds the chart values.
    ''' </summary>
    Private Sub OnResetRealizado(sender As Object, e As EventArgs)
        txtNumSensores.Text = String.Empty
        Me.pboxDesvPermitida.Visible = False
        Me.pboxSensores.Visible = False
        Me.pboxVisualizacion.Visible = False
        _parametrosGrafico.Clear()
        _controlConFoco = Nothing
    End Sub

    ''' <summary>
    ''' Raised when the device reports a new sensor count or when the count icon reports a missing
    ''' value. The text box is read before it is overwritten, so a pending request is marked correct
    ''' only if the device now reports the number that was typed.
    ''' </summary>
    Private Sub OnNumeroDeSensoresChanged(sender As Object, e As EventArgs)
        Dim sensAux As String = txtNumSensores.Text

        If Me.pboxSensores.FechaPeticion <> Date.MinValue Then _
            pboxSensores.Estado = If(_dispositivo.ModuloPesaje.cPESAJE_N_SENSORES = CInt(sensAux),
                                                                       PictureBoxToolsNG.EstadoPeticion.Correcta,
                                                                       PictureBoxToolsNG.EstadoPeticion.Incorrecta)

        ' Not overwritten while the user is typing in the box.
        If Not txtNumSensores.Focused Then txtNumSensores.Text = _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES
        txtNumSensores.Enabled = True
        ' Drops the chart instructions built for the old count; the next calculation rebuilds
        ' them.
        If Not IsNothing(_parametrosGrafico) Then _parametrosGrafico.Clear()

    End Sub

    Private Sub HallarDesviacionesGrafico(pesoMedio As Int32)

        ' Siempre usamos la desviación guardada en la memoria.
        _desviacionPermitida = My.Settings.DesviacionPermitida

        If pesoMedio = 0 Or Math.Abs(pesoMedio) < VALOR_MINIMO_GRAFICO Then
            _pesoMaxPermitidoSensor = 0
            _pesoMinPermitidoSensor = 0
            Exit Sub
        End If

        Dim maxVal = _pesoMaxPermitidoSensor
        Dim minVal = _pesoMinPermitidoSensor

        If _datoMostrado = DatosSensores.EDatoMostrado.PesoNeto Or _dispositivo.ModuloInfo.cINFO_API_MENU = 10308 Then
            _pesoMaxPermitidoSensor = Math.Round(pesoMedio + (pesoMedio * (_desviacionPermitida / 100)), 0)
            _pesoMinPermitidoSensor = Math.Round(pesoMedio - (pesoMedio * (_desviacionPermitida / 100)), 0)
        Else
            _pesoMaxPermitidoSensor = Math.Round(50 + 50 * _desviacionPermitida / 100, 0)
            _pesoMinPermitidoSensor = Math.Round(50 - 50 * _desviacionPermitida / 100, 0)
        End If

    End Sub

    ''' <summary>
    ''' Formats a number with the given decimals and returns it with "." as the decimal mark and the
    ''' given separator between thousand groups, whatever the culture. For example, 1234.5 with 2
    ''' decimals: FormatNumber gives "1,234.50" or "1.234,50", and both become "1.234.50". That
    ''' splits into "1", "234" and "50", which are joined as "1234.50" with no separator or
    ''' "1,234.50" with ",".
    ''' </summary>
    Public Function DarFormatoADecimalesConPunto(ByVal valor As Single, Optional lugaresRedondeo As Integer = 0, Optional separador As String = Nothing) As String
        Dim decimales As String() = Nothing
        ' Uses the decimal and grouping marks of the current culture.
        Dim valorFormateado As String = FormatNumber(valor, lugaresRedondeo)

        ' Guardamos la cadena de decimales.
        If valorFormateado.Contains(".") Then
            decimales = valorFormateado.Split(".")
            If decimales.Length = 2 Then
                decimales(1) = decimales(1).PadRight(2, "0")
                valor = CSng(decimales(0) & "." & decimales(1))
            End If

        ElseIf valorFormateado.Contains(",") Then
            decimales = valorFormateado.Split(",")
            If decimales.Length = 2 Then
                decimales(1) = decimales(1).PadRight(2, "0")
                valor = CSng(decimales(0) & "," & decimales(1))
            End If
        Else
            If Not valorFormateado.Contains(",") And Not valorFormateado.Contains(".") Then
                valorFormateado &= ".00"
            End If
        End If

        ' After this every mark is ".", so the last piece is the decimal part and the other pieces
        ' are thousand groups.
        valorFormateado = valorFormateado.Replace(",", ".")

        If IsNothing(separador) Then separador = String.Empty
        Dim valoresSinPunto() As String = valorFormateado.Split(".")
        Dim valorFinal As String = String.Empty

        For i As Int32 = 0 To valoresSinPunto.Length - 1
            ' Esta condición se dará para el último elemento del vector.
            Dim B1 As Boolean = True

            ' B1 is always True, so each ElseIf compares True with its condition, and the first
            ' condition that holds picks the branch. The group just before the decimal part is
            ' appended with no separator, because the decimal point is added together with the
            ' last piece.
            If (B1 = (valoresSinPunto.Length >= 2 AndAlso i = valoresSinPunto.Length - 2)) Then
                valorFinal &= valoresSinPunto(i)

                ' Condición para la parte decimal en formatos en los que los decimales son marcados con . y los miles con ,.
            ElseIf B1 = (i <> valoresSinPunto.Length - 1) Then
                ' Earlier thousand groups are each followed by the separator.
                valorFinal = valorFinal & valoresSinPunto(i) & separador

            ElseIf B1 = (i = valoresSinPunto.Length - 1 And lugaresRedondeo <> 0) Then
                ' With decimals, the last piece is appended after ".".
                valorFinal = valorFinal & "." & valoresSinPunto(i)

            ElseIf B1 = (i = valoresSinPunto.Length - 1 And lugaresRedondeo = 0) Then
                valorFinal = valorFinal & separador & valoresSinPunto(i)
            End If
        Next

        Return valorFinal
    End Function

    ''' <summary>
    ''' Lets through digits, "." and Backspace, and keeps _desvPermitidaEscrita in step with the
    ''' typing. A second "." is refused once the mirror already contains one, and Backspace removes
    ''' the mirror's last character.
    ''' </summary>
    Private Sub txtDesviacionPermitida_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtDesvPermitida.KeyPress

        Dim puntoYaAñadido As Boolean = False

        If Not e.KeyChar = ChrW(Keys.Back) Then
            puntoYaAñadido = _desvPermitidaEscrita.Contains(".") And e.KeyChar = "."
            If Not puntoYaAñadido Then
                e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = ".")
            Else
                e.Handled = True
            End If

            If Not puntoYaAñadido Then _desvPermitidaEscrita &= e.KeyChar

        Else
            If Not String.IsNullOrWhiteSpace(_desvPermitidaEscrita) Then _desvPermitidaEscrita = _desvPermitidaEscrita.Substring(0, _desvPermitidaEscrita.Length - 1)
        End If
    End Sub

    ''' <summary>
    ''' On Enter, the integer part of the text is checked against the 3 to 15 percent range. For
    ''' example, "7.5" becomes 7 and shows the OK icon, while "20" or "2" shows the error icon and
    ''' keeps the current deviation.
    ''' </summary>
    Private Sub txtDesviacionPermitida_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtDesvPermitida.KeyUp

        Dim iVisualizacion As Drawing.Image = My.Resources.ERR
        Dim valorPermitidoString As String = txtDesvPermitida.Text
        Dim ocultarImagenes As Boolean = pboxDesvPermitida.Visible
        Dim numPuntos As Int32

        ' Hidden on every key, so a stale result is not shown while the value is being edited.
        If ocultarImagenes Then pboxDesvPermitida.Visible = False

        If e.KeyCode = Keys.Enter Then

            If Not String.IsNullOrWhiteSpace(valorPermitidoString) Then
                _desvPermitidaIsChanging = True
                numPuntos = valorPermitidoString.Count(Function(p) p = ".")
                Dim valorPermitido As Single = 0

                ' Only the part before the first "." or "," is used, so decimals are dropped
                ' before the check.
                If valorPermitidoString.Contains(".") Then valorPermitidoString = valorPermitidoString.Substring(0, valorPermitidoString.IndexOf("."))
                If valorPermitidoString.Contains(",") Then valorPermitidoString = valorPermitidoString.Substring(0, valorPermitidoString.IndexOf(","))
                valorPermitido = If(Not IsNumeric(valorPermitidoString), 0, CSng(valorPermitidoString.Replace(".", ",")))
                ' Accepted only when the original text has at most one "." and the value is from 3
                ' to 15 inclusive.
                If numPuntos <= 1 AndAlso (valorPermitido <= 15 And valorPermitido >= 3) Then
                    If Not String.IsNullOrWhiteSpace(valorPermitidoString) Then
                        iVisualizacion = My.Resources.OK
                    End If
                End If

                ' Seleccionamos la etiqueta de al lado.
                lblDesvPermitida.Select()
                ' The result icon is shown again after the check.
                pboxDesvPermitida.Visible = True

                ' Empty or out-of-range input falls back to the current deviation, so the stored
                ' setting does not change.
                If valorPermitidoString.Equals(String.Empty) Or (valorPermitido < 3 Or valorPermitido > 15) Then valorPermitidoString = _desviacionPermitida
                ' The string is converted to Single when it is passed; AsignarDesviacionPermitida
                ' then floors and saves it, and rewrites the box only if it no longer has focus.
                AsignarDesviacionPermitida(valorPermitidoString, iVisualizacion)
                ' The mirror of typed characters restarts for the next entry.
                _desvPermitidaEscrita = String.Empty
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only digits and Backspace reach the sensor count box.
    ''' </summary>
    Private Sub txtNumSensores_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtNumSensores.KeyPress
        If Not e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = Not Char.IsDigit(e.KeyChar)
        End If
    End Sub

    ''' <summary>
    ''' On leaving with a number different from the device's count, the request icon is hidden. If a
    ''' request is pending and the device count is known, the box reverts to that count.
    ''' </summary>
    Private Sub txtNumSensores_Leave(sender As Object, e As EventArgs) Handles txtNumSensores.Leave

        If Not IsNumeric(txtNumSensores.Text) Then Exit Sub
        Dim sensAux As String = txtNumSensores.Text
        If CInt(sensAux) = _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES Then Exit Sub

        Me.pboxSensores.Visible = False

        ' Si ya se ha solicitado la imagen y no tenemos los valores de los datos visualizados se muestra el
        ' último número de sensores válido.
        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Pesaje.cPESAJE_N_SENSORES.ToString) AndAlso
            Me.pboxSensores.FechaPeticion <> Date.MinValue Then
            txtNumSensores.Text = _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES.ToString
        End If

    End Sub

    ''' <summary>
    ''' On Enter with a number different from the device's count, a write of that count is sent only
    ''' if it lies between 1 and the maximum sensor count. For example, with a maximum of 8, typing
    ''' 9 marks the icon as incorrect and sends nothing.
    ''' </summary>
    Private Sub txtNumSensores_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtNumSensores.KeyUp
        Me.pboxSensores.Visible = False

        If e.KeyCode = Keys.Enter And IsNumeric(txtNumSensores.Text) Then
            Dim numVisualizado As Int32 = txtNumSensores.Text
            If numVisualizado <> _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES Then
                If numVisualizado >= 1 And numVisualizado <= _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES Then
                    ' The count travels in the first data byte. The icon shows loading until
                    ' OnNumeroDeSensoresChanged compares the reply.
                    _dispositivo.EnviarTrama(1, 0, 1, 0, Comando.Pesaje.cPESAJE_N_SENSORES, 0, New Byte(4) {numVisualizado, 0, 0, 0, 0}, True)
                    pboxSensores.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
                Else
                    pboxSensores.Estado = PictureBoxToolsNG.EstadoPeticion.Incorrecta
                End If

                lblNumSensores.Select()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs only when the selected index differs from the current mode. It stores the new mode in
    ''' the settings, switches the streaming command, marks the request as loading, relabels the
    ''' totals and asks the module for the individual weights of that kind.
    ''' </summary>
    Private Sub cboxVisualizar_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboxVisualizar.SelectedIndexChanged
        If _datoMostrado <> cboxVisualizar.SelectedIndex Then

            _datoMostrado = cboxVisualizar.SelectedIndex
            My.Settings.DatoMostrado = _datoMostrado.ToString
            _valorCmdPesoSolicitado = If(_datoMostrado = DatosSensores.EDatoMostrado.PesoBruto, Pesaje.cPESAJE_PESO_BRUTO_SENSORES, Pesaje.cPESAJE_PESO_NETO_SENSORES)

            _dispositivo.EnviarTrama(1, 0, 1, 0, Comando.Pesaje.cPESAJE_ENVIAR_SENSORES, 0, New Byte(4) {1, _valorCmdPesoSolicitado, 0, 0, 0}, True)
            pboxVisualizacion.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando

            If _datoMostrado = DatosSensores.EDatoMostrado.PesoBruto Then
                ' Gross labels appear only for API menu 10308. Other devices keep the net labels
                ' in gross mode, which matches AsignarPesosSensoresCajasTexto showing net totals
                ' there.
                If _dispositivo.ModuloInfo.cINFO_API_MENU = "10308" Then
                    Me.lblPesoTotal.Text = Traducciones.Glob.peso_bruto_total & ":"
                    Me.lblPesoMedio.Text = Traducciones.Glob.peso_bruto_medio & ":"
                End If
                _dispositivo.ModuloPesaje.SolicitarPesosIndividuales(Pesaje.cPESAJE_PESO_BRUTO_SENSORES)
            Else
                Me.lblPesoTotal.Text = Traducciones.Glob.peso_neto_total & ":"
                Me.lblPesoMedio.Text = Traducciones.Glob.peso_neto_medio & ":"
                _dispositivo.ModuloPesaje.SolicitarPesosIndividuales(Pesaje.cPESAJE_PESO_NETO_SENSORES)
            End If

            ' Cable tension is recomputed only once a graph calculation has produced bars.
            If Not IsNothing(_valoresMostrados) AndAlso _valoresMostrados.Count > 0 Then
                _isTensionCablesCorrecta = DatosSensores.ComprobarTensionCables(_dispositivo, _datoMostrado, _desviacionPermitida, _datosSensores)
                AsignarTensionCables()
            End If

        End If
    End Sub

    Private Sub cboxVisualizar_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cboxVisualizar.DrawItem
        MetodosAuxiliares.AplicarEstiloCombo(sender, e, ProtocoloNG.Tipos.ETipoDato.ComaFlotante)
    End Sub

    Private Sub txtDesvPermitida_Leave(sender As Object, e As EventArgs) Handles txtDesvPermitida.Leave
        ' Restores the formatted stored deviation on leaving, unless _desvPermitidaIsChanging has
        ' been set by an applied Enter.
        If Not _desvPermitidaIsChanging Then Me.txtDesvPermitida.Text = DarFormatoADecimalesConPunto(_desviacionPermitida, 2)
    End Sub

#End Region

#Region " IToolsNGExpander "

    ''' <summary>
    ''' Entry point. It takes the device, loads the display mode from settings, hides the request
    ''' icons and waits for the maximum sensor count before starting. A call with no device, or a
    ''' second call while already started, only hides the control.
    ''' </summary>
    Public Sub Iniciar(ByRef dispositivo As ProtocoloNG.Dispositivos.Dispositivo, Optional ByRef objetos() As Object = Nothing) Implements IToolsNGExpander.Iniciar
        If IsNothing(dispositivo) Or _expanderInicializado Then
            Me.Visible = False
            Exit Sub
        End If

        _dispositivo = dispositivo
        _datoMostrado = [Enum].Parse(GetType(DatosSensores.EDatoMostrado), My.Settings.DatoMostrado)

        AsignarDatoVisualizado(_datoMostrado)
        pboxDesvPermitida.Visible = False
        pboxSensores.Visible = False
        pboxVisualizacion.Visible = False

        ' Establecemos el foco en un control que no pueda reaccionar ante el click del ratón
        lblAjSensStatus.Select()

        ' When the maximum count is not yet known, IniciarExpSensores is attached to its change
        ' event and the module is asked to assign the count from the API; otherwise the expander
        ' starts at once.
        If Not _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Pesaje.cPESAJE_NUM_MAX_SENSORES.ToString) Then
            AddHandler _dispositivo.ModuloPesaje.SensoresNumMaxChanged, AddressOf IniciarExpSensores
            _dispositivo.ModuloPesaje.AsignarNumeroMaximoSensoresPorApi()
        Else
            IniciarExpSensores(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Does nothing unless the expander is started. It clears the started flag, detaches the device
    ''' handlers and stops the timer. It then gives the polling loop 200 ms to signal its end before
    ''' asking it to cancel, and asks the graph worker to cancel.
    ''' </summary>
    Public Sub Parar() Implements IToolsNGExpander.Parar
        If Not Me.Iniciado Then Exit Sub
        _expanderInicializado = False
        _detenerComprobarNumMaxSensores = True

        EliminarManejadores()
        MetodosAuxiliares.DetenerTimer(_timerIniciarWorker)

        ' Reset first, so only a signal raised after this point counts.
        _tControlComprobarValores.Reset()
        If Not _tControlComprobarValores.WaitOne(TIEMPO_ESPERA_TERMINAR_WORKER) Then

            Try

                If Not IsNothing(_bckComprobarValores) AndAlso _bckComprobarValores.IsBusy Then _bckComprobarValores.CancelAsync()

            Catch ex As Exception
                Logger.Añadir(Logger.TipoMensaje.LERROR, "Hilo expander cadena y hold abortado.", ex, New StackFrame(1, True))
            End Try

        End If

        If Not IsNothing(_bckAsignarValoresGrafico) AndAlso _bckAsignarValoresGrafico.IsBusy Then _bckAsignarValoresGrafico.CancelAsync()
        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de sensores detenido")
    End Sub

    ''' <summary>
    ''' Relabels the control in the given culture. It returns early when the expander is not
    ''' started, and under the same conditions that keep the expander hidden in IniciarExpSensores.
    ''' </summary>
    Public Sub AplicarIdioma(idioma As Globalization.CultureInfo) Implements IToolsNGExpander.AplicarIdioma

        If Not _expanderInicializado Or IsNothing(_dispositivo) Then Exit Sub

        If _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES <= 1 Or _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 105 Then Exit Sub

        ' Siempre cuando la traducción lance el evento, el expander estará inicializado
        ' y por tanto habrá algún dato visualizado.
        If _datoMostrado = -1 Then _datoMostrado = [Enum].Parse(GetType(DatosSensores.EDatoMostrado), My.Settings.DatoMostrado)

        ' The culture is set only on the calling thread.
        Threading.Thread.CurrentThread.CurrentCulture = idioma

        ' And binds tighter than Or, so net labels are used in net mode, and in gross mode unless
        ' the API menu is 10308.
        If (_datoMostrado = DatosSensores.EDatoMostrado.PesoNeto Or _datoMostrado = DatosSensores.EDatoMostrado.PesoBruto And _dispositivo.ModuloInfo.cINFO_API_MENU <> 10308) Then
            lblPesoTotal.Text = Traducciones.Glob.peso_neto_total & ":"
        Else
            lblPesoTotal.Text = Traducciones.Glob.peso_bruto_total & ":"
        End If

        If (_datoMostrado = DatosSensores.EDatoMostrado.PesoNeto Or _datoMostrado = DatosSensores.EDatoMostrado.PesoBruto And _dispositivo.ModuloInfo.cINFO_API_MENU <> 10308) Then
            lblPesoMedio.Text = Traducciones.Glob.peso_neto_medio & ":"
        Else
            lblPesoMedio.Text = Traducciones.Glob.peso_bruto_medio & ":"
        End If

        AsignarDatoVisualizado(_datoMostrado)
        lblDesvMax.Text = Traducciones.Glob.max_desviacion & " (%):"
        lblDesvPermitida.Text = Traducciones.Glob.desviacion_permitida & " (%):"
        lblNumSensores.Text = Traducciones.Glob.numero_sensores & ":"
        lblDesvDefecto.Text = Traducciones.Glob.desviacion_por_defecto
        Label3.Text = Traducciones.Glob.sensores
        chartSensores.ChartAreas(0).AxisX.Title = Traducciones.Glob.sensores
        lblVisualizar.Text = Traducciones.Glob.visualizar_por & ":"
        AsignarTensionCables()
        _numeroInfinito = Traducciones.Glob.numero_infinito
    End Sub

    Private Sub OnComandoConError(sender As Object, e As Delegates.ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError
    End Sub

#End Region

#Region " METODOS AUXILIARES "

    ''' <summary>
    ''' Writes the total weight, the mean weight and the maximum deviation from the last calculation
    ''' into their text boxes. Net mode uses the net figures, and gross mode uses the gross figures
    ''' only for API menu 10308. Other gross cases get their figures from
    ''' DatosSensores.CalcularPesoNeto. Nothing is written when there are no sensors.
    ''' </summary>
    Private Sub AsignarPesosSensoresCajasTexto()

        Dim pesoTotalNeto As Int32 = Int32.MinValue
        Dim pesoTotalMedioNeto As Int32 = Int32.MinValue
        Dim pesModelo72a3Hold, pesoMedioModelo72a3Hold As Single

        If _dispositivo.Sensores.Count = 0 Then Exit Sub

        If _datoMostrado = DatosSensores.EDatoMostrado.PesoNeto Then
            pesoTotalNeto = _datosSensores.Peso_neto
            pesoTotalMedioNeto = _datosSensores.Peso_neto_medio

        ElseIf _datoMostrado = DatosSensores.EDatoMostrado.PesoBruto And _dispositivo.ModuloInfo.cINFO_API_MENU <> 10308 Then
            pesModelo72a3Hold = pesoTotalNeto
            pesoMedioModelo72a3Hold = pesoTotalMedioNeto
            ' The two variables are passed in and then read back as the totals.
            DatosSensores.CalcularPesoNeto(pesModelo72a3Hold, pesoMedioModelo72a3Hold, _dispositivo, True)
            pesoTotalMedioNeto = pesoMedioModelo72a3Hold
            pesoTotalNeto = pesModelo72a3Hold

        ElseIf _datoMostrado = DatosSensores.EDatoMostrado.PesoBruto And _dispositivo.ModuloInfo.cINFO_API_MENU = 10308 Then
            pesoTotalNeto = _datosSensores.Peso_bruto
            pesoTotalMedioNeto = _datosSensores.Peso_bruto_medio
        End If

        ' A text box is rewritten only when its number changes.
        If pesoTotalNeto <> _pesoTotal Then
            _pesoTotal = pesoTotalNeto
            Me.txtPesoTotal.Text = _pesoTotal.ToString
        End If

        If pesoTotalMedioNeto <> _pesoMedio Then
            _pesoMedio = pesoTotalMedioNeto
            Me.txtPesoMedio.Text = _pesoMedio.ToString
        End If

        Dim desvMax As Single = Single.MinValue
        If _datoMostrado = DatosSensores.EDatoMostrado.PesoBruto Then
            desvMax = _datosSensores.Peso_bruto_desviacion_porcentaje
        ElseIf _datoMostrado = DatosSensores.EDatoMostrado.PesoNeto Then
            desvMax = _datosSensores.Peso_neto_desviacion_porcentaje
        End If

        If txtDesvMaxima.IsHandleCreated Then
            ' "-" is shown while no deviation is available for the mode.
            If desvMax <> Single.MinValue Then
                txtDesvMaxima.Text = DarFormatoADecimalesConPunto(desvMax, 2, "")
            Else
                txtDesvMaxima.Text = "-"
            End If
        End If

    End Sub

    Private Function HallarDiferenciaMaxima(ByVal valores As List(Of Single)) As Int32
        Dim diferenciaMaxima As Int32 = Int32.MinValue, diferencia As Int32 = Int32.MinValue

        If Not IsNothing(valores) Then
            For indice As Int32 = 0 To valores.Count - 1
                diferencia = 50 - Math.Abs(valores(indice))

                If valores(indice) < 50 Then
                    diferencia *= -1
                End If

                If diferenciaMaxima = Int32.MinValue OrElse Math.Abs(diferenciaMaxima) < Math.Abs(diferencia) Then diferenciaMaxima = diferencia
            Next
        End If

        Return diferenciaMaxima
    End Function

#End Region

    ''' <summary>
    ''' One chart update instruction: Valor is written to point IndiceElemento of series Serie, with
    ''' the given bar color, label text and label color.
    ''' </summary>
    Public Class ParametrosGrafico

        Public Property Valor As Int32
        Public Property Serie As Int32
        Public Property IndiceElemento As Int32
        Public Property ColorEtiqueta As Color
        Public Property Etiqueta As String
        Public Property Color As Color

        ''' <summary>
        ''' A negative or omitted series means series 0, and a missing label becomes a single space.
        ''' </summary>
        Public Sub New(valor As Int32, indiceElemento As Int32, colorBarra As Color, Optional serie As Int32 = -1,
                       Optional etiqueta As String = Nothing, Optional colorEtiqueta As Color = Nothing)
            Me.Valor = valor
            Me.IndiceElemento = indiceElemento
            Me.Color = colorBarra
            Me.Serie = If(serie < 0, 0, serie)
            Me.Etiqueta = If(IsNothing(etiqueta), " ", etiqueta)
            Me.ColorEtiqueta = If(IsNothing(colorEtiqueta), Color.Black, colorEtiqueta)

        End Sub

    End Class

End Class
