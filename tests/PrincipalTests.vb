' Main window (frmPrincipal) and its left panels against the device stand-in (stubs/DeviceStandIn):
' ribbon rules by family and API, status and error words turned into texts, an edit that reaches
' the device.
Imports System.Reflection
Imports System.Windows.Forms
Imports DeviceStandIn
Imports ProtocoloNG.Dispositivos
Imports ToolsNG
Imports Xunit

Public Class PrincipalTests

    Private Const PRIVADO As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Private Shared Function Esperar(condicion As Func(Of Boolean), Optional ms As Integer = 8000) As Boolean
        Dim fin = Date.Now.AddMilliseconds(ms)
        While Date.Now < fin
            If condicion() Then Return True
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        Return condicion()
    End Function

    ''' <summary>Connects a new GestionarConexion (it reads the address setting when made) to the stand-in and leaves the connection open.</summary>
    Private Shared Function Conectar(equipo As DispositivoSustituto, ByRef gestor As GestionarConexion) As Dispositivo
        Dim ajustes = GetType(GestionarConexion).Assembly.GetType("ToolsNG.My.MySettings").GetProperty("Default", BindingFlags.Public Or BindingFlags.Static).GetValue(Nothing)
        CType(ajustes, System.Configuration.ApplicationSettingsBase)("DireccionesTcpIp") = "127.0.0.1:" & equipo.Puerto
        gestor = New GestionarConexion
        Dim fin As New Threading.ManualResetEventSlim
        AddHandler gestor.ComunicacionEstablecida, Sub(s, e) fin.Set()
        gestor.IniciarComunicacionTCPIP(True)
        Assert.True(Esperar(Function() fin.IsSet))
        Return gestor.Dispositivo
    End Function

    Private Shared Function Campo(Of T)(objeto As Object, nombre As String) As T
        Return CType(objeto.GetType().GetProperty(nombre, PRIVADO).GetValue(objeto), T)
    End Function

    <Theory>
    <InlineData(10300, True)>
    <InlineData(10700, False)>
    Public Sub Ribbon_IRefYAjusteSensoresSoloParaLaFamiliaDeCables(api As Integer, cables As Boolean)
        Dim equipo As New DispositivoSustituto(api)
        equipo.Iniciar()
        Dim gestor As GestionarConexion = Nothing
        Dim frm As frmPrincipal = Nothing
        Try
            frm = New frmPrincipal(Conectar(equipo, gestor))
            frm.Show()
            Application.DoEvents()
            Assert.Equal(cables, Campo(Of Control)(frm, "btnIref").Visible)
            Assert.Equal(cables, Campo(Of Control)(frm, "btnAjusteSensores").Visible)
            Assert.True(Campo(Of Control)(frm, "btnLoad").Visible)
            Assert.False(Campo(Of Control)(frm, "btnClearAvg").Visible)
            ' The status bar names the connection and counts the frames each second.
            Assert.Contains("127.0.0.1:" & equipo.Puerto, Campo(Of ToolStripItem)(frm, "tsBtn").Text)
            Assert.True(Esperar(Function() Campo(Of ToolStripItem)(frm, "tslblCantTrRx").Text.Contains("/ 0") AndAlso
                                    CInt(Campo(Of ToolStripItem)(frm, "tslblCantTrRx").Text.Split("/"c)(0)) > 0))
        Finally
            If Not IsNothing(frm) Then
                frm.GetType().GetField("_desconexionForzada", PRIVADO).SetValue(frm, True)
                frm.Close()
            End If
            If Not IsNothing(gestor) Then gestor.CerrarConexion()
            Esperar(Function() ProtocoloNG.Comunicacion.Comunicacion.GetInstance().Conexiones.Count = 0, 3000)
            equipo.Detener()
        End Try
    End Sub

    <Theory>
    <InlineData(ModuloInfo.STAErroresEnum.DesbordamientoNegativo, "error_desbordamiento_negativo_descripcion", "error_desbordamiento_negativo_accion")>
    <InlineData(ModuloInfo.STAErroresEnum.DesbordamientoPositivo, "error_desbordamiento_positivo_descripcion", "error_desbordamiento_positivo_accion")>
    <InlineData(ModuloInfo.STAErroresEnum.ErrorHB, "error_hb_descripcion", "error_hb_accion")>
    <InlineData(ModuloInfo.STAErroresEnum.ComandoDesconocido, "error_desconocido_descripcion", "error_desconocido_accion")>
    Public Sub Errores_SeTraducenEnDescripcionYAccion(errorDispositivo As ModuloInfo.STAErroresEnum, descripcion As String, accion As String)
        Dim texto = Function(clave As String) CStr(GetType(ToolsNG.Traducciones.Glob).GetProperty(clave).GetValue(Nothing))
        Assert.Equal(texto(descripcion) & vbNewLine & texto(accion), Idioma.ObtenerDescripcionErrSegunConfigReg(errorDispositivo))
    End Sub

    <Fact>
    Public Sub Avisos_SeTraducenYLosSinTextoDanNothing()
        Dim cultura = Idioma.CulturaActual
        Assert.Equal(ToolsNG.Traducciones.Glob.tara_activa, Idioma.ObtenerDescripcionAdvSegunConfigReg(ModuloInfo.STAAvisosEnum.TaraActiva, cultura))
        Assert.Null(Idioma.ObtenerDescripcionAdvSegunConfigReg(ModuloInfo.STAAvisosEnum.SinAdvertencias, cultura))
    End Sub

    <Fact>
    Public Sub EInfo_LaDireccionDeRedLlegaAlEquipoYUnaFueraDe0a127No()
        Dim equipo As New DispositivoSustituto(10300)
        equipo.Iniciar()
        Dim gestor As GestionarConexion = Nothing
        Dim panel As EInfo = Nothing
        Dim frm As New Form
        Try
            Dim dispositivo = Conectar(equipo, gestor)
            panel = New EInfo
            frm.Controls.Add(panel)
            frm.Show()
            panel.Iniciar(dispositivo)
            Dim txtDir = Campo(Of TextBox)(panel, "txtDir")
            Dim enter = Sub(valor As String)
                            txtDir.Text = valor
                            GetType(EInfo).GetMethod("txtDir_KeyUp", PRIVADO).Invoke(panel, {txtDir, New KeyEventArgs(Keys.Enter)})
                        End Sub
            Assert.True(Esperar(Function() dispositivo.ModuloInfo.cINFO_DIR_COM = 16))
            enter("200")
            Threading.Thread.Sleep(500)
            Assert.Equal(16, CInt(equipo.Leer(3, 0)(0)))
            Assert.Equal("16", txtDir.Text)
            enter("20")
            Assert.True(Esperar(Function() equipo.Leer(3, 0)(0) = 20 AndAlso dispositivo.ModuloInfo.cINFO_DIR_COM = 20))
        Finally
            If Not IsNothing(panel) Then panel.Parar()
            Threading.Thread.Sleep(300)
            frm.Close()
            If Not IsNothing(gestor) Then gestor.CerrarConexion()
            Esperar(Function() ProtocoloNG.Comunicacion.Comunicacion.GetInstance().Conexiones.Count = 0, 3000)
            equipo.Detener()
        End Try
    End Sub

End Class
