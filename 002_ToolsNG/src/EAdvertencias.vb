''' <summary>
''' Collapsible panel that lists the device's active warnings. It listens to STAAvisosChanged
''' between Iniciar and Parar, and hides itself when only status flags are set or the data was not
''' read.
''' </summary>
Public Class EAdvertencias
    Implements IToolsNGExpander


#Region "---DECLARACIONES---"

    Private _dispositivo As ProtocoloNG.Dispositivos.Dispositivo = Nothing
    Private _expanderInicializado As Boolean = False
    ''' <summary>
    ''' -1 is the same value that marks unread info, so a first notification carrying -1 is ignored
    ''' by the duplicate check.
    ''' </summary>
    Private _oldEnum As ProtocoloNG.Dispositivos.ModuloInfo.STAAvisosEnum = -1
    Private _firstTimeAdvShow As Boolean = True
#End Region 'DECLARACIONES

#Region "CONSTRUCTOR"
    Public Sub New()
        ' Llamada necesaria para el diseñador.
        Me.InitializeComponent()
    End Sub
#End Region

#Region "PROPIEDADES"

    Public Event UIActualizada As EventHandler

    ''' <summary>
    ''' Propiedad que informa al usuario de IToolsNGExpander si se ha solicitado una actualización.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    <ComponentModel.Browsable(False)> _
    Public Property ActualizacionSolicitada As Boolean Implements IToolsNGExpander.ActualizacionSolicitada

    ''' <summary>
    ''' Propiedad que informa a las clases que llamen a IToolsNGExpander si se han actualizado los valores de la UI.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    <ComponentModel.Browsable(False)> _
    Public ReadOnly Property ValoresRecibidos As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            If IsNothing(_dispositivo) Or Not Me.Iniciado Then Return False
            Return _dispositivo.ValorRecibido(_dispositivo.ModuloInfo, ProtocoloNG.Comando.Info.cINFO_STA_AVISOS.ToString)
        End Get
    End Property

    ''' <summary>
    ''' Propiedad que informa de si el expander esta inicializado o no
    ''' </summary>
    ''' <returns>Boolean</returns>
    <ComponentModel.Browsable(False)> _
    Public ReadOnly Property Iniciado As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return _expanderInicializado
        End Get
    End Property

#End Region 'PROPIEDADES

#Region "METODOS INTERFAZ IToolsNGExpander"

    Private Sub OnComandoConError(sender As Object, e As ProtocoloNG.Delegates.ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError

    End Sub
#End Region 'METODOS INTERFAZ IToolsNG

#Region "METODOS PRIVADOS"
    ''' <summary>
    ''' Metodo que genera la string de advertencias que se mostraran en la interfaz de usuario
    ''' </summary>
    Private Function CrearCadenaDeAvisos(cultura As Globalization.CultureInfo) As String
        Dim lStrAvisos As String = String.Empty
        ' This sets the thread UI culture as a side effect so the Traducciones resources resolve
        ' in that language. The culture stays set after returning.
        Threading.Thread.CurrentThread.CurrentUICulture = cultura

        Dim listaEnum As Array = GetType(ProtocoloNG.Dispositivos.ModuloInfo.STAAvisosEnum).GetEnumValues()
        Dim estado = _dispositivo.ModuloInfo.cINFO_STA_AVISOS

        For i = 0 To listaEnum.Length - 1
            ' Family 107 never lists FaseReferencia, which matches the hide rule in
            ' OnAdvertenciaDetectada.
            If Not (_dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 107 And listaEnum(i) = ProtocoloNG.Dispositivos.ModuloInfo.STAAvisosEnum.FaseReferencia) Then
                If estado.HasFlag(listaEnum(i)) And listaEnum(i) <> ProtocoloNG.Dispositivos.ModuloInfo.STAAvisosEnum.HayAdvertenciasCorregidas And listaEnum(i) <> ProtocoloNG.Dispositivos.ModuloInfo.STAAvisosEnum.SinAdvertencias Then
                    ' The number shown is the position i in GetEnumValues order, which is sorted
                    ' by value, not the flag value. The third value listed shows as "2".
                    lStrAvisos += ("- " + Traducciones.Glob.advertencia + " " + i.ToString + ": " + Idioma.ObtenerDescripcionAdvSegunConfigReg(listaEnum(i), Idioma.CulturaActual) + vbCrLf)
                End If
            End If
        Next

        ' Drops the trailing line break. An empty result is returned unchanged.
        If lStrAvisos.Contains(vbCrLf) Then lStrAvisos = lStrAvisos.Substring(0, lStrAvisos.LastIndexOf(vbCrLf))

        Return lStrAvisos
    End Function

    Private Sub EliminarManejadores()
        RemoveHandler _dispositivo.ModuloInfo.STAAvisosChanged, AddressOf Me.OnAdvertenciaDetectada
        RemoveHandler _dispositivo.ModuloInfo.ComandoNoReconocido, AddressOf OnComandoConError
    End Sub

    Private Sub OnAdvertenciaDetectada(sender As Object, e As ProtocoloNG.Delegates.ComandoEventArgs)
        Dim avisos = _dispositivo.ModuloInfo.cINFO_STA_AVISOS
        Dim lStrAvisos As String = String.Empty
        ' Repeated notifications with the same value do nothing. _oldEnum changes only after the
        ' UI has been updated.
        If avisos = _oldEnum Then Return

        ' These tests use equality, not HasFlag. The panel hides only when the value is exactly
        ' one status flag, or exactly FaseReferencia on family 107. Any other flag combined with
        ' them shows the list.
        If avisos = ProtocoloNG.Dispositivos.ModuloInfo.STAAvisosEnum.SinAdvertencias Or
            avisos = ProtocoloNG.Dispositivos.ModuloInfo.STAAvisosEnum.HayAdvertenciasCorregidas Or
            (_dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 107 And avisos = ProtocoloNG.Dispositivos.ModuloInfo.STAAvisosEnum.FaseReferencia) Then
            ' lStrAvisos stays empty in this branch, so the label is cleared by the call below.
            If Me.Visible Then Me.Visible = False
        Else
            'Obtener lista de avisos
            lStrAvisos = CrearCadenaDeAvisos(Idioma.CulturaActual)
            If Not Me.Visible Then
                ModificarVisibilidad(True, Me)
            End If

        End If

        AsignarTexto(lStrAvisos, lblAdv)

        RaiseEvent UIActualizada(Me, New EventArgs)
        _oldEnum = avisos
    End Sub

