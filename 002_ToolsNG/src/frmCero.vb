' Implements a dialog that sends a scale zero command after an optional countdown of whole seconds
' and shows whether the device confirmed it. The start button launches a BackgroundWorker that
' counts down, sends the command frame and then signals an AutoResetEvent. Replies come back
' through the weighing module's PesajeCeroChanged event, and a timeout comes from the status
' icon's ValorNoRecibido event. The _peticionEnProceso flag lets only the first of these two
' outcomes update the form and raise CeroRealizado. On closing, the form waits briefly for the
' worker's signal and otherwise requests cancellation.
Imports System.ComponentModel
Imports ProtocoloNG
Imports System.Threading

Public Class frmCero


#Region "Constantes"
    Public Const TIEMPO_ESPERA_TERMINAR_HILO As Integer = 250
    Public Const VALOR_MAXIMO_CERO As Integer = 30
    Public Const NOMBRE_GESTIONAR_CERO As String = "GestionarCero"
    Public Const TIEMPO_ESPERA_CUENTA_ATRAS_UN_SEGUNDO As Integer = 1000

#End Region

#Region "Propiedades"
    Private _dispositivo As Dispositivos.Dispositivo
    Private _bckGestionarCero As BackgroundWorker
    ''' <summary>
    ''' Starts unsignalled and is set only when GestionarCero has sent the command. FormClosing
    ''' reads it to decide whether the worker is still running.
    ''' </summary>
    Private _tControlGestionarCero As New AutoResetEvent(False)
    Private _peticionEnProceso As Boolean = False
    ''' <summary>
    ''' The worker copies this into a local at its start, so editing the text box later does not
    ''' change a countdown that is already running.
    ''' </summary>
    Private _valor As Integer = 3
#End Region

#Region "Eventos y Constructores"
    Public Sub New(ByRef dispositivo As Dispositivos.Dispositivo)
        MyBase.New()

        InitializeComponent()
        'Inicialización las propiedades.

        Me._dispositivo = dispositivo

        ' If the device has already reported its zero value, it is shown at once. Otherwise the
        ' inputs stay disabled until GestionarCeroRecibido fills them from the first
        ' PesajeCeroChanged event.
        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_CERO.ToString()) Then
            txtValor.Text = _dispositivo.ModuloPesaje.cPESAJE_CERO.ToString()
        Else
            txtValor.Enabled = False
            btnIniciar.Enabled = False
            AddHandler _dispositivo.ModuloPesaje.PesajeCeroChanged, AddressOf GestionarCeroRecibido
        End If

        AplicarIdioma()

        'Elementos gestionados en el GestionarCero
        pboxCero.Visible = False
        lblEstadoAjuste.Visible = False

        ' Must run after AplicarIdioma, because that method moves txtValor next to the translated
        ' label and this places the seconds label 2 px to the right of it.
        lblSegundos.Location = New Point(txtValor.Location.X + txtValor.Width + 2, lblSegundos.Location.Y)
        lblEstadoAjuste.Visible = False
        If Not _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_CERO.ToString()) Then txtValor.Text = 0

        If System.IO.File.Exists(My.Settings.Empresa_Logo) Then
            ' The file bitmap is copied and then disposed, so the image file is released while the
            ' copy stays in the PictureBox.
            Using logoArchivo As New System.Drawing.Bitmap(My.Settings.Empresa_Logo)
                PictureBox2.Image = New System.Drawing.Bitmap(logoArchivo)
            End Using
        Else
            PictureBox2.Image = My.Resources.IMAGEN_NO_DISPONIBLE
        End If

        AñadirManejadores()
    End Sub

    ''' <summary>
    ''' Raised with True when the device confirms the zero and with False when the status icon
    ''' reports that no reply came.
    ''' </summary>
    Public Event CeroRealizado(ByVal correcto As Boolean)


#End Region

