' Rules the chain and alarm panels rest on, through ProtocoloNG against the device stand-in
' (stubs/DeviceStandIn).
Imports ProtocoloNG.Dispositivos
Imports Xunit
Imports Tests.EntornoPrueba

Public Class PanelesTests

    ''' <summary>Connects to a stand-in of the given model and runs the check with its device once the API is known.</summary>
    Private Shared Sub ConDispositivo(api As Integer, prueba As Action(Of Dispositivo))
        Using entorno As New EntornoPrueba(api)
            Dim disp As Dispositivo = entorno.Conectar()
            disp.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Info.cINFO_API_MENU, 0, New Byte(4) {})
            Assert.True(Esperar(Function() disp.ModuloInfo.cINFO_API_MENU = api), "API not received")
            prueba(disp)
        End Using
    End Sub

    ''' <summary>Alarm n is bit n of the status word (cmd 61): 5 = alarms 0 and 2 active.</summary>
    <Fact>
    Public Sub ElEstadoDeCadaAlarmaSaleDeSuBit()
        ConDispositivo(10300,
            Sub(disp)
                disp.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Alarma.cALARM_RELES_NUMERO, 0, New Byte(4) {})
                Assert.True(Esperar(Function() disp.Alarmas.Count = 4), "alarms not created")
                disp.EnviarTrama(1, 0, 1, 0, ProtocoloNG.Comando.Alarma.cALARM_STATUS, 0, {5, 0, 0, 0, 0})
                disp.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Alarma.cALARM_STATUS, 0, New Byte(4) {})
                Assert.True(Esperar(Function() disp.ModuloAlarma.AlarmasStatus = 5), "status not read")
                Assert.Equal({Alarma.Estado.Activada, 0, Alarma.Estado.Activada, 0},
                             disp.Alarmas.Select(Function(a) a.cALARM_STATUS).ToArray())
            End Sub)
    End Sub

    ''' <summary>The three alarms of an SV_3R (10501, BL_Soft_A2) are full load, overload and auxiliary.</summary>
    <Fact>
    Public Sub LasAlarmasDelModeloTomanSuNombre()
        ConDispositivo(10501,
            Sub(disp)
                disp.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Alarma.cALARM_RELES_NUMERO, 0, New Byte(4) {})
                Assert.True(Esperar(Function() disp.Alarmas.Count = 3), "alarms not created")
                Assert.Equal({Alarma.TipoNombre.Completa, Alarma.TipoNombre.Sobrecarga, Alarma.TipoNombre.Auxiliar},
                             disp.Alarmas.Select(Function(a) a.cALARM_NOMBRE).ToArray())
            End Sub)
    End Sub

    ''' <summary>A read the device answers with Err reaches the panel's OnComandoConError through its module.</summary>
    <Theory>
    <InlineData(340)>
    <InlineData(61)>
    Public Sub UnaRespuestaErrLlegaComoComandoNoReconocido(comando As Integer)
        ' Model 10308 has neither chain nor alarms, so the stand-in answers both with Err.
        ConDispositivo(10308,
            Sub(disp)
                Dim modulo As ProtocoloNG.Modulo = If(comando = 340, CType(disp.ModuloCadena, ProtocoloNG.Modulo), disp.ModuloAlarma)
                Dim recibido As Integer = -1
                AddHandler modulo.ComandoNoReconocido, Sub(s, e) recibido = e.Trama.CapaAplicacion.Comando
                disp.EnviarTrama(1, 1, 1, 0, comando, 0, New Byte(4) {})
                Assert.True(Esperar(Function() recibido = comando), "no ComandoNoReconocido")
            End Sub)
    End Sub

End Class
