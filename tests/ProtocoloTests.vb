Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports ProtocoloNG
Imports ProtocoloNG.Comunicacion
Imports ProtocoloNG.Dispositivos
Imports ProtocoloNG.Tramas
Imports Tests.EntornoPrueba
Imports Xunit

''' <summary>
''' Stand-in for the weighing device on a loopback TCP socket (not the real device): it reads the
''' PC's frames and answers each request addressed to one of its addresses (or broadcast) with a
''' frame built by Trama.Crear. Heartbeat (1) gives a label, 6 the serial of that address, and any
''' command in Valores its data. While Callado it answers nothing.
''' </summary>
Friend Class DispositivoSimulado
    Implements IDisposable

    ''' <summary>
    ''' Port 0 lets the operating system pick a free port, which the constructor then reads back
    ''' into Puerto.
    ''' </summary>
    Private ReadOnly _listener As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly _series As Dictionary(Of Byte, Integer)
    ''' <summary>
    ''' Maps a command to its 5 data bytes. It is checked after the built-in answers, so an entry
    ''' here also replaces the answer for command 1 or 6.
    ''' </summary>
    Public ReadOnly Valores As New Dictionary(Of Integer, Byte())
    Public Property Callado As Boolean
    Public ReadOnly Property Puerto As Integer

    Sub New(series As Dictionary(Of Byte, Integer))
        _series = series
        _listener.Start()
        Puerto = CType(_listener.LocalEndpoint, IPEndPoint).Port
        ' The accept thread is a background thread so it cannot keep the test process alive.
        Call New Thread(AddressOf Aceptar) With {.IsBackground = True}.Start()
    End Sub

    Private Sub Aceptar()
        Try
            ' The loop ends only when Dispose stops the listener and AcceptTcpClient throws; the
            ' exception then just ends the thread.
            Do
                Dim cliente As TcpClient = _listener.AcceptTcpClient()
                ' Each client is read on its own thread.
                Call New Thread(Sub() Atender(cliente.GetStream())) With {.IsBackground = True}.Start()
            Loop
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds 12-byte frames. An F0 inside a frame arrives doubled, and a single F0 followed by
    ''' any other byte starts a new frame.
    ''' </summary>
    Private Sub Atender(s As NetworkStream)
        Dim trama As New List(Of Byte)
        Dim previoF0 As Boolean
        Try
            Do
                Dim b As Integer = s.ReadByte()
                If b < 0 Then Exit Do
                If trama.Count = 0 Then
                    ' Bytes before the first F0 are dropped.
                    If b = &HF0 Then trama.Add(&HF0)
                ElseIf b = &HF0 AndAlso Not previoF0 Then
                    previoF0 = True
                Else
                    ' Example: with F0 held, 3F arrives, so the partial frame is discarded and a
                    ' new one starts as F0, 3F. If a second F0 arrives instead, one F0 data byte
                    ' is kept.
                    If previoF0 AndAlso b <> &HF0 Then trama.Clear() : trama.Add(&HF0)
                    previoF0 = False
                    trama.Add(CByte(b))
                End If
                ' The frame is complete at 12 bytes after unstuffing. The 13 bytes
                ' "F0-62-01-10-80-01-02-F0-F0-00-00-00-00" make exactly one frame.
                If trama.Count = 12 Then Responder(s, trama.ToArray()) : trama.Clear()
            Loop
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Responder(s As NetworkStream, f As Byte())
        If Callado Then Return
        ' Example: 0x63 And 0x1F = 3, and 3 << 8 Or 0x4B = 843.
        Dim cmd As Integer = ((f(4) And &H1F) << 8) Or f(5)
        For Each dir As Byte In _series.Keys
            ' Byte 2 is the destination; a frame for another address is ignored unless its
            ' destination is 255.
            If f(2) <> dir AndAlso f(2) <> 255 Then Continue For
            Dim datos As Byte() = Nothing
            If cmd = 1 Then datos = {&H41, &H42, &H43, 6, 0}
            If cmd = 6 Then datos = BitConverter.GetBytes(_series(dir)).Concat({CByte(0)}).ToArray()
            If Valores.ContainsKey(cmd) Then datos = Valores(cmd)
            ' A command with no answer gets no reply for that address.
            If datos Is Nothing Then Continue For
            ' The reply goes from this address to the sender in byte 3. Bit 7 of byte 4 is copied
            ' as the read/write bit, byte 6 as the index, and the other two flags are sent as 0.
            Dim r As Trama = Trama.Crear(dir, f(3), CByte(f(4) >> 7), 0, 0, CShort(cmd), f(6), "", datos)
            ' The lock on the stream writes each reply frame in a single call.
            SyncLock s
                s.Write(r.TramaBytes, 0, r.TramaBytes.Length)
            End SyncLock
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the listener ends the accept loop.
        _listener.Stop()
    End Sub
End Class

