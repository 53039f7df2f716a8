' The main window's dialogs (zero, IRef) and the factory reset answer, against the device stand-in.
Imports System.Reflection
Imports System.Windows.Forms
Imports DeviceStandIn
Imports ProtocoloNG.Tramas
Imports ToolsNG
Imports Xunit

Public Class DialogosTests
    Implements IDisposable

    Private ReadOnly _equipo As New DispositivoSustituto(10300)
    Private ReadOnly _gestor As GestionarConexion
    Private ReadOnly _disp As ProtocoloNG.Dispositivos.Dispositivo

    Public Sub New()
        _equipo.Iniciar()
        Dim ajustes = GetType(GestionarConexion).Assembly.GetType("ToolsNG.My.MySettings").GetProperty("Default", BindingFlags.Public Or BindingFlags.Static).GetValue(Nothing)
        CType(ajustes, System.Configuration.ApplicationSettingsBase)("DireccionesTcpIp") = "127.0.0.1:" & _equipo.Puerto
        _gestor = New GestionarConexion
        Dim listo As New Threading.ManualResetEventSlim
        AddHandler _gestor.ComunicacionEstablecida, Sub(s, e) listo.Set()
        _gestor.IniciarComunicacionTCPIP(True)
        Assert.True(listo.Wait(8000))
        _disp = _gestor.Dispositivo
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _gestor.CerrarConexion()
        _equipo.Detener()
    End Sub

    Private Shared Function Miembro(obj As Object, nombre As String) As Object
        Dim f = obj.GetType().GetField(nombre, BindingFlags.NonPublic Or BindingFlags.Instance)
        If f IsNot Nothing Then Return f.GetValue(obj)
        Return obj.GetType().GetProperty(nombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(obj)
    End Function

    Private Shared Sub Llamar(obj As Object, metodo As String, ParamArray args() As Object)
        obj.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(obj, args)
    End Sub

    Private Shared Function Esperar(condicion As Func(Of Boolean), ms As Integer) As Boolean
        Dim fin = Date.Now.AddMilliseconds(ms)
        While Not condicion() AndAlso Date.Now < fin
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return condicion()
    End Function

    <Fact>
    Public Sub CuentaAtrasDelCeroPorEncimaDe30SeQuedaEn30()
        Using frm As New frmCero(_disp)
            frm.Show()
            CType(Miembro(frm, "txtValor"), TextBox).Text = "45"
            Llamar(frm, "btnIniciar_Click", Nothing, EventArgs.Empty)
            Assert.Equal("30", CType(Miembro(frm, "txtValor"), TextBox).Text)
            Assert.Equal(30, CInt(Miembro(frm, "_valor")))
            frm.Close()
        End Using
    End Sub

    ''' <summary>A zero the device answers is reported as done; one it never answers as failed.</summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub CeroRespondidoONoRespondido(responde As Boolean)
        If Not responde Then
            ' The stand-in moves to address 99, so it ignores the frames sent to 16.
            _equipo.Responder(Trama.Crear(1, 16, 0, 1, 0, 3, 0, String.Empty, {99, 0, 0, 0, 0}).TramaBytes)
            Assert.Equal(99, CInt(_equipo.Direccion))
        End If
        Dim resultado As Boolean? = Nothing
        Using frm As New frmCero(_disp)
            AddHandler frm.CeroRealizado, Sub(correcto) resultado = If(resultado, correcto)
            frm.Show()
            CType(Miembro(frm, "txtValor"), TextBox).Text = "0"
            Llamar(frm, "btnIniciar_Click", Nothing, EventArgs.Empty)
            Assert.True(Esperar(Function() resultado.HasValue, 8000))
            Assert.Equal(responde, resultado.Value)
            frm.Close()
        End Using
    End Sub

    ''' <summary>IRef goes out as W 0x90 with 255 for BROADCAST, maximum sensors + 1 (12 + 1) for RESET, the number for a sensor.</summary>
    <Theory>
    <InlineData("BROADCAST", 255)>
    <InlineData("RESET", 13)>
    <InlineData("2", 2)>
    Public Sub IRefEnviaElIndiceDeLaEleccion(eleccion As String, indice As Integer)
        _disp.EnviarTrama(1, 1, 1, 0, 148, 0, {0, 0, 0, 0, 0}, True)
        Assert.True(Esperar(Function() _disp.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES = 12, 3000))
        Dim recibido As Integer = -1
        AddHandler _disp.TramaRecibida, Sub(s, e)
                                            If e.Trama.CapaAplicacion.Comando = &H90 Then recibido = CInt(e.Trama.CapaAplicacion.Indice)
                                        End Sub
        Using frm As New frmIRef(Globalization.CultureInfo.InvariantCulture, _disp)
            frm.GetType().GetField("_elementoSeleccionado", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, eleccion)
            frm.GetType().GetField("_peticionEnCurso", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, True)
            Llamar(frm, "GestionarPeticionIRef")
            Assert.True(Esperar(Function() recibido <> -1, 3000))
            Assert.Equal(indice, recibido)
            Assert.True(_disp.ModuloPesaje.IRefRealizado)
        End Using
    End Sub

    <Fact>
    Public Sub ResetDeFabricaRespondidoPorElDispositivo()
        Dim avisos As Integer = 0
        AddHandler _disp.ModuloReset.ResetStatusChanged, Sub(s, e) Threading.Interlocked.Increment(avisos)
        _disp.EnviarTrama(1, 0, 1, 0, 241, 0, {1, 0, 0, 0, 0}, True)
        Assert.True(Esperar(Function() avisos > 0, 3000))
        Assert.True(_disp.ModuloReset.ResetRealizado)
        Assert.Equal(1, CInt(_equipo.Leer(241, 0)(0)))
    End Sub

End Class
