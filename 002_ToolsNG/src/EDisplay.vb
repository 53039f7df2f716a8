' A user control that shows and edits a device's display off-time through the shared Dispositivo
' object. Iniciar subscribes to the display module's events, starts a polling BackgroundWorker and
' sends one query frame. The worker resends that query every 200 ms while the text box is empty or
' a request is pending. Pressing Enter in the box sends a write frame and disables the box until
' OnDisplayTiempoOff reports the device's value. Parar unsubscribes, cancels the worker and waits
' on the AutoResetEvent that the worker sets when it exits.
Imports Cynovan.UIControls
Imports ProtocoloNG
Imports ProtocoloNG.Delegates

Public Class EDisplay
    Implements IToolsNGExpander

#Region "Constantes"
    Private Const TIEMPO_ESPERA_ACTUALIZAR_VALORES As Integer = 200  'ms
    ''' <summary>
    ''' The wait is one polling interval plus 10 ms, so a worker that has just started its sleep can
    ''' still wake, see the cancellation and signal before Parar stops waiting.
    ''' </summary>
    Private Const TIEMPO_ESPERA_TERMINAR_WORKER As Integer = TIEMPO_ESPERA_ACTUALIZAR_VALORES + 10  'ms
#End Region

#Region "Atributos"
    Private _iniciado As Boolean = False
    Private _valoresRecibidos As Boolean = True
    Private _dispositivo As Dispositivos.Dispositivo
    Private _bckComprobarValores As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Iniciar resets this event before it starts the worker, and only that worker sets it, so
    ''' Parar's WaitOne returns once the current loop has ended.
    ''' </summary>
    Private _tControlComprobarValores As New Threading.AutoResetEvent(False) 'False = reset, No asignado = True
    Public Property ActualizacionSolicitada As Boolean Implements IToolsNGExpander.ActualizacionSolicitada
#End Region

#Region "Propiedades"
    Public ReadOnly Property Iniciado As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return _iniciado
        End Get
    End Property

    Public ReadOnly Property ValoresRecibidos As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            Return _valoresRecibidos
        End Get
    End Property
#End Region