#Region "Métodos de la IU"
    Private Sub panelSeparador_Paint(sender As Object, e As PaintEventArgs) Handles panelSeparador.Paint
        DibujarLinea(1, panelSeparador.Width, New Color(1) {Color.Black, Color.Black}, New Single(1) {0.0F, 1.0F}, e, Drawing2D.LinearGradientMode.Horizontal, New Rectangle())
    End Sub

    Private Sub txtValor_KeyUp(sender As Object, e As KeyEventArgs) Handles txtValor.KeyUp
        If e.KeyCode = Keys.Enter Then
            btnIniciar.PerformClick()
        End If
    End Sub

    Private Sub btnIniciar_Click(sender As Object, e As EventArgs) Handles btnIniciar.Click
        If IsNumeric(txtValor.Text) Then
            Dim val = CInt(txtValor.Text)
            If (val < 0 Or val > VALOR_MAXIMO_CERO) Then
                txtValor.Text = VALOR_MAXIMO_CERO.ToString()
            End If

            lblEstadoAjuste.Visible = False
            ' The reply is awaited from the moment the command is sent (GestionarCero).
            pboxCero.TiempoEsperaPeticionSinResponder = CInt(txtValor.Text) + 3
            _valor = CInt(txtValor.Text)
            Dim cont As Integer = 0

            btnIniciar.Enabled = False
            txtValor.Enabled = False
            txtValor.Select()

            btnIniciar.Text = Traducciones.Glob.espere


            ' This flag is set before the worker starts so that OnCeroRealizado and
            ' OnCeroNoRealizado accept the next outcome.
            _peticionEnProceso = True
            _bckGestionarCero = New BackgroundWorker
            _bckGestionarCero.WorkerSupportsCancellation = True
            AddHandler _bckGestionarCero.DoWork, AddressOf GestionarCero
            _bckGestionarCero.RunWorkerAsync()

            _tControlGestionarCero.Reset()
        End If
    End Sub

    Private Sub frmCero_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' WaitOne on an AutoResetEvent consumes the signal. If the worker finished within 250 ms,
        ' nothing is cancelled.
        If Not IsNothing(_tControlGestionarCero) AndAlso Not _tControlGestionarCero.WaitOne(TIEMPO_ESPERA_TERMINAR_HILO) Then

            Try
                If Not IsNothing(_bckGestionarCero) AndAlso _bckGestionarCero.IsBusy Then
                    ' Cancellation is only polled once per countdown second, so a worker that is
                    ' already sending frames runs to the end.
                    _bckGestionarCero.CancelAsync()
                End If

            Catch ex As Exception
                Logger.Añadir(Logger.TipoMensaje.LERROR, "Hilo ventana cero abortado.", ex, New StackFrame(1, True))
            End Try


        End If
    End Sub

    Private Sub txtValor_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtValor.KeyPress
        ' Any keystroke re-enables the start button, including while a countdown is running.
        If Not btnIniciar.Enabled Then
            btnIniciar.Enabled = True
        End If

        ' Backspace (character 8) is let through, and every other non-digit key is swallowed, so
        ' only digits can be typed.
        If Not e.KeyChar = ChrW(8) Then
            e.Handled = Not Char.IsDigit(e.KeyChar)
        End If
    End Sub

    Private Sub SeleccionarTexto(sender As Object, e As EventArgs)
        Dim sent As TextBox = CType(sender, TextBox)
        sent.SelectionStart = 0
        sent.SelectionLength = sent.Text.Length
    End Sub
#End Region

