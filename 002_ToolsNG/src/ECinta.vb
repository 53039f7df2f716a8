' Shows a device's belt width and belt time, lets the user write new values, and flashes an
' average LED whenever the device reports an average change. Iniciar binds the device, subscribes
' to its ModuloCinta events, asks for both values and starts a background worker that re-asks
' every 200 ms. That happens while a value is still missing or a request stamp is set. Device
' events fill the controls and grade pending requests OK or CONERRORES, while user edits send
' write frames and mark the icon Cargando. Parar unsubscribes and then stops the worker,
' coordinating through an AutoResetEvent.
Imports ProtocoloNG.Dispositivos.ModuloAlarmas
Imports ProtocoloNG.Dispositivos
Imports ProtocoloNG.Comando
Imports ProtocoloNG.Tipos
Imports ProtocoloNG.Extensiones
Imports System.Timers
Imports System.Threading

Partial Public Class ECinta : Inherits UserControl : Implements IToolsNGExpander

    Private Const NOMBRE_HILO_COMPROBAR_VALORES As String = "Expander Cinta Sync"
    ''' <summary>
    ''' Sleep between two polling passes of ComprobarValores.
    ''' </summary>
    Private Const TIEMPO_ESPERA_ACTUALIZAR_VALORES As Integer = 200
    ''' <summary>
    ''' Parar waits this long for the worker's exit signal before requesting cancellation, 10 ms
    ''' more than one polling sleep.
    ''' </summary>
    Private Const TIEMPO_ESPERA_TERMINAR_WORKER As Integer = 210
    Public Const NOMBRE_WORKER_COMPROBAR_VALORES As String = "bckCompValoresPesoCabina"

    Private _dispositivo As Dispositivo
    Private _iniciado As Boolean = False
    Private _valoresRecibidos As Boolean = False

    ''' <summary>
    ''' Turns the average LED back to grey about 500 ms after it was lit; the Elapsed handler stops
    ''' it, so it fires once per start.
    ''' </summary>
    Private _timerLedOff As New System.Timers.Timer(500)
    Private _bckComprobarValores As ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Set only by the current worker when its loop ends, and reset by Iniciar before a new worker
    ''' starts.
    ''' </summary>
    Private _tControlComprobarValores As New AutoResetEvent(False)
    ''' <summary>
    ''' Holds the last width index confirmed by the device, as text; while empty the worker keeps
    ''' requesting the width.
    ''' </summary>
    Private _selectedComboItem As String = String.Empty

    Public Property ActualizacionSolicitada As Boolean Implements IToolsNGExpander.ActualizacionSolicitada

#Region "Propiedades"
    Public ReadOnly Property ValoresRecibidos As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            Return _valoresRecibidos
        End Get
    End Property

    Public ReadOnly Property Iniciado As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return _iniciado
        End Get
    End Property

#End Region

    Public Sub New()
        InitializeComponent()
        ' Marshals Elapsed onto the control's UI thread so the handler can change pboxAverage.
        _timerLedOff.SynchronizingObject = Me
        AddHandler _timerLedOff.Elapsed, AddressOf onTimerLedOffTick
    End Sub

    Public Overloads Sub AplicarIdioma(ByVal idioma As System.Globalization.CultureInfo) Implements IToolsNGExpander.AplicarIdioma
        Thread.CurrentThread.CurrentCulture = idioma
        lblTitulo.Text = Traducciones.Glob.Belt_Config
        lblAnchoCinta.Text = Traducciones.Glob.Belt_width & ":"
        Label1.Text = Traducciones.Glob.Belt_Time
        Label2.Text = Traducciones.Glob.Belt_Average
    End Sub

    Public Overloads Sub Iniciar(ByRef dispositivo As Dispositivo, Optional ByRef objetos() As Object = Nothing) Implements IToolsNGExpander.Iniciar
        _dispositivo = dispositivo

        ' A device with any other family code leaves the control hidden and not started: no
        ' handlers, no worker, and _iniciado stays False.
        If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA <> 107 Then
            Me.Visible = False
            Exit Sub
        End If

        ' Filled only once so repeated Iniciar calls do not duplicate items; the handlers treat a
        ' combo index as the width value itself, so enum values must match their item positions.
        If cbAnchoCinta.Items.Count = 0 Then

            Dim tipos As Array = System.Enum.GetValues(GetType(ModuloCinta.BeltWidthEnum))
            For indice As Integer = 0 To tipos.Length - 1
                cbAnchoCinta.Items.Add(EnumExtensions.GetDescription(Nothing, tipos(indice)))
            Next
        End If

        OcultarPictureBox(Me)
        ' AñadirManejador detaches first, so calling Iniciar again does not double every event.
        AñadirManejador()
        SolicitarParametrosDispositivo()

        ' Each Iniciar creates a new worker and replaces the field; an older worker then no longer
        ' sets the shared event (see the check at the loop's end).
        _bckComprobarValores = New ComponentModel.BackgroundWorker
        AddHandler _bckComprobarValores.DoWork, AddressOf ComprobarValores
        _bckComprobarValores.WorkerSupportsCancellation = True
        _tControlComprobarValores.Reset()
        _bckComprobarValores.RunWorkerAsync()
        _iniciado = True
    End Sub

    Public Sub OnComandoConError(sender As Object, e As ProtocoloNG.Delegates.ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError

    End Sub

    Public Overloads Sub Parar() Implements IToolsNGExpander.Parar
        If _iniciado Then
            QuitarManejador()
        End If
        _iniciado = False
        If Not _tControlComprobarValores.WaitOne(TIEMPO_ESPERA_TERMINAR_WORKER) Then
            Try
                If Not IsNothing(_bckComprobarValores) AndAlso _bckComprobarValores.IsBusy Then
                    _bckComprobarValores.CancelAsync()
                End If
            Catch ex As Exception
                Logger.Añadir(Logger.TipoMensaje.LERROR, "Hilo expander Cinta abortado.", ex, New StackFrame(1, True))
            End Try
        End If
    End Sub

    Private Sub ComprobarValores()
        ' Kept in a local so this loop keeps watching its own cancellation flag even after Iniciar
        ' installs a new worker.
        Dim worker As System.ComponentModel.BackgroundWorker = _bckComprobarValores
        Do While (Not IsNothing(worker) AndAlso Not worker.CancellationPending)

            ' Re-requests the width until one has been confirmed, or while the icon's
            ' FechaPeticion differs from DateTime.MinValue, the same test the change handler uses
            ' to grade a write.
            If String.IsNullOrWhiteSpace(_selectedComboItem) Or picAnchoCinta.FechaPeticion <> DateTime.MinValue Then
                ' Read frame: differs from the write frames only by a 1 in the second argument and
                ' an all-zero 5-byte payload.
                _dispositivo.EnviarTrama(1, 1, 1, 0, Cinta.cBELT_Width, 0, New Byte(4) {}, True)
            End If

            If String.IsNullOrWhiteSpace(txtBeltTime.Text) Or picTimeout.FechaPeticion <> DateTime.MinValue Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Cinta.cBELT_Time, 0, New Byte(4) {}, True)
            End If

            Thread.Sleep(TIEMPO_ESPERA_ACTUALIZAR_VALORES)
        Loop

        If worker Is _bckComprobarValores Then _tControlComprobarValores.Set()
    End Sub

    Private Sub onTimerLedOffTick()
        _timerLedOff.Stop()
        pboxAverage.Image = My.Resources.led_gris_500
    End Sub

    Private Sub onBeltAverageChanged(ByVal sender As Object, ByVal e As Integer)
        pboxAverage.Image = My.Resources.led_rojo
        _timerLedOff.Start()
    End Sub

    Private Sub OnBeltTimeChanged(ByVal sender As Object, ByVal e As Byte)
        ' Grades a pending write by comparing the device's value with what the user typed before
        ' it is overwritten, e.g. typed 30 and device reports 30 gives OK, reports 25 gives
        ' CONERRORES.
        If picTimeout.FechaPeticion <> DateTime.MinValue And picTimeout.Visible Then
            If _dispositivo.ModuloCinta.cBELT_Time = CInt(txtBeltTime.Text) Then
                picTimeout.Estado = PictureBoxToolsNG.EstadoPeticion.OK
            Else
                picTimeout.Estado = PictureBoxToolsNG.EstadoPeticion.CONERRORES
            End If
        End If

        ' Always shows the device's value and re-enables the box that was disabled when the write
        ' was sent.
        txtBeltTime.Text = _dispositivo.ModuloCinta.cBELT_Time
        txtBeltTime.Enabled = True
    End Sub

    Private Sub OnBeltWidthChanged(ByVal sender As Object, ByVal e As Byte)
        If picAnchoCinta.FechaPeticion <> DateTime.MinValue And picAnchoCinta.Visible Then
            If CInt(_dispositivo.ModuloCinta.cBELT_Width) = cbAnchoCinta.SelectedIndex Then
                picAnchoCinta.Estado = PictureBoxToolsNG.EstadoPeticion.OK
            Else
                picAnchoCinta.Estado = PictureBoxToolsNG.EstadoPeticion.CONERRORES
            End If
        End If

        ' Detached while the index is set from code, otherwise the change would send the same
        ' width back to the device as a write.
        RemoveHandler cbAnchoCinta.SelectedIndexChanged, AddressOf cbAnchoCinta_SelectedIndexChanged
        cbAnchoCinta.SelectedIndex = CInt(_dispositivo.ModuloCinta.cBELT_Width)
        ' The index is converted to text; once non-empty, width polling stops unless a request
        ' stamp is set.
        _selectedComboItem = cbAnchoCinta.SelectedIndex
        AddHandler cbAnchoCinta.SelectedIndexChanged, AddressOf cbAnchoCinta_SelectedIndexChanged
        cbAnchoCinta.Enabled = True
    End Sub

    ''' <summary>
    ''' Removing a handler that is not attached has no effect, which lets AñadirManejador call this
    ''' unconditionally.
    ''' </summary>
    Private Sub QuitarManejador()
        RemoveHandler _dispositivo.ModuloCinta.BeltTimeChanged, AddressOf OnBeltTimeChanged
        RemoveHandler _dispositivo.ModuloCinta.BeltWidthChanged, AddressOf OnBeltWidthChanged
        RemoveHandler _dispositivo.ModuloCinta.BeltAverageChanged, AddressOf onBeltAverageChanged
        RemoveHandler _dispositivo.ModuloCinta.ComandoNoReconocido, AddressOf OnComandoConError
    End Sub

    Private Sub AñadirManejador()
        QuitarManejador()
        AddHandler _dispositivo.ModuloCinta.BeltTimeChanged, AddressOf OnBeltTimeChanged
        AddHandler _dispositivo.ModuloCinta.BeltWidthChanged, AddressOf OnBeltWidthChanged
        AddHandler _dispositivo.ModuloCinta.BeltAverageChanged, AddressOf onBeltAverageChanged
        AddHandler _dispositivo.ModuloCinta.ComandoNoReconocido, AddressOf OnComandoConError

    End Sub

    Private Sub OcultarPictureBox(ByVal control As Control)
        If Not IsNothing(control.Controls) AndAlso control.Controls.Count > 0 Then
            For Each ctrl As Control In control.Controls
                If TypeOf ctrl Is PictureBoxToolsNG Then
                    ctrl.Visible = False
                Else
                    OcultarPictureBox(ctrl)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Initial read of both values; the worker repeats these until the replies arrive.
    ''' </summary>
    Private Sub SolicitarParametrosDispositivo()
        _dispositivo.EnviarTrama(1, 1, 1, 0, Cinta.cBELT_Time, 0, New Byte(4) {}, True)

        _dispositivo.EnviarTrama(1, 1, 1, 0, Cinta.cBELT_Width, 0, New Byte(4) {}, True)
        ActualizacionSolicitada = False
    End Sub

    Private Sub txtBeltTime_KeyUp(sender As Object, e As KeyEventArgs) Handles txtBeltTime.KeyUp
        'Si se hace una petición se oculta el picture box
        If picTimeout.Visible Then
            picTimeout.Visible = False
        End If

        If e.KeyCode = Keys.Enter Then
            Dim valorTexto As Double
            ' Non-numeric input sends nothing and leaves the text as typed.
            If Not Double.TryParse(txtBeltTime.Text, valorTexto) Then
                Exit Sub
            End If
            ' CInt rounds halves to even, so 12.5 becomes 12 and 13.5 becomes 14; values beyond
            ' Int32 range throw OverflowException.
            Dim nuevoTiempo As Integer = CInt(valorTexto)

            ' Four Int32 bytes widened to the 5-byte payload; on a little-endian machine 30
            ' becomes {30, 0, 0, 0, 0}.
            Dim data() As Byte = BitConverter.GetBytes(nuevoTiempo)
            ReDim Preserve data(4)
            data(4) = 0
            _dispositivo.EnviarTrama(1, 0, 1, 0, Cinta.cBELT_Time, 0, data, True)
            picTimeout.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
            txtBeltTime.Enabled = False
        End If
    End Sub

    Private Sub AplicarEstiloAlDibujarItem_Cadena(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cbAnchoCinta.DrawItem
        AplicarEstiloCombo(sender, e, ETipoDato.ENTERO)
    End Sub

    Private Sub cbAnchoCinta_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbAnchoCinta.SelectedIndexChanged
        Dim Index As Integer = cbAnchoCinta.SelectedIndex
        ' The combo index travels as the single first payload byte, e.g. index 2 gives {2, 0, 0,
        ' 0, 0}.
        _dispositivo.EnviarTrama(1, 0, 1, 0, Cinta.cBELT_Width, 0, New Byte(4) {CByte(Index), 0, 0, 0, 0}, True)
        picAnchoCinta.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
        ' Stays disabled until OnBeltWidthChanged reports the device's value.
        cbAnchoCinta.Enabled = False
    End Sub

    Private Sub txtBeltTime_Leave(sender As Object, e As EventArgs) Handles txtBeltTime.Leave
        Dim valor As Single = Single.MinValue
        Dim updateRecibido As Boolean = _dispositivo.ValorRecibido(_dispositivo.ModuloCinta, Cinta.cBELT_Time.ToString())

        ' An emptied box is refilled from the device only once a belt time has actually been
        ' received; otherwise it stays empty and the worker keeps requesting it.
        If String.IsNullOrWhiteSpace(txtBeltTime.Text) And updateRecibido Then
            txtBeltTime.Text = Math.Round(CDec(_dispositivo.ModuloCinta.cBELT_Time)).ToString()
            picTimeout.Visible = False
        End If
    End Sub
End Class
