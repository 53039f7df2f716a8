' Shows and edits a device's chain-compensation and hold settings in a Windows Forms expander: the
' compensation mode, maximum chain weight, compensated load, chain cell value, and the departure
' and arrival hold times. Iniciar binds a Dispositivo that has a chain module, subscribes to its
' module events and starts a BackgroundWorker whose loop re-requests, every 250 ms, the values
' whose fields are empty, disabled or awaiting confirmation. Replies arrive through the
' On...Recibido handlers. These fill the fields, re-enable them and mark the paired
' PictureBoxToolsNG OK or ERR by comparing against what the user sent. Edits are sent on Enter
' from the KeyUp handlers or on a combo change, and each disables its control until the device
' answers. Parar unsubscribes and cancels the worker, then waits on an AutoResetEvent for the loop
' to finish.
Imports ProtocoloNG.Dispositivos.ModuloCadena
Imports ProtocoloNG
Imports ProtocoloNG.Delegates
Imports System.ComponentModel
Imports System.Threading
Imports ProtocoloNG.Tramas.CodigoOperacion

''' <summary>
''' Expander control implementing IToolsNGExpander. The host calls Iniciar with a device, can poll
''' Iniciado and ValoresRecibidos, and calls Parar to release the device events and stop polling.
''' </summary>
Public Class ECadenaHold
    Implements IToolsNGExpander

    Private Const NOMBRE_HILO_COMPROBAR_VALORES As String = "Expander CadHold Sync"
    ''' <summary>
    ''' Pause between passes of the ComprobarValores loop, in milliseconds. It also bounds how long
    ''' a pending ActualizacionSolicitada waits before it is served.
    ''' </summary>
    Private Const TIEMPO_ESPERA_ACTUALIZAR_VALORES As Integer = 250
    Private Const TIEMPO_ESPERA_TERMINAR_WORKER As Integer = 270
    ''' <summary>
    ''' Shown in a field, or stored as the mode, when the device reports an error for that command.
    ''' </summary>
    Private Const VALOR_CANCELAR_PETICION_COMANDO As String = "-"
    Public Const NOMBRE_WORKER_COMPROBAR_VALORES = "bckCompValCadHold"


    ''' <summary>
    ''' Name of the TextBox that last raised GotFocus. The worker passes it to
    ''' IsControlNullAndNotFocused alongside each box it considers polling.
    ''' </summary>
    Private _controlConFoco As String = String.Empty
    ''' <summary>
    ''' Read by the worker loop before it subscribes ValorMaxCadenaChanged, so that the event is not
    ''' given a second handler from this class.
    ''' </summary>
    Private _manejadorCadenaAñadido As Boolean = False
    Private _dispositivo As Dispositivos.Dispositivo = Nothing
    ''' <summary>
    ''' Mode name last reported by the device (a TipoCompensacionEnum name). It is blank before the
    ''' first reply or after a reset, and holds the dash after an error. The combo handler compares
    ''' against it to tell user choices from device updates.
    ''' </summary>
    Private _cbTipoCompensacionSelectedItem As String = String.Empty
    ''' <summary>
    ''' Characters accepted so far in each hold box, tracked apart from the box text for
    ''' ValidarTeclasPresionadas. Backspace trims one character, and typing over a selection resets
    ''' the string.
    ''' </summary>
    Private _teclasPresionadasHoldLlegada As String = String.Empty
    Private _teclasPresionadasHoldSalida As String = String.Empty
    ''' <summary>
    ''' Last hold strings written to the boxes by the reply handlers, used to skip rewriting an
    ''' unchanged value.
    ''' </summary>
    Private _tiempoHoldSalida As String = String.Empty
    Private _tiempoHoldLlegada As String = String.Empty
    ''' <summary>
    ''' Hold value the user last sent, already multiplied by 10 by ObtenerTiempoHold. The reply
    ''' handlers compare the device value with it to mark the picture OK or ERR.
    ''' </summary>
    Private _valorHoldLlegada As Integer = Integer.MinValue
    Private _valorHoldSalida As Integer = Integer.MinValue
    ''' <summary>
    ''' Set by Iniciar and cleared by Parar. It gates AplicarIdioma, ValoresRecibidos and a repeated
    ''' Iniciar.
    ''' </summary>
    Private _expanderInicializado As Boolean = False
    ''' <summary>
    ''' True while the picture boxes' ValorNoRecibido events are subscribed.
    ''' </summary>
    Private _manejadoresImagenesAñadidos As Boolean = False
    ''' <summary>
    ''' Rows of (module, command name) pairs that ValoresRecibidos checks with
    ''' Dispositivo.ValorRecibido. Iniciar fills it with the mode, T1 and T2.
    ''' </summary>
    Private _comandosParaComprobar(,) As Object
    ''' <summary>
    ''' Units text last applied by OnUnidadesChanged. Starting empty lets the first non-empty units
    ''' event update the labels.
    ''' </summary>
    Private _unidadesAnteriores As String = String.Empty
    ''' <summary>
    ''' Worker running ComprobarValores. Each successful Iniciar creates a new one.
    ''' </summary>
    Private _bckComprobarValores As BackgroundWorker
    ''' <summary>
    ''' Signalled by ComprobarValores when its loop exits. Iniciar resets it before starting the
    ''' worker, and Parar waits on it.
    ''' </summary>
    Private _tControlComprobarValores As New AutoResetEvent(False)


    ''' <summary>
    ''' Constructor de la clase.
    ''' </summary>
    Public Sub New()
        ActualizacionSolicitada = False
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Indica si es necesario solicitar los valores del expander.
    ''' </summary>
    <Browsable(False)>
    Public Property ActualizacionSolicitada As Boolean Implements IToolsNGExpander.ActualizacionSolicitada

    ''' <summary>
    ''' Indica si se han recibido los valores del expander.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property ValoresRecibidos As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            ' Without a device or before Iniciar nothing counts as received. This also keeps
            ' _comandosParaComprobar, which only Iniciar fills, from being read while Nothing.
            If IsNothing(_dispositivo) Or Not Iniciado Then Return False

            Dim comandosNecesario As Boolean = True
            ' Every listed command must have a stored reply, and the first missing one ends the
            ' check with False.
            For contador As Integer = 0 To _comandosParaComprobar.GetLength(0) - 1
                comandosNecesario = _dispositivo.ValorRecibido(_comandosParaComprobar(contador, 0), _comandosParaComprobar(contador, 1))
                If Not comandosNecesario Then Return False
            Next

            ' Fields that exist only in some modes must also be filled. Any mode other than NONE
            ' needs the compensated load and maximum weight, and Software also needs the cell
            ' value. For example, Hardware with an empty cell box can still return True.
            If _dispositivo.ModuloCadena.cCADE_MODE <> TipoCompensacionEnum.NONE Then
                If String.IsNullOrEmpty(txtCargaCompensada.Text) Or String.IsNullOrEmpty(txtPesoMaximoCadena.Text) Then Return False
            End If

            If _dispositivo.ModuloCadena.cCADE_MODE = TipoCompensacionEnum.Software Then
                If String.IsNullOrEmpty(txtCellCadena.Text) Then Return False
            End If

            Return True
        End Get
    End Property


    ''' <summary>
    ''' Indica si el expander está iniciado.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property Iniciado As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return _expanderInicializado
        End Get
    End Property


    ''' <summary>
    ''' Si se produce algún error en una petición de valor, se marca el control correspondiente y se deshabilita.
    ''' </summary>
    Private Sub OnComandoConError(sender As Object, e As ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError
        Dim cmdRecibido As Integer = e.Trama.CapaAplicacion.Comando
        Dim orden As OrdenCodigoOperacionEnum = e.Trama.CapaAplicacion.CodigoOperacion.Orden
        ' Error frames whose operation order is zero are ignored.
        If orden = 0 Then Return

        ' Only the mode, maximum value and the two hold commands are handled. The failing field
        ' shows the dash and is disabled, and a disabled field makes the worker loop request that
        ' value again.
        Select Case cmdRecibido
            Case Comando.Cadena.cCADE_MODE
                _cbTipoCompensacionSelectedItem = VALOR_CANCELAR_PETICION_COMANDO
                CbTipoCompensacion.Enabled = False
            Case Comando.Cadena.cCADE_VALUE
                txtPesoMaximoCadena.Text = VALOR_CANCELAR_PETICION_COMANDO
                txtPesoMaximoCadena.Enabled = False
            Case Comando.Cadena.cCADE_T1
                txtHoldSalida.Text = VALOR_CANCELAR_PETICION_COMANDO
                txtHoldSalida.Enabled = False
            Case Comando.Cadena.cCADE_T2
                txtHoldLlegada.Text = VALOR_CANCELAR_PETICION_COMANDO
                txtHoldLlegada.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Each control added to the expander passes through AddFocusControl, so text boxes nested
    ''' inside containers are tracked too.
    ''' </summary>
    Private Sub Me_ControlAdded(sender As Object, e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        Dim control As Control = e.Control
        AddFocusControl(control)
    End Sub

    ''' <summary>
    ''' Añade manejadores individuales a los controles no contenedores.
    ''' </summary>
    Private Sub AddFocusControl(ByVal control As Control)
        ' Text boxes get the GotFocus handler, and other controls are walked recursively. The
        ' children of a TextBox are not visited.
        If TypeOf control Is TextBox Then
            AddHandler control.GotFocus, AddressOf OnControlGetFocus
        Else
            If control.HasChildren Then
                For index As Integer = 0 To control.Controls.Count - 1
                    AddFocusControl(control.Controls(index))
                Next
            End If
        End If
    End Sub

    Private Sub OnControlGetFocus(ByVal sender As Object, ByVal e As EventArgs)
        Dim c As Control = DirectCast(sender, Control)
        ' Only the name is kept. It is not cleared when the box loses focus, so it names the last
        ' focused TextBox.
        _controlConFoco = c.Name
    End Sub
    Private Sub SolicitarParametrosDispositivo()
        ' Requests the whole set of values in one burst. Each read uses the same call shape, with
        ' the command code and a five-byte zero payload. The KeyUp handlers use 0 as the second
        ' argument along with a value payload.
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_VALUE, 0, New Byte() {0, 0, 0, 0, 0}, True)

        ' The compensated load is read with the command matching the stored mode. With a blank,
        ' dash or NONE mode, both the hardware and the software value are requested.
        Select Case _cbTipoCompensacionSelectedItem
            Case TipoCompensacionEnum.Software.ToString
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_COMP_SW, 0, New Byte() {0, 0, 0, 0, 0}, True)
            Case TipoCompensacionEnum.Hardware.ToString
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_COMP_HW, 0, New Byte() {0, 0, 0, 0, 0}, True)
            Case Else
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_COMP_HW, 0, New Byte() {0, 0, 0, 0, 0}, True)
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_COMP_SW, 0, New Byte() {0, 0, 0, 0, 0}, True)
        End Select

        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_T2, 0, New Byte() {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_T1, 0, New Byte() {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_MODE, 0, New Byte() {0, 0, 0, 0, 0}, True)
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_CELL_CH, 0, New Byte() {0, 0, 0, 0, 0}, True)
        ' Clearing the flag here means an update the host asked for is served once.
        ActualizacionSolicitada = False
    End Sub

    ''' <summary>
    ''' Converts typed hold text to the device's scaled form. A comma or point is replaced by the
    ''' decimal separator of Idioma.CulturaActual before CSng parses it, and the result is
    ''' multiplied by 10. For example, '1.5' gives 15. Blank text gives Single.MinValue as a
    ''' no-value marker.
    ''' </summary>
    Private Function ObtenerTiempoHold(tiempoHold As String) As Single
        Dim referenciaHold As Single = Single.MinValue

        If Not String.IsNullOrWhiteSpace(tiempoHold) Then
            Dim separadorDecimal As String = Idioma.CulturaActual.NumberFormat.NumberDecimalSeparator
            If tiempoHold.Contains(",") Then
                tiempoHold = tiempoHold.Replace(",", separadorDecimal)
            ElseIf tiempoHold.Contains(".") Then
                tiempoHold = tiempoHold.Replace(".", separadorDecimal)
            End If
            referenciaHold = CSng(tiempoHold) * 10
        End If

        Return referenciaHold
    End Function

    ''' <summary>
    ''' Recursively hides every PictureBoxToolsNG under the given control. It does not look inside a
    ''' status picture but descends into every other control.
    ''' </summary>
    Private Sub OcultarPictureBox(control As Control)
        If IsNothing(control.Controls) OrElse control.Controls.Count <= 0 Then Exit Sub

        For Each ctrl As Control In control.Controls
            If TypeOf ctrl Is PictureBoxToolsNG Then
                ctrl.Visible = False
                Continue For
            End If
            OcultarPictureBox(ctrl)
        Next
    End Sub

    ''' <summary>
    ''' Worker body. Until cancellation, each pass re-requests the values that still need one,
    ''' sleeps 250 ms and then serves any pending full refresh. The worker is captured locally so
    ''' the final signal can check that this run is still the current worker.
    ''' </summary>
    Private Sub ComprobarValores()
        Dim worker As BackgroundWorker = _bckComprobarValores
        While Not worker.CancellationPending
            ' The maximum chain weight is requested in three cases: its box is empty and not the
            ' tracked focus, the box is disabled (after an error or during a write), or its
            ' picture carries a request date.
            If (IsControlNullAndNotFocused(txtPesoMaximoCadena, _controlConFoco) Or Not txtPesoMaximoCadena.Enabled Or Not picPesoMaxCadena.FechaPeticion = Nothing) Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_VALUE, 0, New Byte() {0, 0, 0, 0, 0}, True)
                ' AñadirManejadores sets the flag when it subscribes, so this loop subscribes only
                ' when no handler is attached.
                If Not _manejadorCadenaAñadido Then
                    _manejadorCadenaAñadido = True
                    AddHandler _dispositivo.ModuloCadena.ValorMaxCadenaChanged, AddressOf OnValorMaxCadenaRecibido
                End If
            End If

            ' The compensated load is only re-read when its box is empty. The command is chosen by
            ' the stored mode, as in SolicitarParametrosDispositivo.
            If IsControlNullAndNotFocused(txtCargaCompensada, _controlConFoco) Then
                Select Case _cbTipoCompensacionSelectedItem
                    Case TipoCompensacionEnum.Software.ToString
                        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_COMP_SW, 0, New Byte() {0, 0, 0, 0, 0}, True)
                    Case TipoCompensacionEnum.Hardware.ToString
                        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_COMP_HW, 0, New Byte() {0, 0, 0, 0, 0}, True)
                    Case Else
                        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_COMP_HW, 0, New Byte() {0, 0, 0, 0, 0}, True)
                        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_COMP_SW, 0, New Byte() {0, 0, 0, 0, 0}, True)
                End Select
            End If

            ' Each hold time follows the same rule: empty and unfocused, disabled, or a pending
            ' request date on its picture.
            If IsControlNullAndNotFocused(txtHoldLlegada, _controlConFoco) Or Not txtHoldLlegada.Enabled Or Not picHoldLlegada.FechaPeticion = Nothing Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_T2, 0, New Byte() {0, 0, 0, 0, 0}, True)
            End If

            If IsControlNullAndNotFocused(txtHoldSalida, _controlConFoco) Or Not txtHoldSalida.Enabled Or Not picHoldSalida.FechaPeticion = Nothing Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_T1, 0, New Byte() {0, 0, 0, 0, 0}, True)
            End If

            ' A blank stored mode, a disabled combo (a failed read or a pending write), a pending
            ' mode request or an empty item list all trigger a new StateCS04 read.
            ' OnResetRealizado clears the stored mode for this reason.
            If String.IsNullOrWhiteSpace(_cbTipoCompensacionSelectedItem) Or Not CbTipoCompensacion.Enabled Or Not picTipoCompensacion.FechaPeticion = Nothing Or CbTipoCompensacion.Items.Count = 0 Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_MODE, 0, New Byte() {0, 0, 0, 0, 0}, True)
            End If

            ' The chain cell value is polled only on devices whose PoseeCadenaHW is set.
            If _dispositivo.PoseeCadenaHW AndAlso IsControlNullAndNotFocused(txtCellCadena, _controlConFoco) Then
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Cadena.cCADE_CELL_CH, 0, New Byte() {0, 0, 0, 0, 0}, True)
            End If

            Thread.Sleep(TIEMPO_ESPERA_ACTUALIZAR_VALORES)
            ' A full refresh requested through ActualizacionSolicitada runs here, on the worker
            ' thread, after the pause.
            If ActualizacionSolicitada Then SolicitarParametrosDispositivo()
        End While

        ' Signals Parar only if Iniciar has not replaced the worker since, so an old loop that
        ' ends late does not release a wait meant for a newer one.
        If worker Is _bckComprobarValores Then _tControlComprobarValores.Set()
    End Sub

    Private Sub EstablecerFoco(control As Control)
        ' Marshals the call onto the control's UI thread when invoked from another thread, then
        ' selects the control there.
        If control.InvokeRequired Then
            control.Invoke(New Action(Of Control)(AddressOf EstablecerFoco), control)
        Else
            control.Select()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the mode combo from the device's available-mode flags. If they are still -1, the
    ''' module is asked to set them through EstablecerCompensacionDisponiblePorApi, and if they
    ''' remain -1 the combo stays empty. Each TipoCompensacionEnum value whose flag is set is added
    ''' by name, in enum order.
    ''' </summary>
    Private Sub RellenarElementosModuloCadena(sender As Object, e As ComandoEventArgs)
        If CbTipoCompensacion.Items.Count > 0 Then CbTipoCompensacion.Items.Clear()
        If _dispositivo.ModuloCadena.cCADE_MODE_DISPONIBLE = -1 Then _dispositivo.ModuloCadena.EstablecerCompensacionDisponiblePorApi()

        If Not _dispositivo.ModuloCadena.cCADE_MODE_DISPONIBLE = -1 Then
            Dim valores = [Enum].GetValues(GetType(TipoCompensacionEnum))
            For contador = 0 To valores.Length - 1
                If _dispositivo.ModuloCadena.cCADE_MODE_DISPONIBLE.HasFlag(valores(contador)) Then
                    CbTipoCompensacion.Items.Add(valores(contador).ToString)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Comprueba si el carácter presionado es válido.
    ''' </summary>
    ''' <param name="caracter">Carácter pulsado</param>
    ''' <param name="teclasPresionadas">Caracteres presionados</param>
    Private Function ValidarTeclasPresionadas(caracter As Char, teclasPresionadas As String) As Boolean
        ' Select Case True takes the first matching case, so any character other than a digit or
        ' point is refused first. The accepted pattern is digit, point, digit. For '2.5', the keys
        ' pass at lengths 0, 1 and 2, and a fourth key is refused at length 3. For '12', the
        ' second digit is refused at length 1.
        Dim opcionValida As Boolean = True
        Dim longitudTexto As Integer = teclasPresionadas.Length

        Select Case True
            Case (Not Char.IsDigit(caracter) And caracter <> "."c)
                opcionValida = False
            Case longitudTexto = 0 Or longitudTexto = 2
                opcionValida = Char.IsDigit(caracter)
            Case longitudTexto = 1
                opcionValida = caracter = "."c
            Case longitudTexto = 3
                opcionValida = False
        End Select
        Return opcionValida
    End Function

    ''' <summary>
    ''' Asigna el idioma a los controles del Expander.
    ''' </summary>
    Public Sub AplicarIdioma(idioma As System.Globalization.CultureInfo) Implements IToolsNGExpander.AplicarIdioma
        ' Does nothing until a device with a chain module is bound and the expander is started.
        ' Otherwise it sets the thread culture and relabels the controls from Traducciones.Glob.
        If IsNothing(_dispositivo) OrElse Not _dispositivo.PoseeModuloCadena Or Not _expanderInicializado Then Exit Sub
        Threading.Thread.CurrentThread.CurrentCulture = idioma

        lblHoldS.Text = Traducciones.Glob.hold_salida_corto & ":"
        lblHoldLl.Text = Traducciones.Glob.hold_llegada_corto & ":"
        lblCargaCompensada.Text = Traducciones.Glob.peso_compensado & ":"
        lblCompensacion.Text = Traducciones.Glob.tipo_compensacion & ":"
        lblValorCellCadena.Text = Traducciones.Glob.valor_cell_cadena & ":"
        lblValorCadena.Text = Traducciones.Glob.valor_maximo_cadena & ":"
        Label1.Text = Traducciones.Glob.cadena_y_hold
    End Sub

    ''' <summary>
    ''' Handles both chain-zero events. Clearing the two boxes makes the worker loop request the
    ''' compensated load again, and the cell value too on hardware-chain devices.
    ''' </summary>
    Private Sub SolicitarChCell(sender As Object, e As EventArgs)
        txtCargaCompensada.Text = String.Empty
        txtCellCadena.Text = String.Empty
    End Sub


    ''' <summary>
    ''' Elimina los manejadores del expander.
    ''' </summary>
    Private Sub EliminarManejadores()
        ' Mirror of AñadirManejadores. Each device subscription is removed, and the picture
        ' handlers are removed only if the flag says they were added.
        If Not IsNothing(_dispositivo) And _dispositivo.PoseeModuloCadena Then
            RemoveHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf OnUnidadesChanged
            RemoveHandler _dispositivo.ModuloCadena.TipoCompensacionChanged, AddressOf OnTipoCompensacionRecibida
            RemoveHandler _dispositivo.ModuloCadena.ValorMaxCadenaChanged, AddressOf OnValorMaxCadenaRecibido
            RemoveHandler _dispositivo.ModuloCadena.TiempoAdelantoChanged, AddressOf OnHoldSalidaRecibido
            RemoveHandler _dispositivo.ModuloCadena.TiempoRetrasoChanged, AddressOf OnHoldLlegadaRecibido
            RemoveHandler _dispositivo.ModuloCadena.ValorCompHwChanged, AddressOf OnCompensacionHW
            RemoveHandler _dispositivo.ModuloCadena.ValorCompSwChanged, AddressOf OnCompensacionSW
            RemoveHandler _dispositivo.ModuloCadena.CellCelulaCompChanged, AddressOf OnValorCellCadena
            RemoveHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
            RemoveHandler _dispositivo.ModuloCadena.CeroCadenaAbajo, AddressOf SolicitarChCell
            RemoveHandler _dispositivo.ModuloCadena.CeroCadenaArriba, AddressOf SolicitarChCell
            RemoveHandler _dispositivo.ModuloCadena.ComandoNoReconocido, AddressOf OnComandoConError

            ' Clearing the flag lets a later AñadirManejadores subscribe the picture events again.
            If _manejadoresImagenesAñadidos Then
                _manejadoresImagenesAñadidos = False
                RemoveHandler picHoldLlegada.ValorNoRecibido, AddressOf OnHoldLlegadaRecibido
                RemoveHandler picHoldSalida.ValorNoRecibido, AddressOf OnHoldSalidaRecibido
                RemoveHandler picTipoCompensacion.ValorNoRecibido, AddressOf OnTipoCompensacionRecibida
                RemoveHandler picPesoMaxCadena.ValorNoRecibido, AddressOf OnValorMaxCadenaRecibido
            End If
        End If
    End Sub

    ''' <summary>
    ''' Añade los manejadores al expander.
    ''' </summary>
    Private Sub AñadirManejadores()
        ' Subscribes each device module event to its reply handler. It sets
        ' _manejadorCadenaAñadido so the worker loop does not add ValorMaxCadenaChanged a second
        ' time.
        If Not IsNothing(_dispositivo) And _dispositivo.PoseeModuloCadena Then
            AddHandler _dispositivo.ModuloPesaje.UnidadesChanged, AddressOf OnUnidadesChanged
            AddHandler _dispositivo.ModuloCadena.TipoCompensacionChanged, AddressOf OnTipoCompensacionRecibida
            AddHandler _dispositivo.ModuloCadena.ValorMaxCadenaChanged, AddressOf OnValorMaxCadenaRecibido
            _manejadorCadenaAñadido = True
            AddHandler _dispositivo.ModuloCadena.TiempoAdelantoChanged, AddressOf OnHoldSalidaRecibido
            AddHandler _dispositivo.ModuloCadena.TiempoRetrasoChanged, AddressOf OnHoldLlegadaRecibido
            AddHandler _dispositivo.ModuloCadena.ValorCompHwChanged, AddressOf OnCompensacionHW
            AddHandler _dispositivo.ModuloCadena.ValorCompSwChanged, AddressOf OnCompensacionSW
            AddHandler _dispositivo.ModuloCadena.CellCelulaCompChanged, AddressOf OnValorCellCadena
            AddHandler _dispositivo.ModuloReset.ResetStatusChanged, AddressOf OnResetRealizado
            AddHandler _dispositivo.ModuloCadena.CeroCadenaAbajo, AddressOf SolicitarChCell
            AddHandler _dispositivo.ModuloCadena.CeroCadenaArriba, AddressOf SolicitarChCell
            AddHandler _dispositivo.ModuloCadena.ComandoNoReconocido, AddressOf OnComandoConError

            ' The pictures' ValorNoRecibido events reuse the reply handlers, so a missing answer
            ' runs the same code as a reply. The flag prevents a second subscription across Parar
            ' and Iniciar cycles.
            If Not _manejadoresImagenesAñadidos Then
                _manejadoresImagenesAñadidos = True
                AddHandler picHoldLlegada.ValorNoRecibido, AddressOf OnHoldLlegadaRecibido
                AddHandler picHoldSalida.ValorNoRecibido, AddressOf OnHoldSalidaRecibido
                AddHandler picTipoCompensacion.ValorNoRecibido, AddressOf OnTipoCompensacionRecibida
                AddHandler picPesoMaxCadena.ValorNoRecibido, AddressOf OnValorMaxCadenaRecibido
            End If
        End If
    End Sub

    Private Sub OnUnidadesChanged(ByVal sender As Object, ByVal e As ComandoEventArgs)
        ' Acts only when the units text changes. Both unit labels are updated and the weight boxes
        ' emptied (the maximum only if unfocused), and empty boxes make the worker request those
        ' values again.
        If Not _unidadesAnteriores.Equals(_dispositivo.ModuloPesaje.cUNIDADES_toString) Then
            lblCargaCompensadaUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
            lblValorCadenaUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString

            If Not txtPesoMaximoCadena.Focused Then txtPesoMaximoCadena.Text = String.Empty
            txtCargaCompensada.Text = String.Empty
            _unidadesAnteriores = _dispositivo.ModuloPesaje.cUNIDADES_toString
        End If
    End Sub

    ''' <summary>
    ''' Le asigna al expander los valores de los comandos enviados tras iniciar.
    ''' </summary>
    Private Sub AsignarValoresIniciales()
        ' Fills fields from replies already stored on the device, so those values show without
        ' waiting for new ones. Hold times are divided by 10 and any comma is turned into a point,
        ' so 15 becomes '1.5'. They are written only into empty boxes.
        If _dispositivo.ValorRecibido(_dispositivo.ModuloCadena, Comando.Cadena.cCADE_COMP_SW.ToString) Then txtCargaCompensada.Text = Math.Round(_dispositivo.ModuloCadena.cCADE_COMP_SW, 0)
        If _dispositivo.ValorRecibido(_dispositivo.ModuloCadena, Comando.Cadena.cCADE_CELL_CH.ToString) Then txtCellCadena.Text = Math.Round(_dispositivo.ModuloCadena.cCADE_CELL_CH, 0).ToString
        If _dispositivo.ValorRecibido(_dispositivo.ModuloCadena, Comando.Cadena.cCADE_T1.ToString) And String.IsNullOrWhiteSpace(txtHoldSalida.Text) Then txtHoldSalida.Text = (_dispositivo.ModuloCadena.cCADE_T1 / 10).ToString.Replace(",", ".")
        If _dispositivo.ValorRecibido(_dispositivo.ModuloCadena, Comando.Cadena.cCADE_T2.ToString) And String.IsNullOrWhiteSpace(txtHoldLlegada.Text) Then txtHoldLlegada.Text = (_dispositivo.ModuloCadena.cCADE_T2 / 10).ToString.Replace(",", ".")
        If _dispositivo.ValorRecibido(_dispositivo.ModuloCadena, Comando.Cadena.cCADE_VALUE.ToString) Then txtPesoMaximoCadena.Text = Math.Round(_dispositivo.ModuloCadena.cCADE_VALUE)
        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cUNIDADES.ToString) Then
            lblCargaCompensadaUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
            lblValorCadenaUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
        End If
    End Sub


    ''' <summary>
    ''' Modifica la visibilidad de los controles según el tipo de compensación.
    ''' </summary>
    ''' <param name="valor">ID de compensación actual</param>
    Private Sub ModificarIUSegunCompensacion(valor As TipoCompensacionEnum)
        ' Shows the fields each mode needs and sizes the expander. Software shows every value
        ' field; Hardware hides the cell value; NONE hides all value fields and the maximum-weight
        ' picture and shrinks the height from 135 to 95. For Software and Hardware the visible
        ' boxes are emptied, so the worker loop re-requests them.
        Select Case valor
            Case TipoCompensacionEnum.Software
                lblValorCadena.Visible = True
                txtPesoMaximoCadena.Visible = True
                txtPesoMaximoCadena.Text = String.Empty
                lblValorCadenaUnd.Visible = True
                lblCargaCompensada.Visible = True
                lblCargaCompensadaUnd.Visible = True
                txtCargaCompensada.Visible = True
                txtCargaCompensada.Text = String.Empty
                lblValorCellCadena.Visible = True
                txtCellCadena.Visible = True
                txtCellCadena.Text = String.Empty
                Me.Size = New Drawing.Size(959, 135)
            Case TipoCompensacionEnum.Hardware
                lblValorCadena.Visible = True
                txtPesoMaximoCadena.Visible = True
                txtPesoMaximoCadena.Text = String.Empty
                lblValorCadenaUnd.Visible = True
                lblCargaCompensada.Visible = True
                lblCargaCompensadaUnd.Visible = True
                txtCargaCompensada.Visible = True
                txtCargaCompensada.Text = String.Empty
                lblValorCellCadena.Visible = False
                txtCellCadena.Visible = False
                Me.Size = New Drawing.Size(959, 135)
            Case TipoCompensacionEnum.NONE
                lblValorCadena.Visible = False
                txtPesoMaximoCadena.Visible = False
                lblValorCadenaUnd.Visible = False
                lblCargaCompensada.Visible = False
                lblCargaCompensadaUnd.Visible = False
                txtCargaCompensada.Visible = False
                lblValorCellCadena.Visible = False
                txtCellCadena.Visible = False
                Me.Size = New Drawing.Size(959, 95)
                picPesoMaxCadena.Visible = False
        End Select
    End Sub


    Private Sub AplicarEstiloAlDibujarItem_Cadena(sender As Object, e As DrawItemEventArgs) Handles CbTipoCompensacion.DrawItem
        ' Owner-draws combo items with the shared AplicarEstiloCombo style for the Cadena data
        ' type.
        AplicarEstiloCombo(sender, e, ProtocoloNG.Tipos.ETipoDato.Cadena)
    End Sub

    Private Sub OnResetRealizado(sender As Object, e As EventArgs)
        ' After a device reset, every field is emptied and disabled, and the stored mode and hold
        ' strings are cleared so that the next worker passes re-read them. Status pictures are
        ' hidden and focus moves to a label.
        txtHoldLlegada.Text = String.Empty
        txtHoldLlegada.Enabled = False
        txtHoldSalida.Text = String.Empty
        txtHoldSalida.Enabled = False
        txtPesoMaximoCadena.Text = String.Empty
        txtPesoMaximoCadena.Enabled = False
        txtCellCadena.Text = String.Empty
        txtCellCadena.Enabled = False
        txtCargaCompensada.Text = String.Empty
        txtCargaCompensada.Enabled = False
        _cbTipoCompensacionSelectedItem = String.Empty
        _tiempoHoldLlegada = String.Empty
        _tiempoHoldSalida = String.Empty
        OcultarPictureBox(Me)
        lblCargaCompensada.Select()
    End Sub

    Private Sub OnTipoCompensacionRecibida(ByVal sender As Object, ByVal e As EventArgs)
        ' Mode reply. While a change is pending, the device's mode name is compared with the combo
        ' selection to mark the picture OK or ERR.
        Dim valorComando As String = _dispositivo.ModuloCadena.cCADE_MODE_ToString

        If Not picTipoCompensacion.FechaPeticion = Nothing And picTipoCompensacion.Visible Then picTipoCompensacion.Estado = If(CbTipoCompensacion.SelectedItem.Equals(valorComando), PictureBoxToolsNG.EstadoPeticion.OK, PictureBoxToolsNG.EstadoPeticion.ERR)

        ' The combo is filled on the first reply if it is empty, because the selection below needs
        ' its items.
        If CbTipoCompensacion.Items.Count = 0 Then
            RellenarElementosModuloCadena(Nothing, Nothing)
        End If

        ' The combo is moved to the device's mode when nothing is selected, or when the selection
        ' differs and that name is in the list. SelectedIndexChanged is detached around the
        ' change, so a device update is not sent back as a new mode write.
        If IsNothing(CbTipoCompensacion.SelectedItem) OrElse (CbTipoCompensacion.SelectedItem.Equals(valorComando) = False And ExisteElementoEnCombo(valorComando, CbTipoCompensacion)) Then
            RemoveHandler CbTipoCompensacion.SelectedIndexChanged, AddressOf CbTipoCompensacion_SelectedIndexChanged
            CbTipoCompensacion.SelectedItem = valorComando
            AddHandler CbTipoCompensacion.SelectedIndexChanged, AddressOf CbTipoCompensacion_SelectedIndexChanged
        End If

        ' The stored mode, field layout and combo all follow the device. Re-enabling the combo
        ' ends the wait begun by a user change or an error.
        _cbTipoCompensacionSelectedItem = valorComando
        ModificarIUSegunCompensacion(_dispositivo.ModuloCadena.cCADE_MODE)
        CbTipoCompensacion.Enabled = True
    End Sub

    Private Sub OnHoldLlegadaRecibido(sender As Object, e As EventArgs)
        ' Arrival hold (T2) reply. The raw value is divided by 10 and formatted with one decimal
        ' and a point, so 15 is shown as '1.5'.
        Dim valorComando As Single = _dispositivo.ModuloCadena.cCADE_T2 : valorComando = valorComando / 10
        Dim valorHoldLlegada As String = DarFormatoADecimalesConPunto(valorComando, 1)

        ' A request date on the picture means a user write is pending. The raw reply is then
        ' compared with the scaled value that was sent. For example, typing '1.5' stored 15, so a
        ' reply of 15 gives OK.
        Dim esPeticion As Boolean = Not picHoldLlegada.FechaPeticion = Nothing
        If Not picHoldLlegada.FechaPeticion = Nothing And picHoldLlegada.Visible Then
            picHoldLlegada.Estado = If(_dispositivo.ModuloCadena.cCADE_T2 = _valorHoldLlegada, PictureBoxToolsNG.EstadoPeticion.OK, PictureBoxToolsNG.EstadoPeticion.ERR)
        End If

        ' The box is rewritten when the text changed or a write was pending. It is then
        ' re-enabled, since the write had disabled it.
        If String.IsNullOrWhiteSpace(valorHoldLlegada) OrElse Not valorHoldLlegada.Equals(_tiempoHoldLlegada) Or esPeticion Then
            _tiempoHoldLlegada = valorHoldLlegada
            txtHoldLlegada.Text = _tiempoHoldLlegada
        End If

        If Not txtHoldLlegada.Enabled Then txtHoldLlegada.Enabled = True
    End Sub

    Private Sub OnHoldSalidaRecibido(sender As Object, e As EventArgs)
        Dim valorComando As Single = _dispositivo.ModuloCadena.cCADE_T1 : valorComando = valorComando / 10
        Dim valorHoldSalida As String = DarFormatoADecimalesConPunto(valorComando, 1)

        Dim esPeticion As Boolean = Not picHoldSalida.FechaPeticion = Nothing
        If Not picHoldSalida.FechaPeticion = Nothing And picHoldSalida.Visible Then
            ' Departure hold (T1) follows the same steps, with the reply rounded before it is
            ' compared with the value sent.
            picHoldSalida.Estado = If(Math.Round(CDec(_dispositivo.ModuloCadena.cCADE_T1)) = _valorHoldSalida, PictureBoxToolsNG.EstadoPeticion.OK, PictureBoxToolsNG.EstadoPeticion.ERR)
        End If

        If String.IsNullOrWhiteSpace(valorHoldSalida) OrElse Not valorHoldSalida.Equals(_tiempoHoldSalida) Or esPeticion Then
            _tiempoHoldSalida = valorHoldSalida
            txtHoldSalida.Text = _tiempoHoldSalida
        End If

        If Not txtHoldSalida.Enabled Then txtHoldSalida.Enabled = True
    End Sub

    Private Sub OnValorCellCadena(sender As Object, e As ComandoEventArgs)
        ' The cell value is not overwritten while the user has that box focused.
        If txtCellCadena.Focused Then Exit Sub
        txtCellCadena.Text = Math.Round(e.Valor, 0).ToString
    End Sub

    Private Sub OnCompensacionHW(ByVal sender As Object, ByVal e As ComandoEventArgs)
        If IsNothing(_dispositivo) Then Exit Sub
        ' The hardware compensated load is shown rounded to a whole number, together with the
        ' current weight units.
        txtCargaCompensada.Text = Math.Round(_dispositivo.ModuloCadena.cCADE_COMP_HW, 0)
        lblCargaCompensadaUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
    End Sub

    Private Sub OnCompensacionSW(ByVal sender As Object, ByVal e As ComandoEventArgs)
        ' The software compensated load is applied only once a reply is stored. The box and unit
        ' label are touched only when they differ. For example, box '120' with a reply of 120.4
        ' rounds to 120 and stays unchanged.
        If _dispositivo.ValorRecibido(_dispositivo.ModuloCadena, Comando.Cadena.cCADE_COMP_SW.ToString) Then
            Dim valor As String = txtCargaCompensada.Text
            Dim nuevoValor As Integer = Math.Round(_dispositivo.ModuloCadena.cCADE_COMP_SW)
            Dim unidades As String = lblCargaCompensadaUnd.Text

            If String.IsNullOrWhiteSpace(valor) OrElse Not CInt(valor) = nuevoValor Then txtCargaCompensada.Text = nuevoValor.ToString
            If String.IsNullOrWhiteSpace(unidades) OrElse Not unidades.Equals(_dispositivo.ModuloPesaje.cUNIDADES_toString) Then lblCargaCompensadaUnd.Text = _dispositivo.ModuloPesaje.cUNIDADES_toString
        End If
    End Sub

    Private Sub OnValorMaxCadenaRecibido(ByVal sender As Object, ByVal e As EventArgs)
        ' The box is read before it is overwritten. With text present and a write pending, the
        ' typed value is compared with the rounded device value to mark OK or ERR.
        Dim valorComando As String = txtPesoMaximoCadena.Text
        Dim esPeticion As Boolean = Not String.IsNullOrWhiteSpace(valorComando) And Not picPesoMaxCadena.FechaPeticion = Nothing
        If esPeticion And picPesoMaxCadena.Visible Then
            picPesoMaxCadena.Estado = If(CInt(valorComando) = CInt(Math.Round(_dispositivo.ModuloCadena.cCADE_VALUE)), PictureBoxToolsNG.EstadoPeticion.OK, PictureBoxToolsNG.EstadoPeticion.ERR)
        End If

        ' The box then shows the device value unless it is focused, and is re-enabled after a
        ' write disabled it.
        If Not txtPesoMaximoCadena.Focused Then txtPesoMaximoCadena.Text = CInt(Math.Round(_dispositivo.ModuloCadena.cCADE_VALUE)).ToString
        txtPesoMaximoCadena.Enabled = True
    End Sub

    Private Sub ECadenaHold_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stretches the inner expander to the control's height on load.
        Expander31.Height = Me.Height
    End Sub

    Private Sub CbTipoCompensacion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbTipoCompensacion.SelectedIndexChanged
        ' A device write starts only when the stored mode and the selection are both non-empty and
        ' different. A blank stored mode, before the first reply or after a reset, blocks writes
        ' until the device reports its mode.
        If Not String.IsNullOrWhiteSpace(_cbTipoCompensacionSelectedItem) AndAlso Not String.IsNullOrWhiteSpace(CbTipoCompensacion.SelectedItem) AndAlso _cbTipoCompensacionSelectedItem.Equals(CbTipoCompensacion.SelectedItem) = False Then
            ' Stays disabled until OnTipoCompensacionRecibida re-enables it. Meanwhile the worker
            ' keeps requesting the mode because the combo is disabled.
            CbTipoCompensacion.Enabled = False
            If Not IsNothing(CbTipoCompensacion.SelectedItem) Then
                _dispositivo.ModuloCadena.CambiarModoCompensacion([Enum].Parse(GetType(TipoCompensacionEnum), CbTipoCompensacion.SelectedItem))
                picTipoCompensacion.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
            End If
        End If
    End Sub

    Private Sub txtPesoMaximoCadena_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtPesoMaximoCadena.KeyUp
        ' Any key hides the old status picture. On Enter, non-empty text is converted to a Single,
        ' and its four BitConverter bytes are copied into a five-byte payload whose last byte
        ' stays 0. The payload is written and the box disabled until the reply.
        If picPesoMaxCadena.Visible Then picPesoMaxCadena.Visible = False
        If e.KeyCode = Keys.Enter Then
            picPesoMaxCadena.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
            Dim valor As String = txtPesoMaximoCadena.Text
            If Not String.IsNullOrWhiteSpace(valor) Then
                Dim bytes() As Byte = BitConverter.GetBytes(CSng(valor))
                Dim trama(4) As Byte
                Array.Copy(bytes, trama, bytes.Length)
                _dispositivo.EnviarTrama(1, 0, 1, 0, Comando.Cadena.cCADE_VALUE, 0, trama, True)
                txtPesoMaximoCadena.Enabled = False
            End If
        End If
    End Sub

    Private Sub txtHoldSalida_KeyUp(sender As Object, e As KeyEventArgs) Handles txtHoldSalida.KeyUp
        If picHoldSalida.Visible Then picHoldSalida.Visible = False
        If e.KeyCode = Keys.Enter Then
            If Not String.IsNullOrWhiteSpace(txtHoldSalida.Text) Then
                ' On Enter, the typed time is scaled by ObtenerTiempoHold, so '2.5' becomes 25. It
                ' is written only if it differs from the device's current T1, with the scaled
                ' value in the first payload byte. The box is disabled until the reply.
                _valorHoldSalida = ObtenerTiempoHold(txtHoldSalida.Text)
                If Not _valorHoldSalida = _dispositivo.ModuloCadena.cCADE_T1 Then
                    picHoldSalida.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
                    _dispositivo.EnviarTrama(1, 0, 1, 0, Comando.Cadena.cCADE_T1, 0, New Byte() {_valorHoldSalida, 0, 0, 0, 0}, True)
                    txtHoldSalida.Enabled = False
                End If
            End If
        End If
    End Sub

    Private Sub txtHoldLlegada_KeyUp(sender As Object, e As KeyEventArgs) Handles txtHoldLlegada.KeyUp
        If picHoldLlegada.Visible Then picHoldLlegada.Visible = False
        If e.KeyCode = Keys.Enter Then
            If Not String.IsNullOrWhiteSpace(txtHoldLlegada.Text) Then
                _valorHoldLlegada = ObtenerTiempoHold(txtHoldLlegada.Text)
                ' The arrival hold write also skips the MinValue no-value result before comparing
                ' with T2.
                If Not _valorHoldLlegada = Single.MinValue And Not _valorHoldLlegada = _dispositivo.ModuloCadena.cCADE_T2 Then
                    _dispositivo.EnviarTrama(1, 0, 1, 0, Comando.Cadena.cCADE_T2, 0, New Byte() {_valorHoldLlegada, 0, 0, 0, 0}, True)
                    picHoldLlegada.Estado = PictureBoxToolsNG.EstadoPeticion.Cargando
                    txtHoldLlegada.Enabled = False
                End If
            End If
        End If
    End Sub

    Private Sub txtHoldSalida_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtHoldSalida.KeyPress
        Dim seleccion As String = txtHoldSalida.SelectedText
        ' Typing over a selection restarts the tracked characters, because the keystroke replaces
        ' the selected text.
        If Not String.IsNullOrWhiteSpace(seleccion) And seleccion.Length > 0 Then _teclasPresionadasHoldSalida = String.Empty

        ' Backspace drops the last tracked character. Other keys are checked against the tracked
        ' sequence and refused through Handled when invalid. For example, a second '.' after '2.'
        ' is refused, because length 2 needs a digit.
        If e.KeyChar = ChrW(Keys.Back) Then
            If Not String.IsNullOrWhiteSpace(_teclasPresionadasHoldSalida) Then
                _teclasPresionadasHoldSalida = _teclasPresionadasHoldSalida.Substring(0, _teclasPresionadasHoldSalida.Length - 1)
            End If
        Else
            Dim ok As Boolean = ValidarTeclasPresionadas(e.KeyChar, _teclasPresionadasHoldSalida)
            If ok Then _teclasPresionadasHoldSalida += e.KeyChar.ToString
            e.Handled = Not ok
        End If
    End Sub


    Private Sub txtPesoMaximoCadena_Leave(sender As Object, e As EventArgs) Handles txtPesoMaximoCadena.Leave
        Dim valor As String = txtPesoMaximoCadena.Text

        ' On leaving, the box is reset to the device's rounded value if it is empty or different.
        ' This happens only when no write is pending and a value has been received, and the status
        ' picture is hidden at the same time.
        If (String.IsNullOrWhiteSpace(valor) OrElse CInt(valor) <> CInt(Math.Round(_dispositivo.ModuloCadena.cCADE_VALUE))) And picPesoMaxCadena.FechaPeticion = Nothing And _dispositivo.ValorRecibido(_dispositivo.ModuloCadena, Comando.Cadena.cCADE_VALUE.ToString) Then
            txtPesoMaximoCadena.Text = CInt(Math.Round(_dispositivo.ModuloCadena.cCADE_VALUE)).ToString
            picPesoMaxCadena.Visible = False
        End If
    End Sub

    Private Sub txtHoldSalida_Leave(sender As Object, e As EventArgs) Handles txtHoldSalida.Leave
        Dim valor As String = txtHoldSalida.Text

        ' Leaving the departure hold box restores the device value (T1 divided by 10, comma turned
        ' into a point) if the text is empty or differs and no write is pending. The tracked keys
        ' are then cleared to match the new text.
        If _dispositivo.ValorRecibido(_dispositivo.ModuloCadena, Comando.Cadena.cCADE_T1.ToString) Then
            Dim valorComando As Single = _dispositivo.ModuloCadena.cCADE_T1 : valorComando = valorComando / 10
            Dim valorHoldSalida As String = valorComando.ToString.Replace(",", ".")

            If (String.IsNullOrWhiteSpace(valor) OrElse Not valor.Equals(valorHoldSalida)) And picHoldSalida.FechaPeticion = Nothing Then
                txtHoldSalida.Text = valorHoldSalida
                picHoldSalida.Visible = False
                _teclasPresionadasHoldSalida = String.Empty
            End If
        End If
    End Sub

    Private Sub txtHoldLlegada_Leave(sender As Object, e As EventArgs) Handles txtHoldLlegada.Leave
        Dim valor As String = txtHoldLlegada.Text

        ' Applies the same restore rule to the arrival hold box, using T2.
        If _dispositivo.ValorRecibido(_dispositivo.ModuloCadena, Comando.Cadena.cCADE_T2.ToString) Then
            Dim valorComando As Single = _dispositivo.ModuloCadena.cCADE_T2 : valorComando = valorComando / 10
            Dim valorHoldLlegada As String = valorComando.ToString.Replace(",", ".")

            If (String.IsNullOrWhiteSpace(valor) OrElse Not valor.Equals(valorHoldLlegada)) And picHoldLlegada.FechaPeticion = Nothing Then
                txtHoldLlegada.Text = valorHoldLlegada
                picHoldLlegada.Visible = False
                _teclasPresionadasHoldLlegada = String.Empty
            End If
        End If
    End Sub

    Private Sub txtHoldLlegada_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtHoldLlegada.KeyPress
        Dim seleccion As String = txtHoldLlegada.SelectedText
        ' Same key tracking as the departure box, using its own tracked string.
        If Not String.IsNullOrWhiteSpace(seleccion) And seleccion.Length > 0 Then _teclasPresionadasHoldLlegada = String.Empty

        If e.KeyChar = ChrW(Keys.Back) Then
            If Not String.IsNullOrWhiteSpace(_teclasPresionadasHoldLlegada) Then
                _teclasPresionadasHoldLlegada = _teclasPresionadasHoldLlegada.Substring(0, _teclasPresionadasHoldLlegada.Length - 1)
            End If
        Else
            Dim ok As Boolean = ValidarTeclasPresionadas(e.KeyChar, _teclasPresionadasHoldLlegada)
            If ok Then _teclasPresionadasHoldLlegada += e.KeyChar.ToString
            e.Handled = Not ok
        End If
    End Sub

    Private Sub txtIntegerKeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPesoMaximoCadena.KeyPress
        ' The maximum-weight box accepts only typed digits and backspace, so that CInt and CSng
        ' can read its text.
        If Not e.KeyChar = ChrW(Keys.Back) Then e.Handled = Not Char.IsDigit(e.KeyChar)
    End Sub

    Public Sub Iniciar(ByRef dispositivo As Dispositivos.Dispositivo, Optional ByRef objetos() As Object = Nothing) Implements IToolsNGExpander.Iniciar
        ' A missing device, or a repeated call while started, hides the control and returns
        ' without rebinding.
        If IsNothing(dispositivo) Or _expanderInicializado Then
            Me.Visible = False
            Exit Sub
        End If

        If dispositivo.PoseeModuloCadena Then
            _dispositivo = dispositivo
            _expanderInicializado = True
            ' Only the mode and both hold times are required by ValoresRecibidos, which checks the
            ' other fields according to the mode.
            _comandosParaComprobar = {{_dispositivo.ModuloCadena, Comando.Cadena.cCADE_MODE.ToString}, {_dispositivo.ModuloCadena, Comando.Cadena.cCADE_T1.ToString}, {_dispositivo.ModuloCadena, Comando.Cadena.cCADE_T2.ToString}}
            AñadirManejadores()
            OcultarPictureBox(Me)
            ' Handlers are added before the worker starts, so replies to its first requests reach
            ' the controls. The event is reset so that a signal left from an earlier run cannot
            ' satisfy Parar's wait.
            _bckComprobarValores = New BackgroundWorker
            AddHandler _bckComprobarValores.DoWork, AddressOf ComprobarValores
            _bckComprobarValores.WorkerSupportsCancellation = True
            _tControlComprobarValores.Reset()
            _bckComprobarValores.RunWorkerAsync()
            ' Values already stored on the device are shown straight away, without waiting for the
            ' worker's first replies.
            AsignarValoresIniciales()
            lblCargaCompensada.Select()
            Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de cadena y hold iniciado", Nothing)
        End If

        ' The control is visible only for devices with a chain module.
        Me.Visible = dispositivo.PoseeModuloCadena
    End Sub

    Public Sub Parar() Implements IToolsNGExpander.Parar
        ' Stops in order: unsubscribe so that no more replies reach the controls, clear the
        ' started flag, then cancel the worker and wait up to 500 ms for its loop to signal. If no
        ' signal arrives, cancellation is requested again and any exception is logged.
        If Not Iniciado Then Exit Sub
        EliminarManejadores()
        _expanderInicializado = False

        If Not IsNothing(_bckComprobarValores) AndAlso _bckComprobarValores.IsBusy Then _bckComprobarValores.CancelAsync()
        If Not _tControlComprobarValores.WaitOne(500) Then
            Try
                If Not IsNothing(_bckComprobarValores) AndAlso _bckComprobarValores.IsBusy Then _bckComprobarValores.CancelAsync()
            Catch ex As Exception
                Logger.Añadir(Logger.TipoMensaje.LERROR, "Hilo expander cadena y hold abortado.", ex, New StackFrame(1, True))
            End Try
        End If
        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de cadena y hold detenido", Nothing)
    End Sub
End Class
