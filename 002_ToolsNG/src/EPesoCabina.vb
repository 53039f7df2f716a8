Imports ProtocoloNG
Imports ToolsNG.Objects

Public Class EPesoCabina
    Implements IToolsNGExpander

    ''' <summary>
    ''' Nombre del hilo encargado de actualizar los valores
    ''' de la cadena
    ''' </summary>
    ''' <remarks></remarks>
    Private Const NOMBRE_HILO_COMPROBAR_VALORES As String = "Expander Peso Cabina Sync"

    ''' <summary>
    ''' El tiempo de espera en milisegundos durante el que el hilo de actualización
    ''' ha de esperar entre actualizaciones consecutivas
    ''' </summary>
    ''' <remarks></remarks>
    Private Const TIEMPO_ESPERA_ACTUALIZAR_VALORES As Integer = 200

    ''' <summary>
    ''' Together with VALOR_MIN_DISPLAY, this limits the shown weight to what fits in five
    ''' characters.
    ''' </summary>
    Private Const VALOR_MAX_DISPLAY As Integer = 99999
    Private Const VALOR_MIN_DISPLAY As Integer = -9999

    ''' <summary>
    ''' This is 10 ms more than TIEMPO_ESPERA_ACTUALIZAR_VALORES, so one full sleep of the worker
    ''' fits inside the wait.
    ''' </summary>
    Private Const TIEMPO_ESPERA_TERMINAR_WORKER As Integer = 210

    ''' <summary>
    ''' Nombre del <see cref="System.ComponentModel.BackgroundWorker"/> encargado de
    ''' comprobar los valores.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const NOMBRE_WORKER_COMPROBAR_VALORES As String = "bckCompValoresPesoCabina"

    ''' <summary>
    ''' Representa el dispositivo del que se obtienen los valores
    ''' de la cadena.
    ''' </summary>
    ''' <remarks></remarks>
    Private _dispositivo As ProtocoloNG.Dispositivos.Dispositivo = Nothing

    ''' <summary>
    ''' Booleano que indica si la localización
    ''' de los controles que usan las propiedades regionales ya han sido 
    ''' asignadas o no
    ''' </summary>
    ''' <remarks></remarks>
    Private _localizacionAsignada As Boolean = False

    ''' <summary>
    ''' Indica el último valor de peso de cabina mostrado en el 
    ''' <see cref="EPesoCabina.lblPesoCabinaData"/>
    ''' </summary>
    ''' <remarks></remarks>
    Private _pesoCabinaMostrado As String = String.Empty

    ''' <summary>
    ''' Indica si el panel de variables ha sido inicializado o no
    ''' aún.
    ''' </summary>
    ''' <remarks></remarks>
    Private _expanderInicializado As Boolean = False

    ''' <summary>
    ''' Indica si se han añadido los manejadores de imágenes (que dependen
    ''' del estado del display o de los conectores digitales) a los manejadores
    ''' del dispositivo o no.
    ''' </summary>
    ''' <remarks></remarks>
    Private _manejadoresImagenesAñadidos As Boolean = False

    ''' <summary>
    ''' Booleano que indica si se le ha de pedir al detector el valor de su 
    ''' peso cabina actual o no
    ''' </summary>
    Private _pedirPesoCabina As Boolean = True

    ''' <summary>
    ''' Objeto encargado de actualizar la cadena.
    ''' </summary>
    ''' <remarks></remarks>
    Private _bckComprobarValores As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Comunica cuándo el hilo de actualización de cadena
    ''' ha terminado
    ''' </summary>
    Private _tControlComprobarValores As New Threading.AutoResetEvent(False)

    ''' <summary>
    ''' Indica si se ha solicitado una actualización de los parámetros del dispositivo
    ''' </summary>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)>
    Public Property ActualizacionSolicitada As Boolean = False Implements IToolsNGExpander.ActualizacionSolicitada

    ''' <summary>
    ''' Indica cuándo se han recibido ya valores por actualizar
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property ValoresRecibidos As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            ' Returns False when there is no device or the panel has not been started.
            Return If(IsNothing(_dispositivo) Or Not Iniciado, False, _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_PESO_CABINA.ToString))
        End Get
    End Property

    ''' <summary>
    ''' Indica cuándo el panel de variables se encuentra completamente
    ''' inicializado
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property Iniciado As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return _expanderInicializado
        End Get
    End Property

    Private Sub GestionarPeticionPesoCabina(sender As Object, e As System.EventArgs)
        ' Any change in reset, units, zero, suspension, sensor or diameter makes the worker
        ' request the weight again.
        _pedirPesoCabina = True
    End Sub

    ''' <summary>
    ''' Asigna un texto a la propiedad Text de un control. Mirando
    ''' previamente si en necesario hacerlo por invocación o no.
    ''' </summary>
    ''' <param name="texto">El texto que se desea asociar al control.</param>
    ''' <param name="control">El control al que se le desea asociar el texto.</param>
    ''' <remarks></remarks>
    Private Sub AsignarTexto(ByVal texto As String, ByVal control As System.Windows.Forms.Control)
        ' Calls from the worker thread are re-run through Invoke on the thread that owns the
        ' control.
        If Not IsNothing(control) AndAlso control.InvokeRequired Then
            control.Invoke(New Action(Of String, System.Windows.Forms.Control)(AddressOf AsignarTexto), texto, control)
        Else
            control.Text = texto
        End If
    End Sub

    Private Sub AsignarTextAlignment(ByVal alineado As System.Drawing.ContentAlignment, ByVal control As System.Windows.Forms.Label)
        If Not IsNothing(control) AndAlso control.InvokeRequired Then
            control.Invoke(New Action(Of System.Drawing.ContentAlignment, System.Windows.Forms.Label)(AddressOf AsignarTextAlignment), alineado, control)
        Else
            control.TextAlign = alineado
        End If
    End Sub

    ''' <summary>
    ''' Situa los controles en la posición correcta en el expander.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RellenarElementosIU()

        lblPesoCabinaData.Font = GestorFuentes.GetFont(50, FontStyle.Regular)

        ' The label pair is centred in Panel1, which holds it (under Mono the font autoscale leaves
        ' the panel narrower than the control). With widths 187 and 34 in a 262 px panel,
        ' (262 - 221) / 2 = 20.5, which becomes 20 when stored in an Integer.
        Dim intPadding As Integer = (Panel1.Width - (lblPesoCabinaData.Width + lblPesoCabinaUnd.Width)) / 2

        lblPesoCabinaData.Location = New Point(intPadding + 5, lblPesoCabinaData.Location.Y)
        ' The units label sits 3 px to the right of the value label and 1 px lower.
        lblPesoCabinaUnd.Location = New Point(intPadding + lblPesoCabinaData.Width + 8, lblPesoCabinaUnd.Location.Y + 1)

    End Sub

    ''' <summary>
    ''' Muestra los valores de peso de cabina y unidades ya recibidos del dispositivo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AsignarValoresIniciales()

        If IsNothing(_dispositivo) Then
            Exit Sub
        End If

        ' Shows values the device already holds. Polling is skipped when the weight is already
        ' known.
        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_PESO_CABINA.ToString) Then
            _pedirPesoCabina = False
            lblPesoCabinaData.Text = _dispositivo.ModuloPesaje.cPESAJE_PESO_CABINA.ToString
        End If

        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cUNIDADES.ToString) Then
            lblPesoCabinaUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
        End If

    End Sub

    ''' <summary>
    ''' Añade los manejadores de eventos al dispositivo con el fin
    ''' de actualizar el peso de cabina mostrado
    ''' cuando se modifique el estado del dispositivo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AñadirManejadores()

        ' This guard matches the one in EliminarManejadores, so handlers are only removed when
        ' they were added.
        If IsNothing(_dispositivo) OrElse Not _dispositivo.PoseePesoCabina Then
            Exit Sub
        End If

        AddHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf GestionarPeticionPesoCabina

        'Pesaje
        AddHandler _dispositivo.ModuloPesaje.PesoCabinaChanged, AddressOf OnPesoCabinaRecibido
        AddHandler _dispositivo.ModuloPesaje.ComandoNoReconocido, AddressOf OnComandoConError

        AddHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf GestionarPeticionPesoCabina
        AddHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf OnUnidadesChanged

        AddHandler _dispositivo.ModuloPesaje.PesajeCeroChanged, AddressOf GestionarPeticionPesoCabina

        AddHandler _dispositivo.ModuloPesaje.SuspensionChanged, AddressOf GestionarPeticionPesoCabina
        AddHandler _dispositivo.ModuloPesaje.PesajeCeroChanged, AddressOf GestionarPeticionPesoCabina
        AddHandler _dispositivo.ModuloPesaje.IrefRealizadoChanged, AddressOf GestionarPeticionPesoCabina

        AddHandler _dispositivo.ModuloPesaje.TipoSensorChanged, AddressOf GestionarPeticionPesoCabina

        AddHandler _dispositivo.ModuloPesaje.DiametroRTM1Changed, AddressOf GestionarPeticionPesoCabina
        AddHandler _dispositivo.ModuloPesaje.DiametroRTM2Changed, AddressOf GestionarPeticionPesoCabina

    End Sub

    Private Sub EliminarManejadores()

        If IsNothing(_dispositivo) OrElse Not _dispositivo.PoseePesoCabina Then
            Exit Sub
        End If

        RemoveHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf GestionarPeticionPesoCabina

        ' Pesaje
        RemoveHandler _dispositivo.ModuloPesaje.PesoCabinaChanged, AddressOf OnPesoCabinaRecibido
        RemoveHandler _dispositivo.ModuloPesaje.ComandoNoReconocido, AddressOf OnComandoConError

        RemoveHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf GestionarPeticionPesoCabina
        RemoveHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf OnUnidadesChanged

        RemoveHandler _dispositivo.ModuloPesaje.SuspensionChanged, AddressOf GestionarPeticionPesoCabina
        RemoveHandler _dispositivo.ModuloPesaje.PesajeCeroChanged, AddressOf GestionarPeticionPesoCabina
        RemoveHandler _dispositivo.ModuloPesaje.PesajeCeroChanged, AddressOf GestionarPeticionPesoCabina
        RemoveHandler _dispositivo.ModuloPesaje.IrefRealizadoChanged, AddressOf GestionarPeticionPesoCabina

        RemoveHandler _dispositivo.ModuloPesaje.TipoSensorChanged, AddressOf GestionarPeticionPesoCabina

        RemoveHandler _dispositivo.ModuloPesaje.DiametroRTM1Changed, AddressOf GestionarPeticionPesoCabina
        RemoveHandler _dispositivo.ModuloPesaje.DiametroRTM2Changed, AddressOf GestionarPeticionPesoCabina

    End Sub

    ''' <summary>
    ''' Actualiza los valores del expander de variables del dispositivo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ComprobarValores()

        Dim worker As System.ComponentModel.BackgroundWorker = _bckComprobarValores
        While Not IsNothing(worker) AndAlso Not worker.CancellationPending

            ' The weight is requested every TIEMPO_ESPERA_ACTUALIZAR_VALORES ms, but only while
            ' _pedirPesoCabina is True. The request goes out from the worker thread.
            If _pedirPesoCabina Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cPESAJE_PESO_CABINA, 0, New Byte() {0, 0, 0, 0, 0}, True)
            End If
            Threading.Thread.Sleep(TIEMPO_ESPERA_ACTUALIZAR_VALORES)

            ' A pending update request is also sent from the worker thread.
            ' SolicitarParametrosDispositivo then clears the flag.
            If Me.ActualizacionSolicitada Then
                SolicitarParametrosDispositivo()
            End If

        End While

        ' The event is set only once the loop has ended, which happens when there is no worker or
        ' cancellation was requested.
        If worker Is _bckComprobarValores Then _tControlComprobarValores.Set()
    End Sub

    Private Sub SolicitarParametrosDispositivo()
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cPESAJE_PESO_CABINA, 0, New Byte() {0, 0, 0, 0, 0}, True)
        ActualizacionSolicitada = False
    End Sub

    Private Sub OnUnidadesChanged(sender As Object, e As System.EventArgs)
        ' Blank unit text is ignored and the previous units stay on screen.
        If Not String.IsNullOrWhiteSpace(_dispositivo.ModuloPesaje.cUNIDADES_toString) AndAlso Not _dispositivo.ModuloPesaje.cUNIDADES_toString.Equals(lblPesoCabinaUnd.Text) Then
            lblPesoCabinaUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
        End If
    End Sub

    Private Sub OnPesoCabinaRecibido(sender As Object, e As ProtocoloNG.Delegates.ComandoEventArgs)
        Dim intPeso As Integer = Int32.MinValue
        Dim strPeso As String = String.Empty
        Dim AlineamientoDisplay As ContentAlignment = Nothing

        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_PESO_CABINA.ToString) Then

            ' A fresh reading stops the worker's polling until one of the device events sets the
            ' flag again.
            _pedirPesoCabina = False

            ' Math.Round rounds halves to the nearest even number, so 12.5 gives 12 and 13.5 gives
            ' 14.
            intPeso = Math.Round(_dispositivo.ModuloPesaje.cPESAJE_PESO_CABINA)

            ' The display holds five characters, so the range is -9999 to 99999. Values outside it
            ' show a left-aligned "1" or "-1", padded to the same width.
            If intPeso < 0 Then
                If intPeso < VALOR_MIN_DISPLAY Then
                    strPeso = "-1   "
                    AlineamientoDisplay = ContentAlignment.MiddleLeft

                Else
                    ' A negative value keeps its sign and is zero-padded to four digits, so -37
                    ' becomes "-0037".
                    strPeso = "-" & Math.Round(Math.Abs(intPeso), 0).ToString().PadLeft(4, "0"c)
                    AlineamientoDisplay = ContentAlignment.MiddleCenter
                End If
            Else
                If intPeso > VALOR_MAX_DISPLAY Then
                    strPeso = "1    "
                    AlineamientoDisplay = ContentAlignment.MiddleLeft

                Else
                    ' A value in range is zero-padded to five digits, so 842 becomes "00842".
                    strPeso = intPeso.ToString().PadLeft(5, "0"c)
                    AlineamientoDisplay = ContentAlignment.MiddleCenter
                End If
            End If

            ' The label is written only when the formatted text differs from the last one shown.
            ' Readings that arrive every 200 ms therefore do not call Invoke when nothing changed.
            ' A blank label is never overwritten.
            If Not String.IsNullOrWhiteSpace(lblPesoCabinaData.Text) AndAlso Not strPeso.Equals(_pesoCabinaMostrado) Then
                AsignarTexto(strPeso, lblPesoCabinaData)
                AsignarTextAlignment(AlineamientoDisplay, lblPesoCabinaData)
                _pesoCabinaMostrado = lblPesoCabinaData.Text
            End If

        End If

        ' The units are refreshed with every weight reading as well as on UnidadesChanged.
        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cUNIDADES.ToString) AndAlso Not lblPesoCabinaUnd.Text.Equals(_dispositivo.ModuloPesaje.cUNIDADES_toString) Then
            lblPesoCabinaUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
        End If

    End Sub

    ''' <summary>
    ''' Inicia el panel para monitorizar el peso de cabina del dispositivo
    ''' que recibe como parámetro.
    ''' </summary>
    ''' <param name="dispositivo">El dispositivo del que se quieren monitorear sus parámetros</param>
    ''' <remarks></remarks>
    Public Sub Iniciar(ByRef dispositivo As ProtocoloNG.Dispositivos.Dispositivo, Optional ByRef objetos() As Object = Nothing) Implements IToolsNGExpander.Iniciar

        ' A second call, or a call without a device, hides the panel and leaves the running state
        ' untouched.
        If _expanderInicializado Or IsNothing(dispositivo) Then
            Me.Visible = False
            Exit Sub
        End If

        If dispositivo.PoseePesoCabina Then
            _dispositivo = dispositivo
            ' This flag is set before the handlers and the worker start. Parar relies on it to
            ' know there is something to undo.
            _expanderInicializado = True

            'Se añaden los manejadores de eventos
            AñadirManejadores()

            'Los controles son adaptables al tamaño de la ventana
            RellenarElementosIU()

            'Muestra los valores ya recibidos
            AsignarValoresIniciales()

            ' The worker starts only after the initial values are shown, so a weight that is
            ' already known is not requested again.
            _bckComprobarValores = New System.ComponentModel.BackgroundWorker
            AddHandler _bckComprobarValores.DoWork, AddressOf ComprobarValores
            _bckComprobarValores.WorkerSupportsCancellation = True
            _tControlComprobarValores.Reset()
            _bckComprobarValores.RunWorkerAsync()
            Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de peso de cabina iniciado")

        End If

        'El peso de cabina solo se muestra si el dispositivo lo posee
        Me.Visible = dispositivo.PoseePesoCabina

    End Sub

    ''' <summary>
    ''' Elimina toda la configuración establecida por el método
    ''' <see cref="EPesoCabina.Iniciar"/>.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Parar() Implements IToolsNGExpander.Parar

        ' Parar is also called from Dispose. It does nothing when Iniciar never completed.
        If Not _expanderInicializado Then
            Exit Sub
        End If

        ' Clearing the flag first makes ValoresRecibidos return False and AplicarIdioma exit at
        ' once.
        _expanderInicializado = False

        EliminarManejadores()

        ' Parar waits a little longer than one polling interval for the worker before asking it to
        ' cancel.
        If Not _tControlComprobarValores.WaitOne(TIEMPO_ESPERA_TERMINAR_WORKER) Then
            Try
                If Not IsNothing(_bckComprobarValores) AndAlso _bckComprobarValores.IsBusy Then
                    _bckComprobarValores.CancelAsync()
                End If
            Catch ex As Exception
                Logger.Añadir(Logger.TipoMensaje.LERROR, "Hilo expander cadena y hold abortado.", ex, New System.Diagnostics.StackFrame(1, True))
            End Try
        End If

        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de peso de cabina detenido")

    End Sub

    Public Sub AplicarIdioma(ByVal idioma As System.Globalization.CultureInfo) Implements IToolsNGExpander.AplicarIdioma

        If IsNothing(_dispositivo) OrElse Not _dispositivo.PoseePesoCabina OrElse Not _expanderInicializado Then
            Exit Sub
        End If

        ' Sets the culture of the calling thread before the translated header text is read.
        Threading.Thread.CurrentThread.CurrentCulture = idioma

        Me.Label1.Text = Traducciones.Glob.peso_cabina

    End Sub

    Private Sub OnComandoConError(ByVal sender As Object, ByVal e As ProtocoloNG.Delegates.ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError

    End Sub

End Class