#End Region 'METODOS PRIVADOS

#Region "METODOS PUBLICOS"

    ''' <summary>
    ''' Sub que modifica el idioma del expander
    ''' </summary>
    Public Sub AplicarIdioma(idioma As Globalization.CultureInfo) Implements IToolsNGExpander.AplicarIdioma
        If IsNothing(_dispositivo) Then Return
        Threading.Thread.CurrentThread.CurrentCulture = idioma

        lblTituloExpander.Text = Traducciones.Glob.advertencias_encontradas

        Dim avisos = _dispositivo.ModuloInfo.cINFO_STA_AVISOS
        ' When HayAdvertencias is set, the label keeps its previous text.
        If Not avisos.HasFlag(ProtocoloNG.Dispositivos.ModuloInfo.STAAvisosEnum.SinAdvertencias) Then lblAdv.Text = CrearCadenaDeAvisos(idioma)
    End Sub

    ''' <summary>
    ''' Metodo que muestra o no el expander segun las advertencias que se produzcan
    ''' </summary>
    Public Sub Iniciar(ByRef dispositivo As ProtocoloNG.Dispositivos.Dispositivo, Optional ByRef objetos() As Object = Nothing) Implements IToolsNGExpander.Iniciar
        ' A second call does nothing, so a different device can only be bound after Parar. A
        ' Nothing device is ignored.
        If _expanderInicializado Or IsNothing(dispositivo) Then Return

        _dispositivo = dispositivo

        ' Removed again in Parar through EliminarManejadores. Dispose calls Parar.
        AddHandler _dispositivo.ModuloInfo.STAAvisosChanged, AddressOf Me.OnAdvertenciaDetectada
        AddHandler _dispositivo.ModuloInfo.ComandoNoReconocido, New ProtocoloNG.Delegates.ComandoRecibidoEventHandler(AddressOf OnComandoConError)
        expAdv.Collapse()

        'Mostramos el expander solo si hay advertencias o errores
        Dim lBooMostrarExpander As Boolean = True
        If _dispositivo.ModuloInfo.cINFO_STA_AVISOS = ProtocoloNG.Dispositivos.ModuloInfo.STAAvisosEnum.SinAdvertencias Then
            lBooMostrarExpander = False
        ElseIf _dispositivo.ModuloInfo.cINFO_STA_AVISOS = ProtocoloNG.Dispositivos.ModuloInfo.STAAvisosEnum.HayAdvertenciasCorregidas Then
            lBooMostrarExpander = False
        End If

        ' -1 means the info was not read correctly, so the panel is hidden.
        If _dispositivo.ModuloInfo.cINFO_STA_AVISOS <> -1 Then  '-1 es que no se ha leido bien la info
            ModificarVisibilidad(lBooMostrarExpander, Me)
        Else
            ModificarVisibilidad(False, Me)
        End If

        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de advertencias iniciado", Nothing)

        'Rellenamos el texto en el idioma actual
        System.Threading.Thread.CurrentThread.CurrentUICulture = Idioma.CulturaActual
        lblTituloExpander.Text = Traducciones.Glob.advertencias_encontradas

        Dim avisos = _dispositivo.ModuloInfo.cINFO_STA_AVISOS
        If Not avisos.HasFlag(ProtocoloNG.Dispositivos.ModuloInfo.STAAvisosEnum.SinAdvertencias) Then lblAdv.Text = CrearCadenaDeAvisos(Idioma.CulturaActual)

        ' This is set last, so ValoresRecibidos returns False while Iniciar is still running.
        _expanderInicializado = True
    End Sub

    ''' <summary>
    ''' Sub que se encarga de eliminar los manejadores y de alguna limpieza si fuese necesaria
    ''' </summary>
    Public Sub Parar() Implements IToolsNGExpander.Parar

        ' On a control that was never started, this returns before EliminarManejadores
        ' dereferences _dispositivo, which would still be Nothing.
        If Not Me.Iniciado Then Return

        _expanderInicializado = False
        EliminarManejadores()

        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de advertencias detenido", Nothing)

    End Sub

    Private Sub btnToggle_Click(sender As Object, e As EventArgs) Handles btnToggle.Click
        btnToggle.Image = If(expAdv.Expanded, My.Resources.Expand, My.Resources.Collapse_svg)
    End Sub

    Private Sub expAdv_Resize(sender As Object, e As EventArgs) Handles expAdv.Resize
        ' The control height follows the expander plus the separator, for example 97 + 5 = 102 as
        ' in the designer, so collapsing shrinks it.
        Me.Height = expAdv.Height + panelSeparador.Height
        RaiseEvent UIActualizada(Me, New EventArgs)
    End Sub

    Private Sub EAdvertencias_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' The label wraps 10 pixels inside the control width, for example 400 gives 390. The
        ' height limit is kept.
        lblAdv.MaximumSize = New Size(Me.Width - 10, lblAdv.MaximumSize.Height)
    End Sub

    ''' <summary>
    ''' Método que asigna el texto al control pasando por Invoke
    ''' </summary>
    Private Sub AsignarTexto(texto As String, control As Control)
        If IsNothing(control) Then Return

        ' Without a handle, Invoke cannot be used, so the text is set directly.
        If control.IsHandleCreated And control.InvokeRequired Then
            control.Invoke(New Action(Of String, System.Windows.Forms.Control)(AddressOf AsignarTexto), texto, control)
        Else
            control.Text = texto
        End If
    End Sub

    ''' <summary>
    ''' Método que asigna la altura de un control pasando por Invoke
    ''' </summary>
    Private Sub AsignarAlturaControl(altura As Integer, control As Control)
        If Not IsNothing(control) AndAlso control.InvokeRequired Then
            control.Invoke(New Action(Of Integer, System.Windows.Forms.Control)(AddressOf AsignarAlturaControl), altura, control)
        Else
            control.Height = altura
        End If
    End Sub

    Private Sub CreateWindowHandle()
        If Me.InvokeRequired Then
            Me.Invoke(New System.Action(AddressOf CreateWindowHandle))
        Else
            Me.CreateHandle()
        End If
    End Sub

    Private Sub ModificarVisibilidad(visib As Boolean, control As Control)
        If IsNothing(control) Then Return

        If control.InvokeRequired Then
            control.Invoke(New Action(Of Boolean, System.Windows.Forms.Control)(AddressOf ModificarVisibilidad), visib, control)
        Else
            control.Visible = visib
        End If

    End Sub

#End Region 'METODOS PUBLICOS


End Class
