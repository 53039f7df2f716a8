Imports System.Globalization
Imports System.Threading
Imports System.ComponentModel
Imports ProtocoloNG.Dispositivos
Imports ProtocoloNG
Public Class EError
    Implements IToolsNGExpander

#Region "Declaraciones"
    ''' <summary>
    ''' Evento que se activa en el momento que el control cambia su estado interno
    ''' </summary>
    Public Event UIActualizada As EventHandler
    ''' <summary>
    ''' Actualización del expander solicitada desde el usuario
    ''' </summary>
    <Browsable(False)>
    Public Property ActualizacionSolicitada() As Boolean = False Implements IToolsNGExpander.ActualizacionSolicitada
#End Region

#Region "Variables privadas"
    Dim _dispositivo As Dispositivo = Nothing
    Dim _expanderInicializado As Boolean = False
    ''' <summary>
    ''' -1 means no error value has been processed yet. It also keeps the first notification from
    ''' being treated as a repeat.
    ''' </summary>
    Dim _enumErrores As ModuloInfo.STAErroresEnum = -1
#End Region

#Region "Propiedades"

    ''' <summary>
    ''' indica si hay valores recibidos en la vez actual
    ''' </summary>
    ''' <value>True si se han recibido los valores para el módulo</value>
    ''' <returns>True si se han recibido los valores, false si no</returns>
    <Browsable(False)>
    Public ReadOnly Property ValoresRecibidos As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            If IsNothing(_dispositivo) Or Not Iniciado Then Return False
            Return _dispositivo.ValorRecibido(_dispositivo.ModuloInfo, ProtocoloNG.Comando.Info.cINFO_STA_ERRORES.ToString())
        End Get
    End Property

    ''' <summary>
    ''' Informa si el expander ha sido iniciado con un dispositivo
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property Iniciado() As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return _expanderInicializado
        End Get
    End Property

#End Region

#Region "Propiedades extendidas de diseñador"

#End Region

#Region "Métodos privados"

    ''' <summary>
    ''' Detiene el expander si se ha iniciado, elimina los manejadores de eventos
    ''' </summary>
    Public Sub Parar() Implements IToolsNGExpander.Parar
        ' Dispose calls Parar, which returns at once if the expander was never started.
        If Not Iniciado Then Exit Sub
        _expanderInicializado = False

        EliminarManejadores()

        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de error detenido")
    End Sub

    ''' <summary>
    ''' Evento que salta cuando hay comandos sin respuesta -> No implementado
    ''' </summary>
    ''' <param name="sender">Objeto que salta el evento</param>
    ''' <param name="e">Argumentos del evento</param>
    Private Sub OnComandoConError(ByVal sender As Object, ByVal e As Delegates.ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError

    End Sub

    ''' <summary>
    ''' Agrega los manejadores relacionados con los eventos asociados a este expander
    ''' </summary>
    Private Sub AñadirManejadores()
        AddHandler _dispositivo.ModuloInfo.STAErroresChanged, AddressOf OnErrorDetectectado
        AddHandler _dispositivo.ModuloInfo.ComandoNoReconocido, New Delegates.ComandoRecibidoEventHandler(AddressOf OnComandoConError)
    End Sub

    ''' <summary>
    ''' Elimina los manejadores de eventos
    ''' </summary>
    Private Sub EliminarManejadores()
        RemoveHandler _dispositivo.ModuloInfo.STAErroresChanged, AddressOf OnErrorDetectectado
        RemoveHandler _dispositivo.ModuloInfo.ComandoNoReconocido, AddressOf OnComandoConError
        Thread.Sleep(25)
    End Sub

    ''' <summary>
    ''' Si ha encontrado error en el dispositivo, cojemos la descripción del error
    ''' </summary>
    ''' <param name="sender">Objecto que provoca el evento</param>
    ''' <param name="e">Argumento del evento</param>
    Private Sub OnErrorDetectectado(sender As Object, e As Delegates.ComandoEventArgs)
        OnErroresRecibidos(CType(e.Valor, ModuloInfo.STAErroresEnum))
    End Sub

    ''' <summary>
    ''' Evento manejador que salta cuando hay un error detectectado en el equipo. Leemos el resultado de errores y los
    ''' concatenamos
    ''' </summary>
    ''' <param name="valor">Enumerado que representa el valor de los errores</param>
    Private Sub OnErroresRecibidos(valor As ModuloInfo.STAErroresEnum)
        ' Repeated values are ignored, so redundant device notifications do not redraw or
        ' re-collapse the panel. Because _enumErrores starts at -1, the first real value always
        ' gets through.
        If valor = _enumErrores Then Exit Sub

        If valor.HasFlag(ModuloInfo.STAErroresEnum.SinErrores) Then
            AsignarControlVisible(False, Me)
            AsignarTexto(String.Empty, lblErr)
        Else
            AsignarTexto(CrearCadenaDeErrores(Idioma.CulturaActual()), lblErr)
            If Not Me.Visible Then
                AsignarControlVisible(True, Me)
            End If
            ' Each new error set is shown collapsed. The toggle image is reset so it matches the
            ' collapsed state.
            Dim colapsar As Action = Sub()
                                         If expError.Expanded Then
                                             expError.Collapse()
                                             btnToggle.Image = My.Resources.Expand
                                         End If
                                     End Sub
            If expError.InvokeRequired Then expError.Invoke(colapsar) Else colapsar()
        End If
        ' A value of -1 carries no device data, so the host is not notified for it.
        If valor <> -1 Then
            RaiseEvent UIActualizada(Me, New EventArgs)
        End If
        _enumErrores = valor

    End Sub

    ''' <summary>
    ''' Crea la cadena con los diferentes errores que existan
    ''' </summary>
    ''' <param name="cultura">Cultura actual</param>
    Private Function CrearCadenaDeErrores(cultura As CultureInfo) As String
        ' Translated resources are looked up through CurrentUICulture. It stays changed on the
        ' calling thread after this returns.
        Thread.CurrentThread.CurrentUICulture = cultura
        Dim error_ As String = String.Empty
        Dim enums = [Enum].GetValues(GetType(ModuloInfo.STAErroresEnum))
        ' i is the value's position in GetValues order, which sorts by underlying value, not the
        ' flag value itself. For example, the third defined value is shown as error 2.
        For i = 0 To enums.Length - 1
            If _dispositivo.ModuloInfo.cINFO_STA_ERRORES.HasFlag(enums(i)) Then
                ' Obtenemos la posición del enumerado
                error_ += "- " & Traducciones.Glob.err & " " & i.ToString & ": " & Idioma.ObtenerDescripcionErrSegunConfigReg(enums(i)) & vbNewLine & vbNewLine
            End If
        Next

        ' Every entry ends with two newlines. This cuts only the last one, so one trailing newline
        ' remains. An empty string is returned unchanged.
        If error_.Contains(vbNewLine) Then
            error_ = error_.Substring(0, error_.LastIndexOf(vbNewLine))
        End If

        Return error_
    End Function

#End Region

#Region "Manejadores eventos"

    ''' <summary>
    ''' Si hay cambio de tamaño en el control, cambiamos el tamaño de la etiqueta
    ''' </summary>
    Private Sub EError_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' The label auto-sizes, so its maximum width follows the control (for example, 400 wide
        ' gives 390). Long text then wraps instead of widening. A height of 0 leaves the height
        ' unlimited.
        lblErr.MaximumSize = New Size(Me.Width - 10, lblErr.MaximumSize.Height)
    End Sub

    ''' <summary>
    ''' Cambia la imagen de expansión / contracción
    ''' </summary>
    ''' <param name="sender">Objeto que hace saltar el evento</param>
    ''' <param name="e">Argumentos del evento</param>
    Private Sub btnToggle_Click(sender As Object, e As EventArgs) Handles btnToggle.Click
        btnToggle.Image = If(expError.Expanded, My.Resources.Expand, My.Resources.Collapse_svg)
    End Sub

    ''' <summary>
    ''' Si se redimensiona el expander lo cambiamos de tamaño
    ''' </summary>
    Private Sub expError_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles expError.Resize
        ' The control's height is kept equal to the expander plus the separator, so the host can
        ' stack panels. The host is only told once the device has reported a real error value.
        AsignarAlturaControl(expError.Height + panelSepador.Height, Me)
        If (Not IsNothing(_dispositivo) AndAlso _dispositivo.ModuloInfo.cINFO_STA_ERRORES <> -1) Then
            RaiseEvent UIActualizada(Me, New EventArgs)
        End If
    End Sub