''' <summary>
''' ProtocoloNG: tramas (construcción, relleno de F0, checksum, bits del código de operación) y,
''' contra DispositivoSimulado por TCP, búsqueda de dispositivos, valores recibidos, desconexión
''' y pausa/reanudación.
''' </summary>
Public Class ProtocoloTests

    Private Shared Function Conectar(dev As DispositivoSimulado) As Conexion
        ' A connection that fails gives Nothing, which fails the test here rather than later.
        Dim cnn As Conexion = Comunicacion.GetInstance().Conectar("127.0.0.1", dev.Puerto)
        Assert.NotNull(cnn)
        Return cnn
    End Function

    ''' <summary>
    ''' Five zero bytes serve as the data of every read request.
    ''' </summary>
    Private Shared ReadOnly Ceros As Byte() = {0, 0, 0, 0, 0}

    ''' <summary>
    ''' Byte 4 holds read/write in bit 7, the second flag in bit 6, the error flag in bit 5 and the
    ''' command's high bits below. Example: 1, 1, 0 with command 1 gives C0. Row two's F0 data byte
    ''' is sent doubled.
    ''' </summary>
    <Theory>
    <InlineData(1, 255, 1, 1, 0, 1, 0, New Byte() {0, 0, 0, 0, 0}, "F0-3F-FF-01-C0-01-00-00-00-00-00-00")>
    <InlineData(&H10, 1, 1, 0, 0, 1, 2, New Byte() {&HF0, 0, 0, 0, 0}, "F0-62-01-10-80-01-02-F0-F0-00-00-00-00")>
    <InlineData(1, &H10, 0, 1, 1, 843, 3, New Byte() {1, 2, 3, 4, 5}, "F0-3B-10-01-63-4B-03-01-02-03-04-05")>
    Public Sub Trama_SeConstruyeYSeLeeDeVuelta(org As Byte, dst As Byte, rw As Byte, ar As Byte, err As Byte,
                                               cmd As Short, idx As Short, datos As Byte(), bytes As String)
        Dim tr As Trama = Trama.Crear(org, dst, rw, ar, err, cmd, idx, "", datos)

        Assert.Equal(bytes, BitConverter.ToString(tr.TramaBytes))
        Assert.True(tr.IsCRCOk)
        Assert.Equal(CShort(org), tr.CapaRed.DirOrigen)
        Assert.Equal(CShort(dst), tr.CapaRed.DirDestino)
        Assert.Equal(CInt(cmd), tr.CapaAplicacion.Comando)
        Assert.Equal(idx.ToString(), tr.CapaAplicacion.Indice)
        Assert.Equal(datos, tr.CapaAplicacion.Datos)
        Assert.Equal(CInt(rw), CInt(tr.CapaAplicacion.CodigoOperacion.Orden))
        Assert.Equal(CInt(ar), CInt(tr.CapaAplicacion.CodigoOperacion.Tipo))
        Assert.Equal(CInt(err), CInt(tr.CapaAplicacion.CodigoOperacion.Estado))
        ' A read/write value of 2 makes Crear return Nothing.
        Assert.Null(Trama.Crear(1, 2, 2, 0, 0, 1, 0, "", Ceros))
    End Sub

    <Fact>
    Public Sub Tcp_EncuentraLosDispositivosYSusValoresLleganASusModulos()
        Using entorno As New EntornoPrueba(), dev As New DispositivoSimulado(New Dictionary(Of Byte, Integer) From {{&H10, 7}, {&H11, 240}})
            ' Valores entries are answered for both addresses; 124 supplies the 12.5 that the
            ' weight read below expects.
            dev.Valores(13) = BitConverter.GetBytes(103001).Concat({CByte(0)}).ToArray()
            dev.Valores(124) = BitConverter.GetBytes(12.5F).Concat({CByte(0)}).ToArray()
            dev.Valores(61) = {5, 0, 0, 0, 0}
            Dim cnn = Conectar(dev)
            Dim encontrados As New List(Of Dispositivo)
            AddHandler cnn.NuevoDispositivoEncontrado, Sub(s, e) encontrados.Add(e.Dispositivo)
            Try
                ' The first address is listed at once; the second once its serial (240, sent
                ' stuffed) has arrived.
                Assert.True(Esperar(Function() encontrados.Count = 2))
                Dim d = encontrados(0)
                Assert.Equal(&H10, d.ModuloInfo.cINFO_DIR_COM)
                Assert.Equal(240, encontrados(1).ModuloInfo.cINFO_SERIAL_NUMBER)
                Assert.Equal(2, cnn.Dispositivos.Count)

                ' API 103001: Omega 12-4R, four alarms and four relays.
                d.EnviarTrama(1, 1, 1, 0, Comando.Info.cINFO_API_MENU, 0, Ceros)
                Assert.True(Esperar(Function() d.Alarmas.Count = 4))
                Assert.Equal("OMEGA12-4R", d.DescripcionTipoDispositivo)
                Assert.Equal(4, d.Reles.Count)

                Dim peso As Object = Nothing
                AddHandler d.ModuloPesaje.PesoActualChanged, Sub(s, e) peso = e.Valor
                d.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cPESAJE_PESO_ACTUAL, 0, Ceros)
                Assert.True(Esperar(Function() peso IsNot Nothing))
                Assert.Equal(12.5F, CSng(peso))
                Assert.Equal(12.5F, d.ModuloPesaje.cPESAJE_PESO_ACTUAL)

                ' Status word 5: alarms 0 and 2 active.
                Assert.Equal(CType(-1, Alarma.Estado), d.Alarmas(0).cALARM_STATUS)
                d.EnviarTrama(1, 1, 1, 0, Comando.Alarma.cALARM_STATUS, 0, Ceros)
                Assert.True(Esperar(Function() d.Alarmas(0).cALARM_STATUS = Alarma.Estado.Activada))
                Assert.Equal(Alarma.Estado.Desactivada, d.Alarmas(1).cALARM_STATUS)
                Assert.Equal(Alarma.Estado.Activada, d.Alarmas(2).cALARM_STATUS)
                Assert.Equal(Alarma.TipoNombre.Vacía, d.Alarmas(2).cALARM_NOMBRE)
            Finally
                Comunicacion.GetInstance().Cerrar(cnn)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Tcp_DispositivoCalladoSeDaPorDesconectadoYVuelve()
        Using entorno As New EntornoPrueba(), dev As New DispositivoSimulado(New Dictionary(Of Byte, Integer) From {{&H10, 7}})
            dev.Valores(124) = BitConverter.GetBytes(1.0F).Concat({CByte(0)}).ToArray()
            Dim cnn = Conectar(dev)
            ' A one-second timeout lets the muted device be declared disconnected well within the
            ' 8-second wait.
            cnn.DispositivoDesconectadoTimeOut = 1000
            Dim desconectado, conectado As Dispositivo
            AddHandler cnn.DispositivoDesconectado, Sub(s, e) desconectado = e.Dispositivo
            AddHandler cnn.DispositivoConectado, Sub(s, e) conectado = e.Dispositivo
            Try
                Assert.True(Esperar(Function() cnn.Dispositivos.Count = 1))
                Dim d = cnn.Dispositivos(0)
                dev.Callado = True
                Assert.True(Esperar(Function() desconectado IsNot Nothing, 8000))
                Assert.False(d.Activo)

                dev.Callado = False
                d.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cPESAJE_PESO_ACTUAL, 0, Ceros)
                Assert.True(Esperar(Function() conectado IsNot Nothing))
                ' After the device speaks again, the same Dispositivo object comes back rather
                ' than a new one.
                Assert.Same(d, conectado)
                Assert.True(d.Activo)
            Finally
                Comunicacion.GetInstance().Cerrar(cnn)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Tcp_PausarYReanudar()
        Using entorno As New EntornoPrueba(), dev As New DispositivoSimulado(New Dictionary(Of Byte, Integer) From {{&H10, 7}})
            Dim com = Comunicacion.GetInstance()
            Dim cnn = Conectar(dev)
            Dim tramas As Integer
            ' The handler counts every complete frame, so a rise after Iniciar shows that replies
            ' are arriving again.
            AddHandler cnn.TramaCompleta, Sub(s, e) tramas += 1
            Assert.True(Esperar(Function() cnn.Dispositivos.Count = 1))

            ' Conexion: a paused link stops listening and Iniciar starts it again (a heartbeat
            ' goes out at once and is answered).
            cnn.Pausar()
            Assert.True(Esperar(Function() Not cnn.Listening))
            Dim antes As Integer = tramas
            cnn.Iniciar()
            Assert.True(cnn.Listening)
            Assert.True(Esperar(Function() tramas > antes))

            ' Comunicacion: Pausar closes the link and Reanudar opens it again from its name.
            Dim nombre As String = cnn.Nombre
            Assert.True(com.Pausar(cnn))
            Assert.True(Esperar(Function() Not com.Conexiones.Contains(cnn) AndAlso Not cnn.Listening))
            Assert.True(com.Reanudar(cnn))
            ' Reanudar makes a new Conexion, which is found by the old one's name.
            Dim nueva As Conexion = com.Conexiones.FirstOrDefault(Function(c) c.Nombre = nombre)
            Assert.NotNull(nueva)
            Try
                Assert.True(Esperar(Function() nueva.Dispositivos.Count = 1))
            Finally
                com.Cerrar(nueva)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Tcp_EnlaceSinLectorSeCierraYLaDireccionQuedaLibre()
        Using entorno As New EntornoPrueba(), dev As New DispositivoSimulado(New Dictionary(Of Byte, Integer) From {{&H10, 7}})
            Dim cnn = Conectar(dev)
            ' A reader already stopped (as when the device resets the link) must not keep the link
            ' listed after a close, or every later Conectar to that address returns Nothing.
            cnn.Pausar()
            Assert.True(Esperar(Function() Not cnn.Listening))
            Com.CerrarTodasConexiones()
            Assert.True(Esperar(Function() Com.Conexiones.Count = 0, 3000))
            ' This Conectar must succeed, which proves that the earlier close left the address
            ' free.
            Com.Cerrar(Conectar(dev))
        End Using
    End Sub

End Class
