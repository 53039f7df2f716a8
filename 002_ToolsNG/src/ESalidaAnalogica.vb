' Shows a device's analog output, in volts and optionally in milliamps, as its weight changes.
' Iniciar keeps the device only when it has analog output, hides the panel's PictureBoxToolsNG
' controls and subscribes to the weighing module's events. Parar removes those subscriptions. On
' the first PesoActualChanged, IniciarSalidaAnalogica sets the bar ranges and layout and then
' detaches itself. RellenarSalidaAnalogica recomputes both readings on every change from the
' current weight and the level of the Completa alarm.
Imports System.ComponentModel
Imports ProtocoloNG
Imports System.Globalization
Imports System.Threading
Imports ProtocoloNG.Dispositivos

Public Class ESalidaAnalogica
    Implements IToolsNGExpander

#Region "DECLARACIONES"
#Region "Instancias objetos"
    ''' <summary>
    ''' Assigned only by Iniciar when the device has analog output, and before any handler is
    ''' attached, so the handlers below can dereference it.
    ''' </summary>
    Private _dispositivo As Dispositivo
#End Region

#Region "Variables"
    Private _iniciado As Boolean = False
#End Region

#End Region
#Region "PROPIEDADES"
    <Browsable(False)> Public Property ActualizacionSolicitada As Boolean = False Implements IToolsNGExpander.ActualizacionSolicitada

    <Browsable(False)> Public ReadOnly Property ValoresRecibidos As Boolean Implements IToolsNGExpander.ValoresRecibidos
        Get
            ' Reports True regardless of state.
            Return True
        End Get
    End Property

    <Browsable(False)> Public ReadOnly Property Iniciado As Boolean Implements IToolsNGExpander.Iniciado
        Get
            Return _iniciado
        End Get
    End Property
#End Region

