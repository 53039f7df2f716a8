' Runs the start-up screen where the user chooses a USB or Wi-Fi connection, plays an intro
' animation of the title, and opens the main form once a device answers. Load lays out the
' controls and computes per-frame offsets, then _timerUI drives the animation, first through
' IniciarAnimTitulo and then through RealizarAnimacionTitulo. Connect starts a 100 ms one-shot
' timer that calls IniciarComunicacion and a 30 s watchdog, while a progress-bar timer runs
' alongside. The shared GestionarConexion either raises ComunicacionEstablecida, which stops the
' timers, hides this form and shows frmPrincipal, or ComunicacionFallida, which stops them, shows
' an error and resets the controls. When frmPrincipal closes, this form resets and shows itself
' again.
Imports System.Threading
Imports System.Drawing.Imaging
Imports ProtocoloNG

Partial Public Class FrmSelecConexion
    ''' <summary>
    ''' Watchdog period in milliseconds (30 s): if no connection event arrives by then,
    ''' OnConexionNoEstablecida closes the connection and reports failure.
    ''' </summary>
    Public Const TIEMPO_ESPERA_CONEXION_NO_ESTABLECIDA As Integer = 30 * 1000

    ''' <summary>
    ''' WithEvents lets the Handles clauses below bind ConexionEstablecida and ConexionFallida to
    ''' this connection's events.
    ''' </summary>
    Private WithEvents conexionNG As GestionarConexion
    Private _frmPpal As frmPrincipal
    ''' <summary>
    ''' Set once the form starts closing, so an established-connection callback still queued through
    ''' BeginInvoke will not show the main form.
    ''' </summary>
    Private _cierreAplicacion As Boolean
    ''' <summary>
    ''' Designer location of lblBienvenido, taken before Load moves the label; the animation ends
    ''' there.
    ''' </summary>
    Private _lblBienvenidoFPoint As Point
    Private _titleFFontSize As Integer
    Private _titleAnimationTime As Integer
    Private _titleAnimationTotStepCount As Integer
    Private _animCurrentFrame As Integer
    Private _animFramesPerSec As Integer
    ''' <summary>
    ''' Per-frame deltas for X, Y and font size; Decimal keeps fractional steps that a Point could
    ''' not hold.
    ''' </summary>
    Private _xOffsetPerStep As Decimal
    Private _yOffsetPerStep As Decimal
    Private _fontSizeOffsetPerStep As Decimal
    ''' <summary>
    ''' Running position and font size of the title; they are accumulated every frame and only
    ''' rounded when applied to the label.
    ''' </summary>
    Private _tmpLocation As PointF
    Private _tmpFontSize As Decimal

    Private _timerUI As System.Windows.Forms.Timer
    ''' <summary>
    ''' Fires once after the watchdog period unless a connection event stops it first.
    ''' </summary>
    Private _timerControlConexion As System.Windows.Forms.Timer
    ''' <summary>
    ''' Short delay between the click and the actual connection attempt; IniciarComunicacion stops
    ''' it on its first tick, so it acts once.
    ''' </summary>
    Private _timerInicioConexion As System.Windows.Forms.Timer

    Private _timerBarraProgreso As System.Windows.Forms.Timer

    ''' <summary>
    ''' Crea el formulario con la conexión que gestiona frmInicio: timers de conexión, manejadores,
    ''' datos de la animación del título e idioma.
    ''' </summary>
    Public Sub New(ByVal conexion As GestionarConexion, ByVal inicio As frmInicio)
        InitializeComponent()
        Me.conexionNG = conexion

        ' Timers are created before AñadirManejadores because it only wires Tick handlers for
        ' timers that already exist.
        Me._timerInicioConexion = New System.Windows.Forms.Timer With {.Interval = 100}
        Me._timerControlConexion = New System.Windows.Forms.Timer With {.Interval = TIEMPO_ESPERA_CONEXION_NO_ESTABLECIDA}
        Me._timerBarraProgreso = New System.Windows.Forms.Timer With {.Interval = 300}
        Me.AñadirManejadores()
        AddHandler Me.Load, AddressOf Me.FrmSelecConexion_Load
        AddHandler Me.FormClosing, AddressOf Me.FrmSelecConexion_FormClosing
        AddHandler Me.Disposed, AddressOf Me.FrmSelecConexion_Disposed

        ' El título se anima en 2 s a 25 fps hasta la posición del diseñador, reduciendo la fuente.
        Me._titleAnimationTime = 2000
        Me._animFramesPerSec = 25
        ' Read here, before Load re-centres the label, so this keeps the designer position used as
        ' the animation's end point.
        Me._lblBienvenidoFPoint = Me.lblBienvenido.Location
        Me._titleFFontSize = 20

        ' The UI culture is set before AplicarIdioma so that Traducciones.Glob returns the texts
        ' for the stored language.
        Thread.CurrentThread.CurrentUICulture = Idioma.CulturaActual
        Me.AplicarIdioma()
        MetodosAuxiliares.EstablecerIdiomaCbox(Idioma.ObtenerIdioma, Idioma.CulturasDisponibles, Me.cboxIdioma)
    End Sub

#Region "Manejadores de Eventos"

    Private Sub cboxIdioma_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboxIdioma.SelectedIndexChanged
        ' Stores the newly chosen language, then switches the thread culture and reloads every
        ' text, so the form changes language at once.
        Idioma.GuardarIdioma = MetodosAuxiliares.ObtenerIdiomaSeleccionado(Me.cboxIdioma)

        Thread.CurrentThread.CurrentUICulture = Idioma.CulturaActual
        Me.AplicarIdioma()
    End Sub

    Private Sub cboxIdioma_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboxIdioma.DrawItem
        ' Drawing is skipped until the combo has a window handle.
        If Me.cboxIdioma.IsHandleCreated Then
            MetodosAuxiliares.AplicarEstiloCombo(sender, e, ProtocoloNG.Tipos.ETipoDato.Cadena)
        End If
    End Sub

    Private Sub FrmSelecConexion_Disposed(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.DetenerTimersActivos()
    End Sub

    Private Sub FrmSelecConexion_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Raised before the timers stop and the connection closes, so a late
        ' ComunicacionEstablecida on the UI thread sees it and does not open frmPrincipal.
        Me._cierreAplicacion = True
        Me.DetenerTimersActivos()
        If (Not IsNothing(Me.conexionNG)) Then
            Me.conexionNG.CerrarConexion()
        End If
    End Sub

    Private Sub FrmSelecConexion_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim textSize As SizeF
        Dim radioButtonWidth As Integer
        Dim xOffset As Integer

        ' The progress bar is made as wide as the Connect button so it can sit right under it.
        Me.pbCargando.Size = New Size(Me.btnConectar.Width, Me.pbCargando.Height)

        'Centrad loblBienvenido
        xOffset = CInt((Me.Width - (Me.lblCynovan.Width + Me.lblTools.Width + Me.lblNG.Width)) / 2)
        ' Start position of the intro: horizontally centred on the combined width of the three
        ' brand labels, 80 px from the top.
        Me.lblBienvenido.Location = New Point(xOffset, 80)

        ' lblCynovan goes under the welcome text, and lblTools and lblNG are chained to its right,
        ' each placed from the Right of the previous one.
        MetodosAuxiliares.ModificarControlLocation(New Point(Me.lblBienvenido.Left, Me.lblBienvenido.Bottom), Me.lblCynovan)
        Me.lblTools.Location = New Point(Me.lblCynovan.Right, Me.lblCynovan.Top)
        Me.lblNG.Location = New Point(Me.lblTools.Right, Me.lblCynovan.Top)

        'Centrar lblCargando y picLoading
        Me.picLoading.Location = New Point(CInt((Me.Width - Me.picLoading.Width) / 2), Me.lblCynovan.Bottom + 30)
        Me.lblCargando.Location = New Point(CInt((Me.Width - Me.lblCargando.Width) / 2), Me.picLoading.Bottom + 20)

        'Centrar lblOpcion y RadioButtons
        Me.picLogo.Location = New Point(CInt((Me.Width - Me.picLogo.Width) / 2), 50)
        Using gMedida As Graphics = Me.CreateGraphics
            textSize = gMedida.MeasureString(Me.lblOpcion.Text, Me.lblOpcion.Font)
        End Using
        radioButtonWidth = Me.rbUSB.Width + Me.rbWifi.Width + 15

        ' If the prompt text is narrower than both radio buttons plus a 15 px gap, the buttons are
        ' centred and the prompt is put 10 px left of rbUSB; otherwise the prompt is centred and
        ' rbUSB is indented 5 px from it.
        If textSize.Width < radioButtonWidth Then
            xOffset = CInt((Me.Width - radioButtonWidth) / 2)
            Me.rbUSB.Location = New Point(xOffset, Me.rbUSB.Location.Y)
            Me.lblOpcion.Location = New Point(Me.rbUSB.Location.X - 10, Me.lblOpcion.Location.Y)
        Else
            Me.lblOpcion.Location = New Point(CInt((Me.Width - Me.lblOpcion.Width) / 2), Me.lblOpcion.Location.Y)
            Me.rbUSB.Location = New Point(Me.lblOpcion.Location.X + 5, Me.rbUSB.Location.Y)
        End If

        Me.btnConectar.Location = New Point(CInt((Me.Width - Me.btnConectar.Width) / 2), Me.btnConectar.Location.Y)
        Me.pbCargando.Location = New Point(Me.btnConectar.Location.X, Me.btnConectar.Bottom + 1)

        ' The logo starts fully transparent; the last frames of the animation fade it in.
        Me.picLogo.Image = Me.ChangeOpacity(My.Resources.logo, 0)

        'La animación finaliza cuando Me._lblBienvenidoFPoint y Me.lblBienvenido lleguen a ser iguales
        Me._titleAnimationTotStepCount = CInt(Me._titleAnimationTime / 1000 * Me._animFramesPerSec)
        Me._xOffsetPerStep = (Me._lblBienvenidoFPoint.X - Me.lblBienvenido.Location.X) / Me._titleAnimationTotStepCount
        Me._yOffsetPerStep = (Me._lblBienvenidoFPoint.Y - Me.lblBienvenido.Location.Y) / Me._titleAnimationTotStepCount
        Me._fontSizeOffsetPerStep = (Me._titleFFontSize - Me.lblBienvenido.Font.Size) / Me._titleAnimationTotStepCount

        Me._timerUI = New System.Windows.Forms.Timer
        ' The first tick comes after 500 ms and only switches the timer to the 40 ms frame rate;
        ' the movement starts on the next tick.
        Me._timerUI.Interval = 500
        AddHandler Me._timerUI.Tick, AddressOf Me.IniciarAnimTitulo
        Me._timerUI.Start()
    End Sub

    Private Sub RadioButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbUSB.Click, rbWifi.Click
        ' Connect stays hidden until a connection type has been chosen; ReiniciarControlesIU hides
        ' it again.
        Me.btnConectar.Visible = True
    End Sub

    Private Sub ConectarClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConectar.Click
        ' Inputs are locked during the attempt so the type and language cannot change and a second
        ' click cannot start a second attempt.
        Me.rbUSB.Enabled = False
        Me.rbWifi.Enabled = False
        Me.btnConectar.Enabled = False
        Me.btnConectar.Text = Traducciones.Glob.espere
        Me.lblCargando.Text = Traducciones.Glob.buscando_disp
        Me.lblCargando.Location = New Point(CInt((Me.Width - Me.lblCargando.Width) / 2), Me.pbCargando.Location.Y + Me.pbCargando.Height + 5)
        Me.lblCargando.Visible = True
        Me.pbCargando.Visible = True

        If ((Not IsNothing(Me._timerBarraProgreso)) AndAlso Not Me._timerBarraProgreso.Enabled) Then
            Me._timerBarraProgreso.Start()
        End If

        ' Both connection timers start together and only when no attempt is pending, so the
        ' watchdog always covers the attempt that the start timer launches.
        If Not Me._timerInicioConexion.Enabled Then
            Me._timerInicioConexion.Start()
            Me._timerControlConexion.Start()
        End If

        Me.cboxIdioma.Enabled = False

    End Sub

    Private Sub AumentarNivelBarraProgreso()
        If ((Me.pbCargando.Value + Me.pbCargando.Step) >= (Me.pbCargando.Maximum - 5)) Then
            MetodosAuxiliares.ModificarStepBarraProgreso(1, Me.pbCargando)
        End If

        If ((Me.pbCargando.Value + Me.pbCargando.Step) <= Me.pbCargando.Maximum) Then
            MetodosAuxiliares.AumentarBarraProgreso(Me.pbCargando)
        End If
    End Sub

    Private Sub ConexionEstablecida(ByVal sender As Object, ByVal e As EventArgs) Handles conexionNG.ComunicacionEstablecida
        Dim gconn As GestionarConexion

        ' El evento llega desde el hilo que recibe las tramas: los formularios se crean en el de la IU.
        If Me.InvokeRequired Then Me.BeginInvoke(New Action(Of Object, EventArgs)(AddressOf ConexionEstablecida), sender, e) : Return

        ' The watchdog is stopped first so it cannot report a failure after the device has already
        ' answered.
        If Me._timerControlConexion.Enabled Then
            Me._timerControlConexion.Stop()
        End If

        If Me._timerInicioConexion.Enabled Then
            Me._timerInicioConexion.Stop()
        End If

        Me.lblCargando.Text = Traducciones.Glob.sincronizando
        Me.lblCargando.Location = New Point(CInt((Me.Width - Me.lblCargando.Width) / 2), Me.pbCargando.Location.Y + Me.pbCargando.Height + 5)

        MetodosAuxiliares.DetenerTimer(Me._timerBarraProgreso)

        Me.Hide()
        Me.btnConectar.Enabled = True

        'Creamos el main form con el dispositivo conectado
        gconn = DirectCast(sender, GestionarConexion)
        Me._frmPpal = New frmPrincipal(gconn.Dispositivo)
        ' When the main form closes, Mostrarme resets this form and shows it again for a new
        ' connection.
        AddHandler Me._frmPpal.FormClosed, AddressOf Me.Mostrarme

        If Not Me._cierreAplicacion Then
            Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Mostrando formulario principal", Nothing)
            Me._frmPpal.Show()
        End If
    End Sub

    Private Sub ConexionFallida() Handles conexionNG.ComunicacionFallida
        ' Can be reached from the connection thread, from the watchdog tick or from frmInicio, so
        ' the call is moved to the UI thread before any control is touched.
        If Me.InvokeRequired Then Me.BeginInvoke(New Action(AddressOf ConexionFallida)) : Return
        'Detener TimerInicio y TimerControl
        If Me._timerControlConexion.Enabled Then
            Me._timerControlConexion.Stop()
        End If

        If Me._timerInicioConexion.Enabled Then
            Me._timerInicioConexion.Stop()
        End If

        'Detener timerBarraProgreso
        If ((Not IsNothing(Me._timerBarraProgreso)) AndAlso Me._timerBarraProgreso.Enabled) Then
            Me._timerBarraProgreso.Stop()
        End If

        ' The error is shown before the reset, so the locked controls stay as they are until the
        ' user closes the message.
        MessageBox.Show(Traducciones.Glob.error_conexion, Traducciones.Glob.err, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Me.ReiniciarControlesIU()

    End Sub


#End Region

#Region "Metodos Privados"

    Private Sub AñadirManejadores()
        If Not IsNothing(Me._timerInicioConexion) Then
            AddHandler Me._timerInicioConexion.Tick, AddressOf Me.IniciarComunicacion
        End If

        If Not IsNothing(Me._timerControlConexion) Then
            AddHandler Me._timerControlConexion.Tick, AddressOf Me.OnConexionNoEstablecida
        End If

        If Not IsNothing(Me._timerBarraProgreso) Then
            AddHandler Me._timerBarraProgreso.Tick, AddressOf Me.AumentarNivelBarraProgreso
        End If

        AddHandler Me.cboxIdioma.MouseWheel, AddressOf MetodosAuxiliares.GestionarMouseWheelComboBox
        ' frmInicio.ConexionNoEstablecida goes through the same path as the watchdog: close the
        ' connection and report failure.
        AddHandler frmInicio.ConexionNoEstablecida, AddressOf Me.OnConexionNoEstablecida
    End Sub

    Private Sub DetenerTimersActivos()
        MetodosAuxiliares.DetenerTimer(Me._timerUI)
        MetodosAuxiliares.DetenerTimer(Me._timerControlConexion)
        MetodosAuxiliares.DetenerTimer(Me._timerInicioConexion)
        MetodosAuxiliares.DetenerTimer(Me._timerBarraProgreso)
    End Sub

    Private Sub OnConexionNoEstablecida()
        ' The connection is closed before the failure is reported, so ReiniciarControlesIU leaves
        ' no attempt running behind a re-enabled form.
        If Not IsNothing(Me.conexionNG) Then Me.conexionNG.CerrarConexion()
        Me.ConexionFallida()
    End Sub

    ''' <summary>
    ''' Primer tick de _timerUI: toma la posición y fuente de partida del título y pasa el timer a
    ''' RealizarAnimacionTitulo, un frame por tick.
    ''' </summary>
    Private Sub IniciarAnimTitulo(ByVal sender As Object, ByVal e As EventArgs)
        ' Removing this handler makes it run only once; later ticks, every 1000/25 = 40 ms, go to
        ' RealizarAnimacionTitulo.
        RemoveHandler Me._timerUI.Tick, AddressOf Me.IniciarAnimTitulo
        Me._tmpLocation = Me.lblBienvenido.Location
        Me._tmpFontSize = CDec(Me.lblBienvenido.Font.Size)
        Me._animCurrentFrame = 0
        Me._timerUI.Interval = CInt(1000 / Me._animFramesPerSec)
        AddHandler Me._timerUI.Tick, AddressOf Me.RealizarAnimacionTitulo
    End Sub

    Private Sub ReiniciarControlesIU()
        ' Texts are reloaded because the connection flow replaced btnConectar and lblCargando
        ' texts with its progress messages.
        Me.AplicarIdioma()
        MetodosAuxiliares.EstablecerIdiomaCbox(Idioma.ObtenerIdioma, Idioma.CulturasDisponibles, Me.cboxIdioma)

        Me.btnConectar.Enabled = True
        Me.rbUSB.Enabled = True
        Me.rbWifi.Enabled = True

        Me.rbUSB.Checked = False
        Me.rbWifi.Checked = False

        Me.lblCargando.Visible = False
        Me.pbCargando.Visible = False
        Me.btnConectar.Visible = False
        ' The bar goes back to Minimum so the next attempt starts it from empty.
        Me.pbCargando.Value = pbCargando.Minimum
        Me.cboxIdioma.Enabled = True
    End Sub

    Private Sub AplicarIdioma()
        Me.lblBienvenido.Text = Traducciones.Glob.bienvenido
        Me.lblOpcion.Text = Traducciones.Glob.seleccionar_tipo_conexion & ":"
        Me.btnConectar.Text = Traducciones.Glob.conectar
        Me.lblCargando.Text = Traducciones.Glob.cargando_parametros_iniciales
        ' lblCargando is re-centred for its new text and kept 5 px under pbCargando.
        Me.lblCargando.Location = New Point(CInt((Me.Width - Me.lblCargando.Width) / 2), Me.pbCargando.Location.Y + Me.pbCargando.Height + 5)
    End Sub

    Private Sub IniciarComunicacion()
        Try
            Debug.WriteLine("ToolsNG-> Entrando en el metodo que inicia la comunicacion...")

            If Me._timerInicioConexion.Enabled Then
                Me._timerInicioConexion.Stop()
            End If

            ' USB is used only when rbUSB is checked and the connection exists; every other case,
            ' Wi-Fi included, goes to TCP/IP.
            If (Not IsNothing(Me.conexionNG) AndAlso Me.rbUSB.Checked) Then
                Me.conexionNG.IniciarComunicacionUSB(True)
            Else
                Me.conexionNG.IniciarComunicacionTCPIP(True)
            End If
        Catch ex As Exception
            ' StackFrame(1) logs the caller's frame next to the exception message.
            Logger.Añadir(Logger.TipoMensaje.LERROR, "IniciarComunicacion: " & ex.Message, ex, New StackFrame(1, True))

            'Detener timerBarraProgreso
            If ((Not IsNothing(Me._timerBarraProgreso)) AndAlso Me._timerBarraProgreso.Enabled) Then
                Me._timerBarraProgreso.Stop()
            End If

            MessageBox.Show(Traducciones.Glob.error_conexion, Traducciones.Glob.err, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.ReiniciarControlesIU()
        End Try
    End Sub

    Private Sub Mostrarme()
        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Mostrando el formulario de seleccionar conexion", Nothing)
        Me.ReiniciarControlesIU()
        Me.Show()
    End Sub

    Private Sub RealizarAnimacionTitulo()
        Dim animOpacity As Decimal
        Dim tmpFontNormal As Font
        Dim tmpFontBold As Font

        ' Runs _titleAnimationTotStepCount frames; on the tick after the last one the timer stops
        ' and the frame counter goes back to 0.
        If Me._animCurrentFrame < Me._titleAnimationTotStepCount Then
            Me._tmpFontSize = Decimal.Add(Me._tmpFontSize, Me._fontSizeOffsetPerStep)
            Me._tmpLocation.X = Me._tmpLocation.X + Me._xOffsetPerStep
            Me._tmpLocation.Y = Me._tmpLocation.Y + Me._yOffsetPerStep

            ' A new font is made only once the running size is more than 0.5 pt off the current
            ' one, so fonts are not rebuilt on every frame.
            If Math.Abs(Convert.ToSingle(Me._tmpFontSize) - Me.lblBienvenido.Font.Size) > 0.5 Then
                tmpFontNormal = New Font(Me.lblBienvenido.Font.Name, Convert.ToSingle(Me._tmpFontSize), FontStyle.Italic)
                tmpFontBold = New Font(Me.lblBienvenido.Font.Name, Convert.ToSingle(Me._tmpFontSize), FontStyle.Bold)

                Me.lblBienvenido.Font = tmpFontNormal

                Me.lblCynovan.Font = tmpFontBold
                Me.lblTools.Font = tmpFontBold
                Me.lblNG.Font = tmpFontBold
            End If

            ' The label moves only when the rounded position changes; the brand labels are chained
            ' again so they follow the title and its new size.
            If CInt(Me._tmpLocation.X) <> Me.lblBienvenido.Location.X Or CInt(Me._tmpLocation.Y) <> Me.lblBienvenido.Location.Y Then
                Me.lblBienvenido.Location = New Point(CInt(Me._tmpLocation.X), CInt(Me._tmpLocation.Y))

                Me.lblCynovan.Location = New Point(Me.lblBienvenido.Left, Me.lblBienvenido.Bottom)
                Me.lblTools.Location = New Point(Me.lblCynovan.Right, Me.lblCynovan.Top)
                Me.lblNG.Location = New Point(Me.lblTools.Right, Me.lblCynovan.Top)
            End If

            ' With 50 steps this is 4.9 on the first frame and drops below 1 from frame 40 (0.9),
            ' so the last ten frames fade picLoading out while the logo fades in, reaching 0 and 1
            ' on frame 49.
            animOpacity = (Me._titleAnimationTotStepCount - (Me._animCurrentFrame + 1)) / 10
            If animOpacity < 1 Then
                ' ChangeOpacity returns new bitmaps, so the images being replaced are disposed
                ' after the swap; the logo is always rebuilt from the resource, not from the last
                ' faded copy.
                Dim prevLoading As Image = Me.picLoading.Image
                Dim prevLogo As Image = Me.picLogo.Image
                Me.picLoading.Image = Me.ChangeOpacity(prevLoading, Convert.ToSingle(animOpacity))
                Me.picLogo.Image = Me.ChangeOpacity(My.Resources.logo, Convert.ToSingle(1 - animOpacity))
                prevLoading.Dispose()
                If Not IsNothing(prevLogo) Then
                    prevLogo.Dispose()
                End If
            End If

            ' 0 is reached only on the final frame: the connection choices appear and the panel is
            ' centred at Y 256.
            If animOpacity = 0 Then
                Me.lblCargando.Visible = False
                Me.lblOpcion.Visible = True
                Me.rbUSB.Visible = True
                Me.rbWifi.Visible = True

                Me.panelContenedor.Location = New Point(CInt((Me.Width - Me.panelContenedor.Width) / 2), 256)

            End If

            Me._animCurrentFrame += 1
        Else
            Me._timerUI.Stop()
            Me._animCurrentFrame = 0
        End If
    End Sub

    ''' <summary>
    ''' Draws img onto a new bitmap of the same size through a ColorMatrix whose Matrix33 scales
    ''' alpha, so 0 gives a fully transparent copy and 1 an unchanged one; the caller owns and must
    ''' dispose the result.
    ''' </summary>
    Private Function ChangeOpacity(ByVal img As Image, ByVal opacityvalue As Single) As Bitmap
        Dim originalImage As Bitmap
        Dim g As Graphics
        Dim attributes As ImageAttributes
        Dim colormatrix As ColorMatrix

        originalImage = New Bitmap(img.Width, img.Height)
        g = Graphics.FromImage(originalImage)
        colormatrix = New ColorMatrix
        colormatrix.Matrix33 = opacityvalue
        attributes = New ImageAttributes

        attributes.SetColorMatrix(colormatrix, ColorMatrixFlag.[Default], ColorAdjustType.Bitmap)
        g.DrawImage(img, New Rectangle(0, 0, originalImage.Width, originalImage.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, attributes)
        g.Dispose()
        attributes.Dispose()

        Return originalImage
    End Function
#End Region

End Class
