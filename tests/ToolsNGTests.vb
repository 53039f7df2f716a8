' ToolsNG's connection manager (GestionarConexion) against the device stand-in (stubs/DeviceStandIn).
Imports System.Net
Imports System.Net.Sockets
Imports Xunit

' GestionarConexion shares ProtocoloNG's Comunicacion singleton and CerrarConexion closes every
' connection in it, so test classes must not run side by side.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ToolsNGTests

    Private Const API As Integer = 10300

    <Fact>
    Public Sub ConElSustitutoEstableceLaComunicacionConElDispositivo()
        Using entorno As New EntornoPrueba(API)
            Assert.Equal("ComunicacionEstablecida", entorno.IntentarConGestor())
            Assert.Equal(API, entorno.Gestor.Dispositivo.ModuloInfo.cINFO_API_MENU)
        End Using
    End Sub

    <Fact>
    Public Sub SinNadaEscuchandoLaComunicacionFalla()
        ' A port that was free a moment ago and has no listener now.
        Dim libre As New TcpListener(IPAddress.Loopback, 0)
        libre.Start()
        Dim puerto As Integer = CType(libre.LocalEndpoint, IPEndPoint).Port
        libre.Stop()
        Using entorno As New EntornoPrueba()
            Assert.Equal("ComunicacionFallida", entorno.IntentarConGestor(puerto))
        End Using
    End Sub

End Class