#Region "Propiedades cross thread"

    ''' <summary>
    ''' These helpers use Invoke, which waits for the UI thread. Error notifications can arrive on
    ''' another thread.
    ''' </summary>
    Private Sub AsignarControlVisible(visible As Boolean, control As Control)
        If Not IsNothing(control) AndAlso control.InvokeRequired Then
            control.Invoke(New Action(Of Boolean, Control)(AddressOf AsignarControlVisible), visible, control)
        Else
            control.Visible = visible
        End If
    End Sub

    Private Sub AsignarControlSize(size As Size, control As Control)
        If Not IsNothing(control) AndAlso control.InvokeRequired Then
            control.Invoke(New Action(Of Size, Control)(AddressOf AsignarControlSize), size, control)
        Else
            control.Size = size
        End If
    End Sub

    Private Sub AsignarAlturaControl(altura As Integer, control As Control)
        If Not IsNothing(control) AndAlso control.InvokeRequired Then
            control.Invoke(New Action(Of Integer, Control)(AddressOf AsignarAlturaControl), altura, control)
        Else
            control.Height = altura
        End If
    End Sub

    Private Sub AsignarTexto(texto As String, control As Control)
        If Not IsNothing(control) AndAlso control.InvokeRequired Then
            control.Invoke(New Action(Of String, Control)(AddressOf AsignarTexto), texto, control)
        Else
            control.Text = texto
        End If
    End Sub

