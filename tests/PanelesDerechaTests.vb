' Right-hand panels of the main window (sensor type, cab weight, analogue output, belt, display, cab display) and the CAN panel
' against the device stand-in (stubs/DeviceStandIn).
Imports System.Windows.Forms
Imports ProtocoloNG.Dispositivos
Imports Tests.EntornoPrueba
Imports ToolsNG
Imports Xunit

Public Class PanelesDerechaTests

    ''' <summary>Connects to the stand-in and waits for the device's API (the panels decide on it).</summary>
    Private Shared Function Conectar(entorno As EntornoPrueba) As Dispositivo
        Dim disp As Dispositivo = entorno.Conectar()
        disp.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Info.cINFO_API_MENU, 0, New Byte(4) {})
        disp.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Info.cINFO_MENUS_EQUIPO, 0, New Byte(4) {})
        Assert.True(Esperar(Function() disp.ModuloInfo.cINFO_API_MENU = entorno.Equipo.Api), "API not received")
        Return disp
    End Function

    ''' <summary>Connects, waits for the menus (the panels that poll decide on them) and starts the panel with its handles made.</summary>
    Private Shared Function IniciarTrasLosMenus(entorno As EntornoPrueba, panel As Control) As Dispositivo
        panel.CreateControl()
        Dim disp = Conectar(entorno)
        Assert.True(Esperar(Function() disp.ModuloInfo.cINFO_MENUS_EQUIPO_RECIBIDO), "menus not received")
        CType(panel, IToolsNGExpander).Iniciar(disp)
        Return disp
    End Function

    ''' <summary>Stops the panel and lets its polling worker end before the connection closes, so no request goes out on it afterwards.</summary>
    Private Shared Sub Parar(panel As IToolsNGExpander)
        panel.Parar()
        Pausa(600)
    End Sub

    Private Shared Function Control(Of T As Control)(panel As Control, nombre As String) As T
        Return CType(panel.Controls.Find(nombre, True)(0), T)
    End Function

    <Fact>
    Public Sub TipoSensorMuestraElCableDelRTYEnviaElDiametroElegido()
        Using entorno As New EntornoPrueba(10308)
            Dim panel As New ETipoSensor
            Try
                panel.Iniciar(Conectar(entorno))
                Dim tipo = Control(Of ComboBox)(panel, "cboxTipoSensor"), diam = Control(Of ComboBox)(panel, "cboxDiamCable")
                Assert.True(Esperar(Function() "RTM1".Equals(tipo.SelectedItem) AndAlso "5".Equals(diam.SelectedItem)), "type/diameter not shown: " & CStr(tipo.SelectedItem) & "/" & CStr(diam.SelectedItem))
                diam.SelectedItem = "8"
                Assert.True(Esperar(Function() entorno.Equipo.Leer(149, 0)(0) = ModuloPesaje.DiametrosRTM1Enum.D8), "diameter not written")
            Finally
                Parar(panel)
            End Try
        End Using
    End Sub

    ''' <summary>250 kg against a full-load level of 500 kg: half scale on the 10 V and 4-20 mA outputs.</summary>
    <Fact>
    Public Sub SalidaAnalogicaDaVoltiosYMiliamperiosDelPesoYElNivel()
        Using entorno As New EntornoPrueba(10300)
            Dim panel As New ESalidaAnalogica
            Try
                Dim disp = Conectar(entorno)
                Dim nivel = BitConverter.GetBytes(500.0F)
                disp.EnviarTrama(1, 0, 1, 0, ProtocoloNG.Comando.Alarma.cALARM_NIVEL, 0, {nivel(0), nivel(1), nivel(2), nivel(3), 0})
                disp.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Alarma.cALARM_RELES_NUMERO, 0, New Byte(4) {})
                Assert.True(Esperar(Function() disp.Alarmas.Count = 4), "alarms not created")
                disp.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Alarma.cALARM_NIVEL, 0, New Byte(4) {})
                Assert.True(Esperar(Function() disp.Alarmas(0).cALARM_NIVEL = 500), "level not read")
                panel.Iniciar(disp)
                Dim v = Control(Of Label)(panel, "lblVActual"), ma = Control(Of Label)(panel, "lblMaActual")
                Assert.True(Esperar(Function() v.Text = "5.0 V" AndAlso ma.Text = "12.0 mA"), v.Text & " / " & ma.Text)
                Assert.Equal(120, Control(Of ProgressBar)(panel, "pbMa").Value)
                Assert.Equal(50, Control(Of ProgressBar)(panel, "pbVolt").Value)
            Finally
                Parar(panel)
            End Try
        End Using
    End Sub

    ''' <summary>The display off-time the device answers is shown; Enter sends it.</summary>
    <Fact>
    Public Sub DisplayMuestraElTiempoYEnviaElNuevo()
        Using entorno As New EntornoPrueba(10700)
            Dim panel As New EDisplay
            Try
                panel.Iniciar(Conectar(entorno))
                Dim caja = Control(Of TextBox)(panel, "txtTOff")
                Assert.True(Esperar(Function() caja.Text = "30"), "off-time not shown: " & caja.Text)
                Dim intro = GetType(EDisplay).GetMethod("txtTOff_KeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                caja.Text = "abc"
                intro.Invoke(panel, {caja, New KeyEventArgs(Keys.Enter)})
                caja.Text = "120"
                intro.Invoke(panel, {caja, New KeyEventArgs(Keys.Enter)})
                Assert.True(Esperar(Function() BitConverter.ToInt32(entorno.Equipo.Leer(167, 0), 0) = 120), "off-time not written")
            Finally
                Parar(panel)
            End Try
        End Using
    End Sub

    ''' <summary>Leaving a box with text the device did not take (no number, or a count it refuses) shows the device's value again.</summary>
    <Theory>
    <InlineData(10304, GetType(ECan), "txtNodeId", "abc", "10")>
    <InlineData(10500, GetType(EInfoAd), "txtNumSensSV", "2", "1")>
    Public Sub AlSalirDeLaCajaVuelveElValorDelEquipo(api As Integer, tipo As Type, caja As String, escrito As String, delEquipo As String)
        Using entorno As New EntornoPrueba(api)
            Dim panel = CType(Activator.CreateInstance(tipo), Control)
            Try
                IniciarTrasLosMenus(entorno, panel)
                Dim texto = Control(Of TextBox)(panel, caja)
                Assert.True(Esperar(Function() texto.Text = delEquipo), "value not shown: " & texto.Text)
                texto.Text = escrito
                tipo.GetMethod(caja & "_Leave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(panel, {texto, EventArgs.Empty})
                Assert.Equal(delEquipo, texto.Text)
            Finally
                Parar(CType(panel, IToolsNGExpander))
            End Try
        End Using
    End Sub

    ''' <summary>The belt panel shows the device's width and time; in a window scaled like the main one its average LED lies whole inside the panel.</summary>
    <Fact>
    Public Sub CintaMuestraAnchoYTiempoYElLedDeLaMediaEntero()
        Using entorno As New EntornoPrueba(10700), ventana As New Form With {.AutoScaleDimensions = New Drawing.SizeF(7, 17), .AutoScaleMode = AutoScaleMode.Font, .Font = New Drawing.Font("Segoe UI", 9.75F)}
            Dim panel As New ECinta With {.Dock = DockStyle.Top, .Size = New Drawing.Size(253, 141)}
            ventana.Controls.Add(panel)
            ventana.Show()
            Try
                panel.Iniciar(Conectar(entorno))
                Dim ancho = Control(Of ComboBox)(panel, "cbAnchoCinta"), tiempo = Control(Of TextBox)(panel, "txtBeltTime")
                Assert.True(Esperar(Function() ancho.SelectedIndex = 1 AndAlso tiempo.Text = "30"), "width/time not shown: " & ancho.SelectedIndex & "/" & tiempo.Text)
                tiempo.Text = "abc"
                GetType(ECinta).GetMethod("txtBeltTime_KeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(panel, {tiempo, New KeyEventArgs(Keys.Enter)})
                Assert.True(tiempo.Enabled)
                Dim expander = Control(Of Control)(panel, "Expander31"), led = Control(Of Control)(panel, "pboxAverage")
                Assert.True(expander.ClientRectangle.Contains(expander.RectangleToClient(led.RectangleToScreen(led.ClientRectangle))), expander.Size.ToString)
            Finally
                Parar(panel)
            End Try
        End Using
    End Sub

    ''' <summary>The cab display combo shows the type the device answers (0 = Led) on SV_2RM, which the program gives a cab display.</summary>
    <Fact>
    Public Sub DisplayCabinaMuestraElTipoDelEquipo()
        Using entorno As New EntornoPrueba(10500)
            Dim panel As New EDisplayCabina
            Try
                panel.Iniciar(Conectar(entorno))
                Dim tipo = Control(Of ComboBox)(panel, "cbDisplay")
                Assert.True(Esperar(Function() tipo.SelectedIndex = 0), "type not shown")
            Finally
                Parar(panel)
            End Try
        End Using
    End Sub

    ''' <summary>On the MCE (10307) with an RTM1 cable the diameter list is RTM1's and shows the device's diameter.</summary>
    <Fact>
    Public Sub TipoSensorMCEConCableRTM1MuestraSuDiametro()
        Using entorno As New EntornoPrueba(10307)
            Dim panel As New ETipoSensorMCE
            Try
                Dim disp = Conectar(entorno)
                disp.EnviarTrama(1, 0, 1, 0, ProtocoloNG.Comando.Pesaje.cPESAJE_TIPO_SENS, 0, {5, 0, 0, 0, 0})
                Assert.True(Esperar(Function() entorno.Equipo.Leer(142, 0)(0) = 5), "cable not written")
                panel.Iniciar(disp)
                Dim diam = Control(Of ComboBox)(panel, "cboxDiamCable")
                Assert.True(Esperar(Function() "5".Equals(diam.SelectedItem)), "diameter not shown: " & CStr(diam.SelectedItem))
            Finally
                Parar(panel)
            End Try
        End Using
    End Sub

    ''' <summary>With both hold times read before the panel starts, its LED text still follows the device's hold state (warning bit 1).</summary>
    <Fact>
    Public Sub HoldConLosTiemposYaLeidosSigueElEstado()
        Using entorno As New EntornoPrueba(10300)
            Dim panel As New EHold
            Try
                panel.CreateControl()
                Dim disp = Conectar(entorno)
                disp.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Cadena.cCADE_T1, 0, New Byte(4) {})
                disp.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Cadena.cCADE_T2, 0, New Byte(4) {})
                Assert.True(Esperar(Function() disp.ValorRecibido(disp.ModuloCadena, "cCADE_T1") AndAlso disp.ValorRecibido(disp.ModuloCadena, "cCADE_T2")), "times not read")
                panel.Iniciar(disp)
                panel.AplicarIdioma(Threading.Thread.CurrentThread.CurrentCulture)
                Dim estado = Control(Of Label)(panel, "lblEstadoHold")
                entorno.Equipo.PonerPalabrasEstado(0, 2)
                Assert.True(Esperar(Function() estado.Text = ToolsNG.Traducciones.Glob.hold_on), "hold state not shown: " & estado.Text)
            Finally
                Parar(panel)
            End Try
        End Using
    End Sub

    ''' <summary>A mode read answered with Err disables the chain's mode combo until a later read brings the mode back.</summary>
    <Fact>
    Public Sub CadenaVuelveALeerElModoTrasUnErr()
        Using entorno As New EntornoPrueba(10300)
            Dim panel As New ECadenaHold
            Try
                Dim disp = IniciarTrasLosMenus(entorno, panel)
                Dim modo = Control(Of ComboBox)(panel, "CbTipoCompensacion")
                Assert.True(Esperar(Function() modo.Items.Count > 0 AndAlso modo.Enabled), "mode not shown")
                Dim err = ProtocoloNG.Tramas.Trama.Crear(16, 1, 1, 0, 1, ProtocoloNG.Comando.Cadena.cCADE_MODE, 0, String.Empty, New Byte(4) {})
                GetType(ECadenaHold).GetMethod("OnComandoConError", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(panel, {disp.ModuloCadena, New ProtocoloNG.Delegates.ComandoEventArgs(disp, err, Nothing)})
                Assert.False(modo.Enabled)
                Assert.True(Esperar(Function() modo.Enabled), "mode combo left disabled")
            Finally
                Parar(panel)
            End Try
        End Using
    End Sub

    ''' <summary>Stopped and started again, the panels follow the device once more: the rate it is sent, and one editor per alarm.</summary>
    <Fact>
    Public Sub TrasPararEIniciarLosPanelesSiguenAlEquipo()
        Using entorno As New EntornoPrueba(10300)
            Dim info As New EInfoAd, alarmas As New EAlarmas
            Try
                Dim disp = IniciarTrasLosMenus(entorno, info)
                alarmas.CreateControl()
                alarmas.Iniciar(disp)
                Dim frecuencia = Control(Of TextBox)(info, "txtFPeso"), panelAlarmas = Control(Of Panel)(alarmas, "panelAlarmas")
                Assert.True(Esperar(Function() frecuencia.Text = "5" AndAlso panelAlarmas.Controls.Count = 4), "rate or alarms not shown")
                info.Parar() : alarmas.Parar()
                info.Iniciar(disp) : alarmas.Iniciar(disp)
                disp.EnviarTrama(1, 0, 1, 0, ProtocoloNG.Comando.Pesaje.cPESAJE_FRE_PESO_ACT, 0, {7, 0, 0, 0, 0})
                Assert.True(Esperar(Function() frecuencia.Text = "7"), "rate not followed: " & frecuencia.Text)
                Assert.Equal(4, panelAlarmas.Controls.Count)
            Finally
                Parar(info) : Parar(alarmas)
            End Try
        End Using
    End Sub

    ''' <summary>The CAN load detection shows the device's value in one line of its box, and the chosen one is written.</summary>
    <Fact>
    Public Sub CanMuestraLaDeteccionEnteraYEscribeLaElegida()
        Using entorno As New EntornoPrueba(10304)
            Dim panel As New ECan
            Try
                Dim disp = IniciarTrasLosMenus(entorno, panel)
                Dim deteccion = Control(Of ComboBox)(panel, "cboxLoadDetection")
                Assert.True(Esperar(Function() disp.ModuloCan.cCAN_CHANGE_DET_toString <> ""), "value not read")
                Assert.Equal(disp.ModuloCan.cCAN_CHANGE_DET_toString, deteccion.Text)
                Using g = deteccion.CreateGraphics()
                    Assert.True(g.MeasureString(deteccion.Text, deteccion.Font).Width <= deteccion.Width - SystemInformation.VerticalScrollBarWidth, deteccion.Text)
                End Using
                deteccion.SelectedIndex = 2
                Assert.True(Esperar(Function() entorno.Equipo.Leer(24, 0)(0) = 2), "detection not written")
            Finally
                Parar(panel)
            End Try
        End Using
    End Sub

End Class
