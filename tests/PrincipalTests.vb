' Main window (frmPrincipal) and its left panels against the device stand-in (stubs/DeviceStandIn):
' ribbon rules by family and API, status and error words turned into texts, an edit that reaches
' the device.
Imports System.Reflection
Imports System.Windows.Forms
Imports ProtocoloNG.Dispositivos
Imports Tests.EntornoPrueba
Imports ToolsNG
Imports Xunit

''' <summary>
''' Every member these tests reach is looked up by name through reflection, so a renamed control,
''' field or handler in the main form or a panel makes the lookup fail at run time, not at build
''' time.
''' </summary>
Public Class PrincipalTests

    ''' <summary>
    ''' Public is included with NonPublic so one set of flags finds an instance member whatever its
    ''' access level.
    ''' </summary>
    Private Const PRIVADO As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>
    ''' Controls declared WithEvents are exposed as properties in VB, so buttons, labels and status
    ''' items are fetched with GetProperty, not GetField.
    ''' </summary>
    Private Shared Function Campo(Of T)(objeto As Object, nombre As String) As T
        Return CType(objeto.GetType().GetProperty(nombre, PRIVADO).GetValue(objeto), T)
    End Function

    <Theory>
    <InlineData(10300, True)>
    <InlineData(10700, False)>
    Public Sub Ribbon_IRefYAjusteSensoresSoloParaLaFamiliaDeCables(api As Integer, cables As Boolean)
        Using entorno As New EntornoPrueba(api)
            ' The form is built on a device that is already connected through the connection
            ' manager, so the ribbon rules below apply to that device's family and API.
            Dim frm As New frmPrincipal(entorno.ConectarConGestor())
            Try
                frm.Show()
                ' Pumps the message queue once so that the visibility set while the form loads has
                ' taken effect before it is read.
                Application.DoEvents()
                Assert.Equal(cables, Campo(Of Control)(frm, "btnIref").Visible)
                Assert.Equal(cables, Campo(Of Control)(frm, "btnAjusteSensores").Visible)
                ' The belt family (107) has no Load; it clears its belt average instead.
                Assert.Equal(cables, Campo(Of Control)(frm, "btnLoad").Visible)
                Assert.Equal(Not cables, Campo(Of Control)(frm, "btnClearAvg").Visible)
                ' The status bar names the connection and counts the frames each second.
                Assert.Contains("127.0.0.1:" & entorno.Equipo.Puerto, Campo(Of ToolStripItem)(frm, "tsBtn").Text)
                ' The status text has a count before the slash and a second count after it; this
                ' waits until the first count is above zero and the second reads 0.
                Assert.True(Esperar(Function() Campo(Of ToolStripItem)(frm, "tslblCantTrRx").Text.Contains("/ 0") AndAlso
                                        CInt(Campo(Of ToolStripItem)(frm, "tslblCantTrRx").Text.Split("/"c)(0)) > 0))
            Finally
                ' _desconexionForzada is a plain field, so it is set with GetField, because Campo
                ' only reads properties.
                frm.GetType().GetField("_desconexionForzada", PRIVADO).SetValue(frm, True)
                frm.Close()
            End Try
        End Using
    End Sub

    <Theory>
    <InlineData(ModuloInfo.STAErroresEnum.DesbordamientoNegativo, "error_desbordamiento_negativo_descripcion", "error_desbordamiento_negativo_accion")>
    <InlineData(ModuloInfo.STAErroresEnum.DesbordamientoPositivo, "error_desbordamiento_positivo_descripcion", "error_desbordamiento_positivo_accion")>
    <InlineData(ModuloInfo.STAErroresEnum.ErrorHB, "error_hb_descripcion", "error_hb_accion")>
    <InlineData(ModuloInfo.STAErroresEnum.ComandoDesconocido, "error_desconocido_descripcion", "error_desconocido_accion")>
    Public Sub Errores_SeTraducenEnDescripcionYAccion(errorDispositivo As ModuloInfo.STAErroresEnum, descripcion As String, accion As String)
        ' Reads a public shared resource string from Glob by its property name, so each InlineData
        ' row can name its keys as plain text.
        Dim texto = Function(clave As String) CStr(GetType(ToolsNG.Traducciones.Glob).GetProperty(clave).GetValue(Nothing))
        ' The expected text is the description, a newline and the action, in that order.
        Assert.Equal(texto(descripcion) & vbNewLine & texto(accion), Idioma.ObtenerDescripcionErrSegunConfigReg(errorDispositivo))
    End Sub

    <Fact>
    Public Sub Avisos_SeTraducenYLosSinTextoDanNothing()
        Dim cultura = Idioma.CulturaActual
        Assert.Equal(ToolsNG.Traducciones.Glob.tara_activa, Idioma.ObtenerDescripcionAdvSegunConfigReg(ModuloInfo.STAAvisosEnum.TaraActiva, cultura))
        ' A warning with no text gives Nothing, not an empty string.
        Assert.Null(Idioma.ObtenerDescripcionAdvSegunConfigReg(ModuloInfo.STAAvisosEnum.SinAdvertencias, cultura))
    End Sub

    ''' <summary>
    ''' MethodInfo.Invoke writes the results of ByRef parameters back into the argument array, which
    ''' is how the tests below read the method's outputs.
    ''' </summary>
    Private Shared Function Auxiliar(metodo As String, ParamArray argumentos() As Object) As Object
        Return GetType(EInfo).Assembly.GetType("ToolsNG.MetodosAuxiliares").GetMethod(metodo).Invoke(Nothing, argumentos)
    End Function

    ''' <summary>A value of a thousand or more keeps a single point, the decimal one, whichever mark the culture uses.</summary>
    <Theory>
    <InlineData("es-ES")>
    <InlineData("en-US")>
    Public Sub NumeroConPunto_SinSeparadorDeMiles(cultura As String)
        Dim previa = Threading.Thread.CurrentThread.CurrentCulture
        ' In es-ES the decimal mark is a comma and the thousands separator is a point; in en-US it
        ' is the other way round, so the two rows cover both.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(cultura)
        Try
            Assert.Equal("1234.50", Auxiliar("DarFormatoADecimalesConPunto", 1234.5F, 2))
        Finally
            ' The culture is restored in Finally so that later tests on this thread do not run
            ' under the culture chosen here.
            Threading.Thread.CurrentThread.CurrentCulture = previa
        End Try
    End Sub

    ''' <summary>A sensor 1 % below a mean of 50 is a real deviation of -1: it stays in the list and gives the maximum.</summary>
    <Fact>
    Public Sub Desviaciones_MenosUnoCuenta()
        ' The arguments are the mean, the sensor values, the maximum deviation and the list of
        ' deviations. The last two start at zero and empty, and the call fills them in.
        Dim argumentos() As Object = {50.0F, New List(Of Single) From {49.5F, 50.0F}, 0.0F, New List(Of Single)}
        Auxiliar("HallarDesviacionesTipicas", argumentos)
        ' Worked example: (49.5 − 50) / 50 × 100 = −1 and (50 − 50) / 50 × 100 = 0.
        Assert.Equal({-1.0F, 0.0F}, CType(argumentos(3), List(Of Single)).ToArray())
        ' Element 2 holds the largest deviation as a size, 1, so the −1 is counted rather than
        ' dropped.
        Assert.Equal(1.0F, argumentos(2))
    End Sub

    ''' <summary>A whole number stays whole; only the last separator is kept.</summary>
    <Fact>
    Public Sub NumeroConFormatoDecimal_UnEnteroSigueEntero()
        Assert.Equal("1234", Auxiliar("ObtenerNumeroConFormatoDecimal", "1234", "."))
        ' With "." as the separator, "1.234.5" keeps only its last point and becomes "1234.5".
        Assert.Equal("1234.5", Auxiliar("ObtenerNumeroConFormatoDecimal", "1.234.5", "."))
    End Sub

    <Fact>
    Public Sub EInfo_LaDireccionDeRedLlegaAlEquipoYUnaFueraDe0a127No()
        Using entorno As New EntornoPrueba(10300), frm As New Form
            Dim dispositivo = entorno.ConectarConGestor()
            Dim panel As New EInfo
            ' The panel is placed in a shown form so that it has a handle before Iniciar runs.
            frm.Controls.Add(panel)
            frm.Show()
            panel.Iniciar(dispositivo)
            Try
                Dim txtDir = Campo(Of TextBox)(panel, "txtDir")
                Dim enter = Sub(valor As String)
                                txtDir.Text = valor
                                ' The private KeyUp handler is called with Enter, as if the user
                                ' had pressed it.
                                GetType(EInfo).GetMethod("txtDir_KeyUp", PRIVADO).Invoke(panel, {txtDir, New KeyEventArgs(Keys.Enter)})
                            End Sub
                Assert.True(Esperar(Function() dispositivo.ModuloInfo.cINFO_DIR_COM = 16))
                enter("200")
                Pausa(500)
                ' 200 lies outside 0 to 127, so register 3 still holds 16 and the box shows the
                ' device's value again.
                Assert.Equal(16, CInt(entorno.Equipo.Leer(3, 0)(0)))
                Assert.Equal("16", txtDir.Text)
                enter("20")
                Assert.True(Esperar(Function() entorno.Equipo.Leer(3, 0)(0) = 20 AndAlso dispositivo.ModuloInfo.cINFO_DIR_COM = 20))
                ' Requesting the id completes the three values (address, voltage, id) that
                ' ValoresRecibidos waits for.
                dispositivo.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Info.cINFO_ID_EQUIPO, 0, New Byte(4) {})
                Assert.True(Esperar(Function() panel.ValoresRecibidos), "address, voltage and id not taken as received")
                ' The dash of a failed voltage request gives way to the next voltage reply.
                Dim txtVoltaje = Campo(Of TextBox)(panel, "txtVoltaje")
                txtVoltaje.Text = "-"
                Assert.True(Esperar(Function() txtVoltaje.Text = "24.00"), "the voltage did not replace the dash")
                ' Restarted and stopped before a weight change, the panel no longer shows the
                ' device's weight.
                panel.Parar()
                panel.Iniciar(dispositivo)
                panel.Parar()
                dispositivo.EnviarTrama(1, 0, 1, 0, ProtocoloNG.Comando.Pesaje.cPESAJE_PESO_ACTUAL, 0, {0, 0, &H96, &H43, 0})  ' 300.0
                Assert.True(Esperar(Function() dispositivo.ModuloPesaje.cPESAJE_PESO_ACTUAL = 300))
                ' The label still holds its earlier weight and not the 300 just written, which
                ' shows that the stopped panel no longer follows the weight.
                Assert.Equal("00250", Campo(Of Label)(panel, "lblPeso").Text)
            Finally
                panel.Parar()
                ' The pause lets the panel's polling end before the environment closes the
                ' connection.
                Pausa(300)
            End Try
        End Using
    End Sub

End Class
