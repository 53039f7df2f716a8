' The main window's dialogs (zero, IRef) and the factory reset answer, against the device stand-in.
Imports System.Reflection
Imports System.Windows.Forms
Imports ProtocoloNG.Tramas
Imports Tests.EntornoPrueba
Imports ToolsNG
Imports Xunit

Public Class DialogosTests

    ''' <summary>
    ''' Looks for a private instance field first and only then for a property of any visibility. A
    ''' name that is neither makes GetProperty return Nothing, so the GetValue call throws and the
    ''' test fails.
    ''' </summary>
    Private Shared Function Miembro(obj As Object, nombre As String) As Object
        Dim f = obj.GetType().GetField(nombre, BindingFlags.NonPublic Or BindingFlags.Instance)
        If f IsNot Nothing Then Return f.GetValue(obj)
        Return obj.GetType().GetProperty(nombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(obj)
    End Function

    ''' <summary>
    ''' Invokes a non-public instance method with args as its parameters. The click handlers get
    ''' Nothing and EventArgs.Empty as sender and e.
    ''' </summary>
    Private Shared Sub Llamar(obj As Object, metodo As String, ParamArray args() As Object)
        obj.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(obj, args)
    End Sub

    <Fact>
    Public Sub CuentaAtrasDelCeroPorEncimaDe30SeQuedaEn30()
        Using entorno As New EntornoPrueba(10300)
            Dim disp = entorno.ConectarConGestor()
            ' Sets the device's zero value to 5 first. The payload is the four bytes of the Single
            ' 5.0 plus one 0 byte, which makes the five data bytes each frame carries.
            disp.EnviarTrama(1, 0, 1, 0, ProtocoloNG.Comando.Pesaje.cPESAJE_CERO, &HFF, BitConverter.GetBytes(5.0F).Concat({CByte(0)}).ToArray(), True)
            Assert.True(Esperar(Function() disp.ModuloPesaje.cPESAJE_CERO = 5, 3000))
            Using frm As New frmCero(disp)
                frm.Show()
                ' The dialog opens showing the value the module already holds, 5.
                Assert.Equal("5", CType(Miembro(frm, "txtValor"), TextBox).Text)
                CType(Miembro(frm, "txtValor"), TextBox).Text = "45"
                ' Starting with 45 in the box must leave 30 both in the box and in the private
                ' _valor the dialog keeps.
                Llamar(frm, "btnIniciar_Click", Nothing, EventArgs.Empty)
                Assert.Equal("30", CType(Miembro(frm, "txtValor"), TextBox).Text)
                Assert.Equal(30, CInt(Miembro(frm, "_valor")))
                frm.Close()
            End Using
        End Using
    End Sub

    ''' <summary>A zero the device answers is reported as done; one it never answers as failed.</summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub CeroRespondidoONoRespondido(responde As Boolean)
        Using entorno As New EntornoPrueba(10300)
            Dim disp = entorno.ConectarConGestor()
            If Not responde Then
                ' The stand-in moves to address 99, so it ignores the frames sent to 16.
                entorno.Equipo.Responder(Trama.Crear(1, 16, 0, 1, 0, 3, 0, String.Empty, {99, 0, 0, 0, 0}).TramaBytes)
                Assert.Equal(99, CInt(entorno.Equipo.Direccion))
            End If
            Dim resultado As Boolean? = Nothing
            Using frm As New frmCero(disp)
                ' Keeps only the first report, so a later event cannot overwrite the result being
                ' checked.
                AddHandler frm.CeroRealizado, Sub(correcto) resultado = If(resultado, correcto)
                frm.Show()
                CType(Miembro(frm, "txtValor"), TextBox).Text = "0"
                Llamar(frm, "btnIniciar_Click", Nothing, EventArgs.Empty)
                ' The wait is long enough for the dialog to give up on an unanswered zero and
                ' report it.
                Assert.True(Esperar(Function() resultado.HasValue, 8000))
                Assert.Equal(responde, resultado.Value)
                frm.Close()
            End Using
        End Using
    End Sub

    ''' <summary>IRef goes out as W 0x90 with 255 for BROADCAST, maximum sensors + 1 (12 + 1) for RESET, the number for a sensor.</summary>
    <Theory>
    <InlineData("BROADCAST", 255)>
    <InlineData("RESET", 13)>
    <InlineData("2", 2)>
    Public Sub IRefEnviaElIndiceDeLaEleccion(eleccion As String, indice As Integer)
        Using entorno As New EntornoPrueba(10300)
            Dim disp = entorno.ConectarConGestor()
            disp.EnviarTrama(1, 1, 1, 0, ProtocoloNG.Comando.Pesaje.cPESAJE_NUM_MAX_SENSORES, 0, {0, 0, 0, 0, 0}, True)
            Assert.True(Esperar(Function() disp.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES = 12, 3000))
            Dim recibido As Integer = -1
            ' Records the index of any frame with command 0x90, which is the IRef write the dialog
            ' sends.
            AddHandler disp.TramaRecibida, Sub(s, e)
                                                If e.Trama.CapaAplicacion.Comando = &H90 Then recibido = CInt(e.Trama.CapaAplicacion.Indice)
                                            End Sub
            Using frm As New frmIRef(Globalization.CultureInfo.InvariantCulture, disp)
                ' Setting the selection and the pending flag stands in for the user's choice, so
                ' GestionarPeticionIRef can be called directly without clicking.
                frm.GetType().GetField("_elementoSeleccionado", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, eleccion)
                frm.GetType().GetField("_peticionEnCurso", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, True)
                Llamar(frm, "GestionarPeticionIRef")
                Assert.True(Esperar(Function() recibido <> -1, 3000))
                Assert.Equal(indice, recibido)
                Assert.True(disp.ModuloPesaje.IRefRealizado)
            End Using
        End Using
    End Sub

    ''' <summary>A dialog closed with its request pending no longer hears the device: a late confirmation reaches no closed dialog.</summary>
    <Fact>
    Public Sub IRefCerradoNoOyeLaConfirmacionTardia()
        Using entorno As New EntornoPrueba(10300)
            Dim disp = entorno.ConectarConGestor()
            Dim avisos As Integer = 0
            Dim frm As New frmIRef(Globalization.CultureInfo.InvariantCulture, disp)
            AddHandler frm.IrefRealizado, Sub(s, e) Threading.Interlocked.Increment(avisos)
            frm.Show()
            frm.GetType().GetField("_peticionEnCurso", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, True)
            frm.Close()
            ' Sends a broadcast IRef after the dialog has closed. The module still records the
            ' confirmation, but the closed dialog must not raise IrefRealizado.
            disp.EnviarTrama(1, 0, 1, 0, ProtocoloNG.Comando.Pesaje.cPESAJE_IREF, 255, {0, 0, 0, 0, 0}, True)
            Assert.True(Esperar(Function() disp.ModuloPesaje.IRefRealizado, 3000))
            ' Leaves time for any late event to arrive before the count is checked.
            Pausa(300)
            Assert.Equal(0, avisos)
        End Using
    End Sub

    <Fact>
    Public Sub ResetDeFabricaRespondidoPorElDispositivo()
        Using entorno As New EntornoPrueba(10300)
            Dim disp = entorno.ConectarConGestor()
            Dim avisos As Integer = 0
            AddHandler disp.ModuloReset.ResetStatusChanged, Sub(s, e) Threading.Interlocked.Increment(avisos)
            disp.EnviarTrama(1, 0, 1, 0, ProtocoloNG.Comando.Reset.cRESET_ESTANDAR, 0, {1, 0, 0, 0, 0}, True)
            Assert.True(Esperar(Function() avisos > 0, 3000))
            Assert.True(disp.ModuloReset.ResetRealizado)
            Assert.Equal(1, CInt(entorno.Equipo.Leer(241, 0)(0)))
        End Using
    End Sub

End Class
