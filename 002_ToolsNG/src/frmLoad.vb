' Dialog for setting the device's load value (PESO1): it shows the current value and units, sends
' the typed number to the device, and reports whether the device confirmed it. The constructor
' fills the fields and subscribes to the device's weighing module and the status picture box.
' btnIniciar_Click sends the request, and the reply arrives through OnLoadChanged (success or
' mismatch) or OnLoadNoRealizado (value not received). Both outcomes re-enable input and raise
' LoadRealizado. Handlers are removed again when the form closes.
Imports ProtocoloNG.Dispositivos
Imports ProtocoloNG
Imports ProtocoloNG.Delegates
Public Class frmLoad

    Dim _dispositivo As Dispositivo
    Public Sub New(ByRef disp As Dispositivos.Dispositivo, ByRef frm As frmPrincipal)

        Me.InitializeComponent()
        _dispositivo = disp
        lblEstadoAjuste.Visible = False
        pboxEstado.Visible = False
        If IO.File.Exists(My.Settings.Empresa_Logo) Then
            ' The file bitmap is copied into an independent Bitmap and then disposed, so the logo
            ' file is not held open while the form is shown.
            Using logo As New Bitmap(My.Settings.Empresa_Logo)
                Me.PictureBox2.Image = New Bitmap(logo)
            End Using
        Else
            Me.PictureBox2.Image = My.Resources.Resources.IMAGEN_NO_DISPONIBLE

        End If
        ' CInt rounds to the nearest integer, so a stored 250.7 shows as 251; the box accepts only
        ' digits anyway.
        txtValor.Text = CInt(_dispositivo.ModuloPesaje.cPESAJE_PESO1).ToString
        lblUnidades.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
        AplicarIdioma()
        AñadirManejadores()

    End Sub

    ''' <summary>
    ''' Se produce siempre que alguna cota a requerido de un movimiento de load, y se a completado con exito, 
    ''' o sin exito
    ''' </summary>
    Public Event LoadRealizado As EventHandler
    Private Sub frmLoad_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        EliminarManejadores()

    End Sub

    Private Sub frmLoad_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Me.PictureBox2.Image IsNot Nothing Then
            Me.PictureBox2.Image.Dispose()
            Me.PictureBox2.Image = Nothing
        End If
    End Sub

    Private Sub panelSeparador_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelSeparador.Paint
        DibujarLinea(1, Me.panelSeparador.Width, {Color.Black, Color.Black}, {0.0F, 1.0F}, e, Drawing2D.LinearGradientMode.Horizontal)


    End Sub

    Private Sub txtValor_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtValor.KeyPress
        ' Only digits and Backspace are accepted as typed keys, so typed values are plain
        ' integers.
        If Not (e.KeyChar = ControlChars.Back) Then
            e.Handled = Not Char.IsDigit(e.KeyChar)
        End If
    End Sub

    Private Sub txtValor_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtValor.KeyUp
        If e.KeyCode = Keys.Return Then
            ' Enter goes through the same path as clicking the button.
            Me.btnIniciar.PerformClick()
        End If
    End Sub

    Private Sub btnIniciar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIniciar.Click
        Dim valorSolicitado As Single
        If Single.TryParse(txtValor.Text, valorSolicitado) Then
            lblEstadoAjuste.Visible = False
            ' Input stays disabled while the request is pending; OnLoadChanged or
            ' OnLoadNoRealizado enables it again.
            btnIniciar.Enabled = False
            txtValor.Enabled = False
            btnIniciar.Text = Traducciones.Glob.iniciar
            ' The Single gives four bytes, which fill indexes 0 to 3 of the five-byte payload, so
            ' the last byte stays zero; 100 is sent as the bytes of 100.0F plus a trailing 0.
            Dim ValorEnBytes(0 To 4) As Byte, bytesDePeso() As Byte
            bytesDePeso = BitConverter.GetBytes(valorSolicitado)
            Array.Copy(bytesDePeso, ValorEnBytes, bytesDePeso.Length)
            _dispositivo.EnviarTrama(1, 0, 1, 0, Comando.Pesaje.cPESAJE_PESO1, 255, ValorEnBytes, True)
            ' The loading state lasts until the module raises PesajePeso1Changed or pboxEstado
            ' raises ValorNoRecibido.
            pboxEstado.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
            txtValor.Select()
        End If
    End Sub

    Private Sub SeleccionarTexto(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim txt As TextBox = CType(sender, TextBox)
        txt.SelectionStart = 0
        ' Selecting the whole text on click lets a new value replace the old one instead of being
        ' appended.
        txt.SelectionLength = txt.Text.Length

    End Sub

    Private Sub AñadirManejadores()

        AddHandler _dispositivo.ModuloPesaje.PesajePeso1Changed, AddressOf OnLoadChanged
        AddHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf ModificarUnidades
        AddHandler pboxEstado.ValorNoRecibido, AddressOf OnLoadNoRealizado
        AddHandler txtValor.Click, AddressOf SeleccionarTexto


    End Sub

    Private Sub EliminarManejadores()

        RemoveHandler _dispositivo.ModuloPesaje.PesajePeso1Changed, AddressOf OnLoadChanged
        RemoveHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf ModificarUnidades
        RemoveHandler txtValor.Click, AddressOf SeleccionarTexto
    End Sub

    Private Sub ModificarUnidades(ByVal sender As Object, ByVal e As ComandoEventArgs)

        ' The units label changes only when ValorRecibido reports that the units value has arrived
        ' for the weighing module.
        If Not IsNothing(_dispositivo) And _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cUNIDADES.ToString) Then
            lblUnidades.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
        End If
    End Sub
    ''' <summary>
    ''' Shared failure path, also called by OnLoadChanged with Nothing arguments when the values
    ''' don't match.
    ''' </summary>
    Private Sub OnLoadNoRealizado(ByVal sender As Object, ByVal e As System.EventArgs)
        pboxEstado.Estado = PictureBoxToolsNG.EstadoPeticion.Incorrecta
        lblEstadoAjuste.Visible = True
        lblEstadoAjuste.Text = Traducciones.Glob.ajuste_incorrecto
        btnIniciar.Text = Traducciones.Glob.iniciar
        btnIniciar.Enabled = True
        txtValor.Enabled = True
        ' The success flag travels as the sender argument, False here, so subscribers read the
        ' outcome from sender rather than from the EventArgs.
        RaiseEvent LoadRealizado(False, New EventArgs)
    End Sub

    Private Sub OnLoadChanged(ByVal sender As Object, ByVal e As ComandoEventArgs)

        Dim valorEscrito As Double
        ' Success needs the typed integer to equal the device value rounded to an integer: typed
        ' 500 against a reported 499.6 rounds to 500 and succeeds, while against 499.4 it gives
        ' 499 and fails.
        If Double.TryParse(txtValor.Text, valorEscrito) AndAlso CInt(valorEscrito) = Math.Round(_dispositivo.ModuloPesaje.cPESAJE_PESO1) Then
            pboxEstado.Estado = PictureBoxToolsNG.EstadoPeticion.Correcta
            lblEstadoAjuste.Visible = True
            lblEstadoAjuste.Text = Traducciones.Glob.operacion_realizada_correctamente
            btnIniciar.Enabled = True
            txtValor.Enabled = True
            btnIniciar.Text = Traducciones.Glob.iniciar
            RaiseEvent LoadRealizado(True, New EventArgs)
        Else
            OnLoadNoRealizado(Nothing, Nothing)

        End If
        ' Whatever the outcome, the box is overwritten with the device's rounded value, so it
        ' always ends up showing what the device holds.
        txtValor.Text = Math.Round(_dispositivo.ModuloPesaje.cPESAJE_PESO1).ToString


    End Sub

    Private Sub AplicarIdioma()
        Me.Text = Traducciones.Glob.establecer_load
        btnIniciar.Text = Traducciones.Glob.iniciar
        lblLoad.Text = Traducciones.Glob.valor_load & ":"
        lblAjustePeso.Text = Traducciones.Glob.ajuste_load
        Dim posicion As Integer
        ' Translated captions vary in width, so the text box is placed 5 pixels after the label
        ' and the units label 5 pixels after the text box.
        posicion = lblLoad.Location.X + lblLoad.Width + 5
        txtValor.Location = New Point(posicion, txtValor.Location.Y)
        lblUnidades.Location = New Point(txtValor.Width + txtValor.Location.X + 5, lblUnidades.Location.Y)
    End Sub
End Class
