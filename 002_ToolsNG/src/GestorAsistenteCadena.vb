Imports System.Globalization
Imports ProtocoloNG.Dispositivos
Imports ToolsNG.Delegados

''' <summary>
''' Motor del asistente de cadena: aloja las pantallas (inicio y final), las enlaza y pasa de una a
''' otra según terminan. Avisa con AsistenteTerminado; True solo cuando la pantalla final confirma
''' el valor guardado.
''' </summary>
Public Class GestorAsistenteCadena
    Inherits UserControl

    Public controlInicio As CtrlCadenaInicio
    Public controlFinal As CtrlCadenaFinal

    Private _controlActual As IControlCadena

    Public Event AsistenteTerminado(ByVal procesoCorrecto As Boolean)

    Public ReadOnly Property ControlActual As IControlCadena
        Get
            Return _controlActual
        End Get
    End Property

    Public Sub New()
        controlInicio = New CtrlCadenaInicio With {.Dock = DockStyle.Fill, .Visible = False}
        controlFinal = New CtrlCadenaFinal With {.Dock = DockStyle.Fill, .Visible = False}
        Me.Controls.Add(controlInicio)
        Me.Controls.Add(controlFinal)

        AddHandler controlInicio.ProcesoFinalizado, AddressOf OnProcesoFinalizado
        AddHandler controlInicio.ProcesoAsistenteCadenaIniciado, AddressOf OnProcesoAsistenteCadenaIniciado
        AddHandler controlFinal.ProcesoFinalizado, AddressOf OnProcesoFinalizado
        AddHandler controlFinal.ProcesoIncorrecto, AddressOf OnProcesoIncorrecto
    End Sub

    ''' <summary>
    ''' Inicia cada pantalla, las enlaza y muestra la de inicio.
    ''' </summary>
    Public Sub Iniciar(ByVal numPantallas As Integer, ByRef disp As Dispositivo, ByVal idioma As CultureInfo)
        controlInicio.Iniciar(1, numPantallas, True, disp)
        controlFinal.Iniciar(numPantallas, numPantallas, True, disp)
        controlInicio.AplicarIdioma(idioma)
        controlFinal.AplicarIdioma(idioma)
        controlInicio.ControlSiguiente = controlFinal
        Mostrar(controlInicio)
    End Sub

    Public Sub Parar()
        controlInicio.Parar()
        controlFinal.Parar()
    End Sub

    Private Sub Mostrar(ByVal control As IControlCadena, Optional ByVal valor As Integer = Integer.MinValue, Optional ByVal posicion As IControlCadena.EPosicionCabina = IControlCadena.EPosicionCabina.NoAplica)
        _controlActual = control
        controlInicio.Visible = control Is controlInicio
        controlFinal.Visible = control Is controlFinal
        control.MostrarPantalla(valor, posicion)
    End Sub

    Private Sub OnProcesoAsistenteCadenaIniciado(ByVal iniciado As Boolean)
        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Asistente de cadena iniciado: " & iniciado.ToString, Nothing)
    End Sub

    Private Sub OnProcesoIncorrecto()
        RaiseEvent AsistenteTerminado(False)
    End Sub

    ''' <summary>
    ''' Retroceder vuelve a la pantalla de inicio; si no, la
    ''' pantalla pasa a su siguiente con su valor y la posición elegida, y la final termina el
    ''' asistente, correcto solo si el valor guardado quedó confirmado (estado Correcta).
    ''' La final avisa también desde el hilo de recepción del protocolo; se pasa al hilo de la IU.
    ''' </summary>
    Private Sub OnProcesoFinalizado(ByVal sender As Object, ByVal e As CadenaEventArgs)
        If InvokeRequired Then
            BeginInvoke(New Action(Of Object, CadenaEventArgs)(AddressOf OnProcesoFinalizado), sender, e)
            Return
        End If
        Dim control As IControlCadena = sender
        If e.Retroceder Then
            Mostrar(controlInicio)
        ElseIf Not control.IsPantallaFinal Then
            Mostrar(control.ControlSiguiente, control.ValorCadena, e.PosicionCabina)
        Else
            RaiseEvent AsistenteTerminado(controlFinal.pboxEstado.Estado = PictureBoxToolsNG.EstadoPeticion.Correcta)
        End If
    End Sub

End Class
