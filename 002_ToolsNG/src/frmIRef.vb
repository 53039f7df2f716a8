''' <summary>
''' A dialog that sends an IRef adjustment command to a weighing device, for one sensor, every
''' sensor at once or a RESET target, and then shows whether it worked. Start copies the combo
''' choice into a field, sets a pending flag and runs a BackgroundWorker that builds and sends the
''' frame. The worker then sets an AutoResetEvent, and closing the form waits briefly on that event.
''' The answer comes back through the device's IrefRealizadoChanged event or the picture box's
''' ValorNoRecibido event, and both are ignored unless the pending flag is set. The device handler
''' is attached in the constructor and removed once the form has closed.
''' </summary>
Public Class frmIRef
    Public Const BROADCAST As String = "BROADCAST"

    Public Const TIEMPO_ESPERA_TERMINAR_HILO As Integer = 25
    Public Const NOMBRE_WORKER_IREF As String = "bckIref"

    Private _bckGestionarIref As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Starts unsignalled, is reset before each run and is set when the worker finishes. If no run
    ''' was started, or the worker returned early, closing finds it unsignalled.
    ''' </summary>
    Private _tControlGestorIref As Threading.AutoResetEvent = New Threading.AutoResetEvent(False)

    Private _dispositivo As ProtocoloNG.Dispositivos.Dispositivo

    Private _peticionEnCurso As Boolean = False
    Private _elementoSeleccionado As String = String.Empty

#Region "Eventos"
    Public Event IrefRealizado As EventHandler

#End Region

#Region "Constructores/destructores"
    Public Sub New(ByVal idioma As System.Globalization.CultureInfo, ByRef dispositivo As ProtocoloNG.Dispositivos.Dispositivo)

        InitializeComponent()

        _dispositivo = dispositivo

        ModificarElementosIU()

        AñadirManejadores()

        AplicarIdioma(idioma)
    End Sub

#End Region

#Region "Manejadores"
    Private Sub cboxIndice_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboxIndice.DrawItem
        MetodosAuxiliares.AplicarEstiloCombo(sender, e, ProtocoloNG.Tipos.ETipoDato.UNKNOWN)
    End Sub

    Private Sub panelSeparador_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelSeparador.Paint
        MetodosAuxiliares.DibujarLinea(1, panelSeparador.Width, New Color() {Color.Black, Color.Black}, New Single() {0.0F, 1.0F}, e, Drawing2D.LinearGradientMode.Horizontal, Nothing)
    End Sub

    Private Sub frmIRef_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Waits at most TIEMPO_ESPERA_TERMINAR_HILO milliseconds. On timeout it only asks a busy
        ' worker to cancel and does not stop the thread.
        If Not _tControlGestorIref.WaitOne(TIEMPO_ESPERA_TERMINAR_HILO) Then
            Try
                If Not IsNothing(_bckGestionarIref) AndAlso _bckGestionarIref.IsBusy Then
                    _bckGestionarIref.CancelAsync()
                End If
            Catch ex As Exception
                Logger.Añadir(Logger.TipoMensaje.LERROR, "Hilo ventana iref abortado.", ex, New StackFrame(1, True))
            End Try
        End If
    End Sub

    Private Sub frmIRef_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The device outlives the dialog, so its event must not keep the closed dialog.
        RemoveHandler _dispositivo.ModuloPesaje.IrefRealizadoChanged, AddressOf OnIRefRealizado
        ' The image is detached from the control before it is disposed, so the control never holds
        ' a disposed image.
        Dim imagenLogo As Image = PictureBox2.Image
        PictureBox2.Image = Nothing
        If imagenLogo IsNot Nothing Then imagenLogo.Dispose()
    End Sub

    Private Sub frmIRef_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        lblEstadoAjuste.Visible = False

        If System.IO.File.Exists(My.Settings.Empresa_Logo) Then
            ' The copy is made so the file bitmap can be disposed straight away. A GDI+ bitmap
            ' loaded from a file keeps that file locked while it is alive.
            Using logoArchivo As New Bitmap(My.Settings.Empresa_Logo)
                PictureBox2.Image = New Bitmap(logoArchivo)
            End Using
        Else
            PictureBox2.Image = My.Resources.IMAGEN_NO_DISPONIBLE
        End If

        ' Items are 1-based sensor numbers. With three sensors the list is 1, 2, 3.
        For indice As Integer = 0 To _dispositivo.Sensores.Count - 1
            cboxIndice.Items.Add(indice + 1)
        Next

        ' RESET is offered unless cINFO_API_MENU equals 1308.
        If _dispositivo.ModuloInfo.cINFO_API_MENU <> 1308 Then cboxIndice.Items.Add("RESET")

        cboxIndice.Items.Add(BROADCAST)

        cboxIndice.SelectedItem = BROADCAST

        btnIniciar.Text = Traducciones.Glob.iniciar
    End Sub

    Private Sub btnIniciar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIniciar.Click
        _peticionEnCurso = True

        lblEstadoAjuste.Visible = False
        btnIniciar.Enabled = False

        btnIniciar.Text = "..." & Traducciones.Glob.espere & "..."
        pboxIref.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando

        ' The worker reads this copy rather than the combo. Integer items are converted to text,
        ' so 2 becomes "2".
        _elementoSeleccionado = cboxIndice.SelectedItem

        _bckGestionarIref = New System.ComponentModel.BackgroundWorker
        _bckGestionarIref.WorkerSupportsCancellation = True
        AddHandler _bckGestionarIref.DoWork, AddressOf GestionarPeticionIRef
        ' Reset before the run so that a close during this request waits on this run's signal.
        _tControlGestorIref.Reset()

        _bckGestionarIref.RunWorkerAsync()
    End Sub
#End Region

#Region "Metodos privados"
    Private Sub ModificarElementosIU()
        ' Places the combo 7 pixels after the right edge of the label.
        cboxIndice.Location = New Point(lblIndice.Location.X + lblIndice.Width + 7, cboxIndice.Location.Y)

        pboxIref.Visible = False
    End Sub

    Private Sub AñadirManejadores()
        AddHandler pboxIref.ValorNoRecibido, AddressOf OnIrefNoRealizado
        AddHandler _dispositivo.ModuloPesaje.IrefRealizadoChanged, AddressOf OnIRefRealizado
    End Sub
#End Region

#Region "AplicarIdioma"
    Private Sub AplicarIdioma(ByVal idioma As System.Globalization.CultureInfo)
        ' Setting the thread's UI culture makes the Traducciones lookups below return text in that
        ' language.
        Threading.Thread.CurrentThread.CurrentUICulture = idioma

        lblIndice.Text = Traducciones.Glob.seleccionar_indice_sensor & ":"

        lblAjusteIRef.Text = Traducciones.Glob.ajuste_iref
        Text = Traducciones.Glob.establecer_iref
    End Sub
#End Region

#Region "Bucle principal para el hilo de gestion de trabajo"
    Private Sub OnIRefRealizado(sender As Object, e As ProtocoloNG.Delegates.ComandoEventArgs)
        ' Confirmations that arrive with no request from this dialog pending leave the UI
        ' untouched.
        If Not _peticionEnCurso Then Return

        ' Clearing the flag first makes any later timeout callback return at once.
        _peticionEnCurso = False

        pboxIref.Estado = PictureBoxToolsNG.EstadoPeticion.Correcta
        lblEstadoAjuste.Visible = True
        btnIniciar.Enabled = True
        lblEstadoAjuste.Text = Traducciones.Glob.operacion_realizada_correctamente
        btnIniciar.Text = Traducciones.Glob.iniciar

        RaiseEvent IrefRealizado(True, New System.EventArgs)
    End Sub

    Private Sub OnIrefNoRealizado()
        If Not _peticionEnCurso Then Return

        ' A timeout shows a failure only when the device does not report the adjustment as done.
        ' The pending flag is cleared only on failure, so otherwise a later confirmation is still accepted.
        If Not _dispositivo.ModuloPesaje.IRefRealizado Then
            pboxIref.Estado = PictureBoxToolsNG.EstadoPeticion.Incorrecta
            lblEstadoAjuste.Visible = True
            lblEstadoAjuste.Text = Traducciones.Glob.ajuste_incorrecto
            _peticionEnCurso = False
        End If

        btnIniciar.Text = Traducciones.Glob.iniciar
        btnIniciar.Enabled = True

    End Sub
#End Region

#Region "Hilo a parte para solicitar IRef"
    Private Sub GestionarPeticionIRef()
        If Threading.Thread.CurrentThread.Name Is Nothing Then Threading.Thread.CurrentThread.Name = NOMBRE_WORKER_IREF

        Dim elemento As String = _elementoSeleccionado

        ' An empty selection returns before Set, so the event stays unsignalled.
        If String.IsNullOrWhiteSpace(elemento) Then Return

        If _peticionEnCurso Then

            ' BROADCAST keeps the broadcast index. RESET becomes the sensor maximum plus one, so a
            ' maximum of 8 gives 9. A number such as "3" is used as index 3.
            Dim indice As Integer = ProtocoloNG.Comunicacion.Parametros.Broadcast

            If elemento <> BROADCAST Then
                If elemento = "RESET" Then
                    indice = _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES + 1
                Else
                    indice = CType(elemento, Integer)
                End If
            End If

            ' The command carries a payload of five zero bytes.
            _dispositivo.EnviarTrama(1, 0, 1, 0, ProtocoloNG.Comando.Pesaje.cPESAJE_IREF, indice, New Byte() {0, 0, 0, 0, 0}, True)

        End If

        ' Lets the closing handler see that the send finished.
        _tControlGestorIref.Set()

    End Sub
#End Region

End Class