#Region "Métodos"
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub AplicarIdioma(idioma As System.Globalization.CultureInfo) Implements IToolsNGExpander.AplicarIdioma
        Threading.Thread.CurrentThread.CurrentCulture = idioma
        lblTitulo.Text = Traducciones.Glob.Display_configuration
        lblTOff.Text = Traducciones.Glob.Display_time_off & ":"
    End Sub

    Public Sub Iniciar(ByRef dispositivo As Dispositivos.Dispositivo, Optional ByRef objetos As Object() = Nothing) Implements IToolsNGExpander.Iniciar
        _dispositivo = dispositivo
        ' Only module family 107 uses this control; any other family hides it and starts no
        ' handlers, worker or queries.
        If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA <> 107 Then
            Me.Visible = False
        Else
            ' The _iniciado guard keeps repeated calls from adding handlers twice or starting a
            ' second worker.
            If Not _iniciado Then
                _iniciado = True
                AddHandler _dispositivo.ModuloDisplay.TiempoOffDisplayChanged, AddressOf OnDisplayTiempoOff
                AddHandler _dispositivo.ModuloDisplay.ComandoNoReconocido, AddressOf OnComandoConError

                pboxTOff.Visible = False
                _bckComprobarValores = New System.ComponentModel.BackgroundWorker
                AddHandler _bckComprobarValores.DoWork, AddressOf ComprobarValores
                _bckComprobarValores.WorkerSupportsCancellation = True
                _tControlComprobarValores.Reset()
                _bckComprobarValores.RunWorkerAsync()

                SolicitarComandos()
            End If
        End If
    End Sub

    Public Sub OnComandoConError(sender As Object, e As ProtocoloNG.Delegates.ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError
    End Sub

    Public Sub Parar() Implements IToolsNGExpander.Parar
        If _iniciado Then
            _iniciado = False
            RemoveHandler _dispositivo.ModuloDisplay.TiempoOffDisplayChanged, AddressOf OnDisplayTiempoOff
            RemoveHandler _dispositivo.ModuloDisplay.ComandoNoReconocido, AddressOf OnComandoConError

            ' Asks the worker to cancel, then waits up to 210 ms for it to signal.
            Try
                If Not IsNothing(_bckComprobarValores) AndAlso _bckComprobarValores.IsBusy Then _bckComprobarValores.CancelAsync()
            Catch ex As Exception
                Logger.Añadir(Logger.TipoMensaje.LERROR, "Hilo expander Cinta abortado.", ex, New StackFrame(1, True))
            End Try
            _tControlComprobarValores.WaitOne(TIEMPO_ESPERA_TERMINAR_WORKER)
        End If
    End Sub

    Private Sub ComprobarValores()
        ' The worker is captured locally, so a later Iniciar that replaces _bckComprobarValores
        ' does not end this loop early or let it signal for the newer worker.
        Dim worker As System.ComponentModel.BackgroundWorker = _bckComprobarValores
        While Not IsNothing(worker) AndAlso Not worker.CancellationPending
            With _dispositivo
                ' The worker keeps polling while no value has been shown yet or a user request is
                ' still pending.
                If String.IsNullOrWhiteSpace(Me.txtTOff.Text) Or pboxTOff.FechaPeticion <> Nothing Then .EnviarTrama(&H1, &H1, &H1, &H0, 167, &H0, New Byte(4) {}, True)
            End With
            Threading.Thread.Sleep(TIEMPO_ESPERA_ACTUALIZAR_VALORES)
        End While
        If worker Is _bckComprobarValores Then _tControlComprobarValores.Set()
    End Sub

    Private Sub SolicitarComandos()
        If Not IsNothing(_dispositivo) Then
            With _dispositivo
                .EnviarTrama(&H1, &H1, &H1, &H0, 167, &H0, New Byte(4) {}, True)
            End With
        End If
    End Sub

    Private Sub OnDisplayTiempoOff(sender As Object, e As ProtocoloNG.Delegates.ComandoEventArgs)
        ' A pending request is marked Recibido only when the device now reports exactly the value
        ' the user typed, and NoRecibido otherwise. The text box is then overwritten with the
        ' device value either way.
        If pboxTOff.FechaPeticion <> Nothing And pboxTOff.Visible Then pboxTOff.Estado = If(_dispositivo.ModuloDisplay.cDISPLAY_TIEMPO_OFF = CInt(txtTOff.Text), PictureBoxToolsNG.EstadoPeticion.Recibido, PictureBoxToolsNG.EstadoPeticion.NoRecibido)
        txtTOff.Text = _dispositivo.ModuloDisplay.cDISPLAY_TIEMPO_OFF
        ' This re-enables the box that was disabled after Enter was pressed.
        txtTOff.Enabled = True
    End Sub

    Private Sub txtTOff_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtTOff.KeyUp
        ' Any keystroke hides the old request indicator, so a past result never shows next to
        ' newly edited text.
        If pboxTOff.Visible Then pboxTOff.Visible = False
        If e.KeyCode = Keys.Enter Then
            Dim valor As Integer
            Try
                valor = CInt(txtTOff.Text)
            Catch ex As InvalidCastException
                Return
            End Try
            Dim parametro As Byte() = BitConverter.GetBytes(valor)
            ' The payload is widened to five bytes with a zero last byte. For example, on a
            ' little-endian machine 300 is sent as 2C 01 00 00 00.
            ReDim Preserve parametro(0 To 4)
            parametro(4) = 0
            _dispositivo.EnviarTrama(&H1, &H0, &H1, &H0, 167, &H0, parametro, True)
            pboxTOff.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
            txtTOff.Enabled = False
        End If
    End Sub

    Private Sub txtTOff_Leave(sender As Object, e As EventArgs) Handles txtTOff.Leave
        Dim valor As Single = Single.MinValue
        Dim valorRecibido As Boolean = _dispositivo.ValorRecibido(_dispositivo.ModuloDisplay, CType(167, Comando.Display).ToString)
        ' Leaving the box empty restores the last value from the device, but only once one has
        ' been received. Otherwise the empty box keeps the worker polling.
        If String.IsNullOrWhiteSpace(Me.txtTOff.Text) And valorRecibido Then
            Me.txtTOff.Text = _dispositivo.ModuloDisplay.cDISPLAY_TIEMPO_OFF.ToString
            pboxTOff.Visible = False
        End If
    End Sub

#End Region

End Class