#Region "Métodos"
    Public Sub AplicarIdioma(ByVal idioma As CultureInfo) Implements IToolsNGExpander.AplicarIdioma
        ' Translation is skipped until Iniciar has accepted a device with analog output.
        If IsNothing(_dispositivo) OrElse _dispositivo.PoseeSalidaAnalogica = False OrElse _iniciado = False Then Exit Sub
        Thread.CurrentThread.CurrentCulture = idioma
        'Cambio el texto del tab
        Label1.Text = Traducciones.Glob.salida_analogica
    End Sub

    Public Sub Iniciar(ByRef dispositivo As Dispositivo, Optional ByRef objetos() As Object = Nothing) Implements IToolsNGExpander.Iniciar
        ' A second call while started, or a null device, hides the control and leaves the existing
        ' device and subscriptions untouched.
        If _iniciado OrElse IsNothing(dispositivo) Then
            Visible = False
            Exit Sub
        End If
        If dispositivo.PoseeSalidaAnalogica Then
            _dispositivo = dispositivo
            _iniciado = True
            OcultarPictureBox(Me)
            AñadirManejadores()
            Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de salida analogica iniciado", Nothing)
        End If
        ' Runs whether or not the device was accepted, so a device without analog output ends up
        ' hidden and never subscribed.
        Visible = dispositivo.PoseeSalidaAnalogica
    End Sub

    Public Sub Parar() Implements IToolsNGExpander.Parar
        ' Stops a call before any successful Iniciar from dereferencing a null _dispositivo.
        If Not Iniciado Then Exit Sub
        _iniciado = False
        EliminarManejadores()
        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Expander de salida analogica detenido", Nothing)
    End Sub

    Private Sub OnComandoConError(ByVal sender As Object, ByVal e As ProtocoloNG.Delegates.ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError
    End Sub
#End Region

#Region "MÉTODOS AUXILIARES"
    ''' <summary>
    ''' Walks the control tree depth-first: a PictureBoxToolsNG is hidden without visiting its
    ''' children, and any other control is recursed into.
    ''' </summary>
    Private Sub OcultarPictureBox(ByVal control As Control)
        If Not IsNothing(control.Controls) AndAlso control.Controls.Count > 0 Then
            For Each hijo As Control In control.Controls
                If TypeOf hijo Is PictureBoxToolsNG Then
                    hijo.Visible = False
                Else
                    OcultarPictureBox(hijo)
                End If
            Next
        End If
    End Sub
#End Region

#Region "MÉTODOS PRIVADOS"
    Private Sub AñadirManejadores()
        ' IniciarSalidaAnalogica is added before RellenarSalidaAnalogica, and multicast delegates
        ' run in subscription order, so the first weight change sets the bar ranges before the
        ' first values are written.
        AddHandler _dispositivo.ModuloPesaje.PesoActualChanged, AddressOf IniciarSalidaAnalogica
        AddHandler _dispositivo.ModuloPesaje.PesoActualChanged, AddressOf RellenarSalidaAnalogica
        AddHandler _dispositivo.ModuloPesaje.ComandoNoReconocido, AddressOf OnComandoConError
    End Sub

    Private Sub EliminarManejadores()
        RemoveHandler _dispositivo.ModuloPesaje.PesoActualChanged, AddressOf IniciarSalidaAnalogica
        RemoveHandler _dispositivo.ModuloPesaje.PesoActualChanged, AddressOf RellenarSalidaAnalogica
        RemoveHandler _dispositivo.ModuloPesaje.ComandoNoReconocido, AddressOf OnComandoConError
    End Sub

    ''' <summary>
    ''' Runs once per Iniciar because it unsubscribes itself first; a Parar followed by Iniciar
    ''' re-adds it, so the layout is recomputed.
    ''' </summary>
    Private Sub IniciarSalidaAnalogica(ByVal sender As Object, ByVal e As ProtocoloNG.Delegates.ComandoEventArgs)
        'Eliminamos el manejador ya que solo se ejecuta al inicio
        RemoveHandler _dispositivo.ModuloPesaje.PesoActualChanged, AddressOf IniciarSalidaAnalogica

        ' Progress bars take whole numbers, so both the scale and the values are in tenths of a
        ' volt (a 10 V maximum gives 100) or of a milliamp (4-20 mA gives 40-200).
        pbVolt.Maximum = _dispositivo.ValorMaxSalidaAnalogicaVoltios * 10
        pbVolt.Minimum = 0

        pbMa.Maximum = 200
        pbMa.Minimum = 40

        'Cambiamos el texto de la correspondencia en voltios
        lblValoresVolt.Text = "0-" + _dispositivo.ValorMaxSalidaAnalogicaVoltios.ToString() + " V"

        'Mostramos u ocultamos la parte de miliamperios dependiendo del tipo de salida analógica
        Dim combinada As Boolean = _dispositivo.PoseeSalidaAnalogicaExtendida
        ' Only the extended output shows the milliamp row, so the panel is 133 high with it and 86
        ' without.
        If combinada Then
            Panel1.Size = New Size(Panel1.Width, 133)
        Else
            Panel1.Size = New Size(Panel1.Width, 86)
        End If
        lblMaActual.Visible = combinada
        pbMa.Visible = combinada
        lblValoresMa.Visible = combinada
    End Sub

    Private Sub RellenarSalidaAnalogica(ByVal sender As Object, ByVal e As ProtocoloNG.Delegates.ComandoEventArgs)
        ' With no Completa alarm, a zero weight, or a level that is zero or not received, the
        ' readings stay at zero and end as 0 V and, after clamping, 4 mA.
        Dim voltios As Single = 0
        Dim miliamperios As Single = 0
        Dim porcentaje As Single = 0

        'Buscamos si existe la alarma
        Dim alarmaPesaje As Alarma = _dispositivo.Alarmas.FirstOrDefault(Function(p As Alarma) p.cALARM_NOMBRE = Alarma.TipoNombre.Completa)

        If Not IsNothing(alarmaPesaje) Then
            'Si se ha activado la alarma, a tope con la salida
            If alarmaPesaje.cALARM_STATUS = ProtocoloNG.Dispositivos.Alarma.Estado.Activada Then
                ' An active alarm forces full scale: the device's maximum volts and 20 mA.
                voltios = _dispositivo.ValorMaxSalidaAnalogicaVoltios
                miliamperios = 20
            Else
                'Si es por encima del peso se disparará
                If (_dispositivo.ModuloPesaje.cPESAJE_PESO_ACTUAL <> 0 And _dispositivo.ValorRecibido(alarmaPesaje, [Enum].GetName(GetType(ProtocoloNG.Comando.Alarma), ProtocoloNG.Comando.Alarma.cALARM_NIVEL))) AndAlso alarmaPesaje.cALARM_NIVEL <> 0 Then
                    ' Weight as a percentage of the alarm level. For example, a weight of 50 with
                    ' a level of 200 gives 25 %, so 4 + 0.25 × 16 = 8 mA.
                    porcentaje = (_dispositivo.ModuloPesaje.cPESAJE_PESO_ACTUAL / alarmaPesaje.cALARM_NIVEL) * 100
                    If alarmaPesaje.cALARM_NIVEL <> 0 Then
                        miliamperios = 4 + ((porcentaje / 100) * 16)
                    Else
                        miliamperios = 4
                    End If
                    ' 25 % gives 1.25 V on a 5 V output and 2.5 V otherwise.
                    If _dispositivo.ValorMaxSalidaAnalogicaVoltios = 5 Then
                        voltios = porcentaje / 20
                    Else
                        voltios = porcentaje / 10
                    End If
                End If
            End If
        End If

        ' Negative weights and weights above the level are clamped to the ranges. For example, 300
        ' % on a 10 V output gives 30 V, which is cut to 10.
        If voltios < 0 Then
            voltios = 0
        End If

        If voltios > _dispositivo.ValorMaxSalidaAnalogicaVoltios Then
            voltios = _dispositivo.ValorMaxSalidaAnalogicaVoltios
        End If

        If miliamperios < 4 Then
            miliamperios = 4
        End If

        If miliamperios > 20 Then
            miliamperios = 20
        End If

        ' Values are multiplied by ten to match the tenths-based bar ranges, so 8 mA becomes 80
        ' and 2.5 V becomes 25.
        MetodosAuxiliares.AsignarValorProgressBar(miliamperios * 10, pbMa)
        MetodosAuxiliares.AsignarValorProgressBar(voltios * 10, pbVolt)
        ' Text is one decimal with a point, such as "2.5 V".
        MetodosAuxiliares.AsignarTextoIfNotFocused(MetodosAuxiliares.DarFormatoADecimalesConPunto(voltios, 1) + " V", lblVActual)
        MetodosAuxiliares.AsignarTextoIfNotFocused(MetodosAuxiliares.DarFormatoADecimalesConPunto(miliamperios, 1) + " mA", lblMaActual)
    End Sub
#End Region

End Class
