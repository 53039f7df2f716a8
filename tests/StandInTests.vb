' ProtocoloNG against the device stand-in (stubs/DeviceStandIn): by TCP and over socat's pseudo-terminal.
Imports System.IO
Imports ProtocoloNG.Comunicacion
Imports ProtocoloNG.Tramas
Imports Tests.EntornoPrueba
Imports Xunit

Public Class StandInTests

    Private Const API As Integer = 10300
    Private Const PUERTO_SERIE As String = "/dev/ttyUSB42"

    ''' <summary>Sees the device and its API, writes the cell value (cmd 127) and reads it back.</summary>
    Private Shared Sub ComprobarEnlace(cnn As Conexion)
        Assert.NotNull(cnn)
        Try
            ' The TramaCompleta handler fills this queue while Esperar polls it with Any, and a
            ' concurrent queue lets Any enumerate while frames are still being added.
            Dim leidas As New Concurrent.ConcurrentQueue(Of Trama)
            ' Attached before any frame is sent, so the read-back reply is recorded whenever it
            ' arrives.
            AddHandler cnn.TramaCompleta, Sub(s, e) leidas.Enqueue(e.Trama)
            Assert.True(Esperar(Function() cnn.Dispositivos.Count > 0), "no device found")
            Dim disp = cnn.Dispositivos(0)
            Assert.Equal(16, disp.ModuloInfo.cINFO_DIR_COM)

            disp.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Info.cINFO_API_MENU, 0, New Byte(4) {})
            Assert.True(Esperar(Function() disp.ModuloInfo.cINFO_API_MENU = API), "API not received")
            Assert.Equal(103, disp.ModuloInfo.cINFO_API_MENU_FAMILIA)

            Dim valor = BitConverter.GetBytes(1234.5F)
            disp.EnviarTrama(1, 0, 1, 0, ProtocoloNG.Comando.Pesaje.cPESAJE_CELL, 255, {valor(0), valor(1), valor(2), valor(3), 0})
            disp.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Pesaje.cPESAJE_CELL, 0, New Byte(4) {})
            ' Exact float equality holds because 1234.5 is exactly representable as a Single, so
            ' the four bytes sent decode back to the same value.
            Assert.True(Esperar(Function() leidas.Any(Function(t) t.CapaAplicacion.Comando = 127 AndAlso
                t.CapaAplicacion.CodigoOperacion.Orden = CodigoOperacion.OrdenCodigoOperacionEnum.Lectura AndAlso
                BitConverter.ToSingle(t.CapaAplicacion.Datos, 0) = 1234.5F)), "written value not read back")
            Assert.Equal(1234.5F, disp.ModuloPesaje.cPESAJE_CELL)
        Finally
            ' In Finally so that a failed assertion still closes the connection.
            cnn.Cerrar()
        End Try
    End Sub

    <Fact>
    Public Sub ConectaPorTcp()
        Using entorno As New EntornoPrueba(API)
            ComprobarEnlace(Com.Conectar("127.0.0.1", entorno.Equipo.Puerto))
        End Using
    End Sub

    <Fact>
    Public Sub ConectaPorPuertoSerieSobreSocat()
        Using entorno As New EntornoPrueba(API)
            Dim socat = Process.Start(New ProcessStartInfo("socat", "pty,link=" & PUERTO_SERIE & ",raw,echo=0 tcp:127.0.0.1:" & entorno.Equipo.Puerto) With {.UseShellExecute = False})
            Try
                Assert.True(Esperar(Function() File.Exists(PUERTO_SERIE), 3000), "socat made no " & PUERTO_SERIE)
                ComprobarEnlace(Com.Conectar(PUERTO_SERIE))
            Finally
                If Not socat.HasExited Then socat.Kill()
                File.Delete(PUERTO_SERIE)                    ' a killed socat leaves its link behind
            End Try
        End Using
    End Sub

End Class