#Region "Métodos Privados"
    Private Sub AñadirManejadores()
        AddHandler txtValor.Click, AddressOf SeleccionarTexto
        AddHandler _dispositivo.ModuloPesaje.PesajeCeroChanged, AddressOf OnCeroRealizado
        AddHandler pboxCero.ValorNoRecibido, AddressOf OnCeroNoRealizado
    End Sub

    Private Sub GestionarCero()
        Thread.CurrentThread.Name = NOMBRE_GESTIONAR_CERO

        Dim valor As Integer = _valor
        Dim cont As Integer = valor
        Dim worker As BackgroundWorker = _bckGestionarCero
        If valor <> 0 Then
            ' The loop counts from valor down to 0 inclusive. A value of 5 shows 5,4,3,2,1,0 and
            ' sleeps about 6 seconds. A value of 0 skips the countdown entirely.
            For segundo As Integer = cont To 0 Step -1
                Debug.WriteLine("En cuenta atras.............")
                AsignarTextoIfNotFocused("... " & segundo & " ...", btnIniciar)
                Thread.Sleep(TIEMPO_ESPERA_CUENTA_ATRAS_UN_SEGUNDO)
                If Not IsNothing(worker) AndAlso worker.CancellationPending Then Return
            Next
        End If

        ' The payload is five bytes. The first four hold the countdown as a Single and the fifth
        ' stays zero.
        Dim payload = New Byte(4) {}
        Dim h = BitConverter.GetBytes(CSng(valor))
        Array.Copy(h, payload, h.Length)

        ' The icon waits for the reply, so ValorNoRecibido reports a zero that never comes.
        Me.Invoke(New Action(Sub() pboxCero.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando))
        ' The same frame is sent twice, 50 ms apart.
        For cont = 0 To 1
            _dispositivo.EnviarTrama(1, 0, 1, 0, Comando.Pesaje.cPESAJE_CERO, &HFF, payload, True)
            Thread.Sleep(50)
        Next

        If Not IsNothing(_tControlGestionarCero) Then _tControlGestionarCero.Set()
    End Sub

    ''' <summary>
    ''' Attached only when no zero value was known at construction. It copies the reported value
    ''' into the box and re-enables the inputs.
    ''' </summary>
    Private Sub GestionarCeroRecibido()
        txtValor.Text = _dispositivo.ModuloPesaje.cPESAJE_CERO.ToString()
        txtValor.Enabled = True
        btnIniciar.Enabled = True
        Debug.WriteLine("Gestionando el cero recibido..............")
        AsignarTexto(Traducciones.Glob.iniciar, btnIniciar)
    End Sub

    Private Sub OnCeroRealizado()
        ' Zero-change events that arrive while no request is pending are ignored. Clearing the
        ' flag makes a later timeout from the icon a no-op.
        If Not _peticionEnProceso Then
            Return
        End If
        _peticionEnProceso = False
        pboxCero.Estado = PictureBoxToolsNG.EstadoPeticion.Correcta
        lblEstadoAjuste.Visible = True
        lblEstadoAjuste.Text = Traducciones.Glob.operacion_realizada_correctamente
        btnIniciar.Enabled = True
        txtValor.Enabled = True
        Debug.WriteLine("asignando el texto en el boton de iniciar al entrar en el oncero realizado ")
        AsignarTexto(Traducciones.Glob.iniciar, btnIniciar)
        txtValor.Select()
        RaiseEvent CeroRealizado(True)
    End Sub

    Private Sub AsignarTexto(texto As String, control As Control)


        ' When called off the UI thread, the method re-invokes itself on the control's thread and
        ' then takes the Else branch there.
        If Not IsNothing(control) AndAlso control.InvokeRequired Then
            control.Invoke(New Action(Of String, Control)(AddressOf AsignarTexto), texto, control)
        Else
            control.Text = texto
        End If


    End Sub

    Private Sub OnCeroNoRealizado()
        ' This runs only for a pending request, so a timeout that arrives after a confirmation
        ' changes nothing.
        If Not _peticionEnProceso Then
            Return
        End If
        _peticionEnProceso = False
        pboxCero.Estado = PictureBoxToolsNG.EstadoPeticion.Incorrecta
        lblEstadoAjuste.Visible = True
        lblEstadoAjuste.Text = Traducciones.Glob.ajuste_incorrecto
        btnIniciar.Enabled = True
        txtValor.Enabled = True
        AsignarTexto(Traducciones.Glob.iniciar, btnIniciar)
        txtValor.Select()
        RaiseEvent CeroRealizado(False)
    End Sub

    Private Sub AplicarIdioma()
        ' Sets the UI culture of the calling thread, which is the UI thread during construction,
        ' before the translated strings are read.
        Threading.Thread.CurrentThread.CurrentUICulture = Idioma.CulturaActual

        Text = Traducciones.Glob.establecer_cero
        lblCuentaAtras.Text = Traducciones.Glob.cuenta_atras_cero & ":"
        txtValor.Location = New System.Drawing.Point((lblCuentaAtras.Location.X + lblCuentaAtras.Width + 5), txtValor.Location.Y)

        btnIniciar.Text = Traducciones.Glob.iniciar
        lblAjusteCero.Text = Traducciones.Glob.ajuste_cero
    End Sub
#End Region


End Class