#End Region

#End Region

#Region "Métodos públicos"

    ''' <summary>
    ''' Inicializa el expander
    ''' </summary>
    ''' <param name="dispositivo">Dispositivo</param>
    Public Sub Iniciar(ByRef dispositivo As Dispositivo, Optional ByRef objetos As Object() = Nothing) Implements IToolsNGExpander.Iniciar
        ' A second call while started does nothing. Parar must run first before binding to another
        ' device.
        If IsNothing(dispositivo) Or _expanderInicializado Then Exit Sub

        _dispositivo = dispositivo
        expError.Collapse()

        ' Handlers are attached before the first read so that no change is lost. The repeat check
        ' in OnErroresRecibidos drops a value delivered twice.
        AñadirManejadores()
        _expanderInicializado = True

        OnErroresRecibidos(dispositivo.ModuloInfo.cINFO_STA_ERRORES)

        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de errores iniciado")
    End Sub

    ''' <summary>
    ''' Aplica un idioma al expander
    ''' </summary>
    ''' <param name="idioma">Idioma a aplicar</param>
    Public Sub AplicarIdioma(idioma As Globalization.CultureInfo) Implements IToolsNGExpander.AplicarIdioma
        If IsNothing(_dispositivo) Then Exit Sub

        Threading.Thread.CurrentThread.CurrentCulture = idioma

        lblTitulo.Text = Traducciones.Glob.errores_encontrados
        ' With no errors, the label keeps the empty text set when the panel was hidden.
        If Not _dispositivo.ModuloInfo.cINFO_STA_ERRORES.HasFlag(ModuloInfo.STAErroresEnum.SinErrores) Then
            lblErr.Text = CrearCadenaDeErrores(idioma)
        End If
    End Sub

#End Region

#Region "Métodos públicos override"

#End Region

End Class
