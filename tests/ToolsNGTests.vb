' ToolsNG's connection manager (GestionarConexion) against the device stand-in (stubs/DeviceStandIn).
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports DeviceStandIn
Imports ToolsNG
Imports Xunit

' GestionarConexion shares ProtocoloNG's Comunicacion singleton and CerrarConexion closes every
' connection in it, so test classes must not run side by side.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ToolsNGTests

    Private Const API As Integer = 10300

    ''' <summary>Points the DireccionesTcpIp setting (read when a GestionarConexion is created) at 127.0.0.1:puerto.</summary>
    Private Shared Sub ApuntarA(puerto As Integer)
        Dim ajustes = GetType(GestionarConexion).Assembly.GetType("ToolsNG.My.MySettings").GetProperty("Default", BindingFlags.Public Or BindingFlags.Static).GetValue(Nothing)
        CType(ajustes, System.Configuration.ApplicationSettingsBase)("DireccionesTcpIp") = "127.0.0.1:" & puerto
    End Sub

    ''' <summary>Runs a TCP/IP attempt and returns the event raised first (or Nothing) and the device.</summary>
    Private Shared Function Conectar(puerto As Integer, ByRef dispositivo As ProtocoloNG.Dispositivos.Dispositivo) As String
        ApuntarA(puerto)
        Dim gestor As New GestionarConexion
        Dim resultado As String = Nothing
        Dim fin As New Threading.ManualResetEventSlim
        AddHandler gestor.ComunicacionEstablecida, Sub(s, e)
                                                       resultado = If(resultado, "ComunicacionEstablecida") : fin.Set()
                                                   End Sub
        AddHandler gestor.ComunicacionFallida, Sub(s, e)
                                                   resultado = If(resultado, "ComunicacionFallida") : fin.Set()
                                               End Sub
        Try
            gestor.IniciarComunicacionTCPIP(True)
            fin.Wait(8000)
            dispositivo = gestor.Dispositivo
            Return resultado
        Finally
            gestor.CerrarConexion()
        End Try
    End Function

    <Fact>
    Public Sub ConElSustitutoEstableceLaComunicacionConElDispositivo()
        Dim equipo As New DispositivoSustituto(API)
        equipo.Iniciar()
        Try
            Dim dispositivo As ProtocoloNG.Dispositivos.Dispositivo = Nothing
            Assert.Equal("ComunicacionEstablecida", Conectar(equipo.Puerto, dispositivo))
            Assert.Equal(API, dispositivo.ModuloInfo.cINFO_API_MENU)
        Finally
            equipo.Detener()
        End Try
    End Sub

    <Fact>
    Public Sub SinNadaEscuchandoLaComunicacionFalla()
        ' A port that was free a moment ago and has no listener now.
        Dim libre As New TcpListener(IPAddress.Loopback, 0)
        libre.Start()
        Dim puerto As Integer = CType(libre.LocalEndpoint, IPEndPoint).Port
        libre.Stop()
        Assert.Equal("ComunicacionFallida", Conectar(puerto, Nothing))
    End Sub

End Class
