' Chain wizard (GestorAsistenteCadena with CtrlCadenaInicio and CtrlCadenaFinal) against the device
' stand-in (stubs/DeviceStandIn), API 10300.
Imports System.Globalization
Imports System.Reflection
Imports System.Windows.Forms
Imports ProtocoloNG.Dispositivos
Imports Tests.EntornoPrueba
Imports ToolsNG
Imports Xunit

Public Class AsistenteCadenaTests

    Private Shared Sub Pulsar(control As Control, boton As String)
        Dim btn As Control = control.Controls.Find(boton, True)(0)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(btn, {EventArgs.Empty})
    End Sub

    ''' <summary>Connects to a stand-in whose chain mode (344) is set first: 3 max load volume, 4 end of travel.</summary>
    Private Shared Function Conectar(entorno As EntornoPrueba, modo As Byte) As Dispositivo
        entorno.Equipo.Responder(ProtocoloNG.Tramas.Trama.Crear(1, 16, 0, 0, 0, 344, 0, String.Empty, {modo, 0, 0, 0, 0}).TramaBytes)
        Dim disp As Dispositivo = entorno.Conectar()
        disp.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Cadena.cCADE_MODE, 0, {0, 0, 0, 0, 0})
        Assert.True(Esperar(Function() disp.ModuloCadena.cCADE_MODE = CInt(2 ^ modo)))
        Return disp
    End Function

    <Fact>
    Public Sub PasaDelInicioAlFinalConLaPosicionYVuelveAtras()
        Using entorno As New EntornoPrueba(10300)
            Dim disp As Dispositivo = Conectar(entorno, 3)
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
            ' It shows whole: the label is as tall as the text wrapped at its width (Mono's AutoSize cut it to one line).
            Assert.True(texto.Height >= texto.GetPreferredSize(New Drawing.Size(texto.Width, 0)).Height, texto.Size.ToString)

            Pulsar(gestor.controlFinal, "btnAnt")
            Assert.Same(gestor.controlInicio, gestor.ControlActual)
            gestor.Parar()
        End Using
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub TerminaCorrectoSoloConElValorGuardadoYConfirmado(guardar As Boolean)
        Using entorno As New EntornoPrueba(10300)
            Dim disp As Dispositivo = Conectar(entorno, 4)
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
            Assert.Equal(If(guardar, 1200.0F, 150.0F), BitConverter.ToSingle(entorno.Equipo.Leer(340, 0), 0))
            gestor.Parar()
        End Using
    End Sub

End Class
