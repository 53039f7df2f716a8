' Chain wizard (GestorAsistenteCadena with CtrlCadenaInicio and CtrlCadenaFinal) against the device
' stand-in (stubs/DeviceStandIn), API 10300.
Imports System.Globalization
Imports System.Reflection
Imports System.Windows.Forms
Imports DeviceStandIn
Imports ProtocoloNG.Comunicacion
Imports ProtocoloNG.Dispositivos
Imports ToolsNG
Imports Xunit

Public Class AsistenteCadenaTests

    Implements IDisposable

    ' A control built on the test thread would install a WinForms context that nothing pumps, and
    ' xunit would wait on it after the test; the other test classes keep the default.
    Public Sub New()
        WindowsFormsSynchronizationContext.AutoInstall = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        WindowsFormsSynchronizationContext.AutoInstall = True
    End Sub

    Private Shared Sub Pulsar(control As Control, boton As String)
        Dim btn As Control = control.Controls.Find(boton, True)(0)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(btn, {EventArgs.Empty})
    End Sub

    Private Shared Function Esperar(condicion As Func(Of Boolean)) As Boolean
        Dim limite As Date = Date.Now.AddSeconds(5)
        While Not condicion() AndAlso Date.Now < limite
            Threading.Thread.Sleep(50)
        End While
        Return condicion()
    End Function

    ''' <summary>Connects to a stand-in whose chain mode (344) is set first: 3 max load volume, 4 end of travel.</summary>
    Private Shared Function Conectar(equipo As DispositivoSustituto, modo As Byte, ByRef cnn As Conexion) As Dispositivo
        equipo.Responder(ProtocoloNG.Tramas.Trama.Crear(1, 16, 0, 0, 0, 344, 0, String.Empty, {modo, 0, 0, 0, 0}).TramaBytes)
        cnn = Comunicacion.GetInstance().Conectar("127.0.0.1", equipo.Puerto)
        Dim c As Conexion = cnn
        Assert.True(Esperar(Function() c.Dispositivos.Count > 0))
        Dim disp As Dispositivo = c.Dispositivos(0)
        disp.EnviarTrama(1, 1, 1, 0, 344, 0, {0, 0, 0, 0, 0})
        Assert.True(Esperar(Function() disp.ModuloCadena.cCADE_MODE = CInt(2 ^ modo)))
        Return disp
    End Function

    <Fact>
    Public Sub PasaDelInicioAlFinalConLaPosicionYVuelveAtras()
        Dim equipo As New DispositivoSustituto(10300)
        equipo.Iniciar()
        Dim conexion As Conexion = Nothing
        Try
            Dim disp As Dispositivo = Conectar(equipo, 3, conexion)
            Dim gestor As New GestorAsistenteCadena
            Dim iniciado As Boolean = False
            AddHandler gestor.controlInicio.ProcesoAsistenteCadenaIniciado, Sub(v) iniciado = v
            gestor.Iniciar(4, disp, CultureInfo.GetCultureInfo("es"))
            Assert.Same(gestor.controlInicio, gestor.ControlActual)

            Pulsar(gestor.controlInicio, "btnInferior")
            Pulsar(gestor.controlInicio, "btnSgte")
            Assert.True(iniciado)
            Assert.Same(gestor.controlFinal, gestor.ControlActual)
            Assert.Equal(IControlCadena.EPosicionCabina.Abajo, gestor.controlFinal.PosicionCabina)
            ' Max load volume: the last step reads 340 (150 in the stand-in's table) and shows it.
            Dim texto As Control = gestor.controlFinal.Controls.Find("lblTexto", True)(0)
            Assert.True(Esperar(Function() texto.Text.Contains("150")), texto.Text)

            Pulsar(gestor.controlFinal, "btnAnt")
            Assert.Same(gestor.controlInicio, gestor.ControlActual)
            gestor.Parar()
        Finally
            If conexion IsNot Nothing Then conexion.Cerrar()
            equipo.Detener()
        End Try
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub TerminaCorrectoSoloConElValorGuardadoYConfirmado(guardar As Boolean)
        Dim equipo As New DispositivoSustituto(10300)
        equipo.Iniciar()
        Dim conexion As Conexion = Nothing
        Try
            Dim disp As Dispositivo = Conectar(equipo, 4, conexion)
            Dim gestor As New GestorAsistenteCadena
            Dim resultado As Boolean? = Nothing
            AddHandler gestor.AsistenteTerminado, Sub(ok) resultado = ok
            gestor.Iniciar(4, disp, CultureInfo.GetCultureInfo("es"))
            ' End of travel: the value comes from whoever shows the last step.
            gestor.controlFinal.MostrarPantalla(1200, IControlCadena.EPosicionCabina.Arriba)
            ' The information boxes count as already shown, so nothing waits for a click.
            For Each campo As String In {"_mensajeMostrado", "_mensajeErrorMostrado"}
                GetType(CtrlCadenaFinal).GetField(campo, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(gestor.controlFinal, True)
            Next

            Pulsar(gestor.controlFinal, If(guardar, "btnGuardarValor", "btnSalir"))
            Assert.True(Esperar(Function() resultado.HasValue))
            Assert.Equal(guardar, resultado.Value)
            Assert.Equal(If(guardar, 1200.0F, 150.0F), BitConverter.ToSingle(equipo.Leer(340, 0), 0))
            gestor.Parar()
        Finally
            If conexion IsNot Nothing Then conexion.Cerrar()
            equipo.Detener()
        End Try
    End Sub

End Class
