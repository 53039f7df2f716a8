' STAND-IN for the weighing device. This is not the device and holds none of its firmware: it is a
' small TCP server on 127.0.0.1 that answers ProtocoloNG frames as one device at one address, so the
' program's code can run on a machine without the hardware. Frames are built with ProtocoloNG's own
' Trama.Crear and read with its CapaRed/CapaAplicacion. Values come from a plain table per
' (command, index), seeded from the API number given on the command line.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports ProtocoloNG.Tramas

Public Class DispositivoSustituto

#Region "Constantes"
    Private Const INICIO As Byte = &HF0
    Private Const BROADCAST As Byte = 255
    Private Const CUALQUIER_INDICE As Integer = -1
    Private Const CMD_HEARTBEAT As Integer = 1
    Private Const CMD_DIR_COM As Integer = 3
    Private Const CMD_API As Integer = 13
    Private Const CMD_PESO_ACTUAL As Integer = 124
    Private Const CMD_UNIDADES As Integer = 135
    Private Const CMD_MODO_CADENA As Integer = 344
    ''' <summary>Milliseconds between the unsolicited current-weight frames (cmd 124).</summary>
    Private Const PERIODO_PESO As Integer = 1000
#End Region

#Region "Variables"
    ''' <summary>cmd → (index → 5 data bytes). Index -1 answers any index not listed.</summary>
    Private ReadOnly _tabla As New Dictionary(Of Integer, Dictionary(Of Integer, Byte()))
    Private ReadOnly _bloqueo As New Object
    Private _servidor As TcpListener
    Private _detener As Boolean
#End Region

#Region "Propiedades"
    Public ReadOnly Property Api As Integer
    Public ReadOnly Property Puerto As Integer

    ''' <summary>The device address is the value held for cmd 3, so a written address is used from the next frame on.</summary>
    Public ReadOnly Property Direccion As Byte
        Get
            SyncLock _bloqueo
                Return _tabla(CMD_DIR_COM)(CUALQUIER_INDICE)(0)
            End SyncLock
        End Get
    End Property
#End Region

    Public Sub New(api As Integer, Optional direccion As Byte = 16)
        Me.Api = api
        RellenarTablaPorApi(api, direccion)
    End Sub

    ''' <summary>Raw status words (cmd 9 errors, cmd 8 warnings; wire bit i is flag 2^(i+1)), sent unasked with the weight.</summary>
    Public Sub PonerPalabrasEstado(errores As Integer, avisos As Integer)
        SyncLock _bloqueo
            Poner(9, I(errores)) : Poner(8, I(avisos))
        End SyncLock
    End Sub

    ''' <summary>Raw chain mode byte (cmd 344): outside 10307 the bit index, 0 Hardware, 1 Software, 2 None, 3 maximum load, 4 end of travel.</summary>
    Public Sub PonerModoCadena(modo As Byte)
        SyncLock _bloqueo
            Poner(CMD_MODO_CADENA, B(modo))
        End SyncLock
    End Sub

#Region "Tabla"
    Private Shared Function I(valor As Integer) As Byte()
        Dim b = BitConverter.GetBytes(valor)
        Return {b(0), b(1), b(2), b(3), 0}
    End Function

    Private Shared Function F(valor As Single, Optional ultimo As Byte = 0) As Byte()
        Dim b = BitConverter.GetBytes(valor)
        Return {b(0), b(1), b(2), b(3), ultimo}
    End Function

    Private Shared Function B(ParamArray valores() As Byte) As Byte()
        Dim d(4) As Byte
        Array.Copy(valores, d, Math.Min(valores.Length, 5))
        Return d
    End Function

    Private Shared Function A(texto As String) As Byte()
        Return B(Text.Encoding.ASCII.GetBytes(texto))
    End Function

    Private Sub Poner(cmd As Integer, datos As Byte(), Optional indice As Integer = CUALQUIER_INDICE)
        If Not _tabla.ContainsKey(cmd) Then _tabla(cmd) = New Dictionary(Of Integer, Byte())
        _tabla(cmd)(indice) = datos
    End Sub

    ''' <summary>
    ''' Seeds the table. Family = first three digits of the API, model = the rest (as ModuloInfo
    ''' splits it). Menu word (cmd 17, wire bits): 1 alarms, 2 relays, 4 CAN, 8 analogue mA, 16 cab
    ''' display, 32 hold, 64 chain HW, 128 analogue V. It matches the library's per-model tables for
    ''' the models below, and decides for the models the library does not know (10307, family 107).
    ''' </summary>
    Private Sub RellenarTablaPorApi(api As Integer, direccion As Byte)
        Dim familia As Integer = CInt(api.ToString.PadRight(3, "0"c).Substring(0, 3))
        Dim modelo As Integer = If(api.ToString.Length > 3, CInt(api.ToString.Substring(3)), -1)
        Dim menus, alarmas, reles, sensores, maxSensores As Integer
        Dim cadena As Boolean = True, can As Boolean = False, pesoCabina As Boolean = False, cinta As Boolean = False

        Select Case familia
            Case 103
                sensores = 4 : maxSensores = If(modelo = 2 Or modelo = 3 Or modelo = 6, 6, 12)
                Select Case modelo
                    Case 4                  ' Omega12_C: CAN, no relays
                        menus = 1 + 4 + 32 + 64 : alarmas = 4 : can = True
                    Case 7                  ' MCE: cables, CAN (ECanMCE), relays, hold
                        menus = 1 + 2 + 4 + 32 + 64 : alarmas = 4 : reles = 4 : can = True
                    Case 8                  ' Omega12_RT: cables, cab weight, no alarms/chain
                        menus = 0 : cadena = False : pesoCabina = True
                    Case 99                 ' Custom ("OMEGA Full"): every menu
                        menus = 255 : alarmas = 4 : reles = 4 : can = True
                    Case Else               ' Omega12_4RMa and the other 4R models
                        menus = 1 + 2 + 8 + 16 + 32 + 64 + 128 : alarmas = 4 : reles = 4
                End Select
            Case 107, 108                   ' belt family (107: clear average, no load)
                menus = 0 : sensores = 1 : maxSensores = 1 : cadena = False : cinta = True
            Case Else                       ' cab display on VK, VKO and the 2RM (0) and Custom (99) models of the others
                menus = 1 + 2 + 32 + 64 : alarmas = 3 : reles = 3 : sensores = 1 : maxSensores = 1
                If familia <= 102 Or modelo = 0 Or modelo = 99 Then menus += 16
        End Select

        ' Info (0-19)
        Poner(CMD_HEARTBEAT, B(&H53, &H49, &H4D, &H12, 0), 0)     ' label "SIM" + public commands word
        Poner(CMD_HEARTBEAT, I(12345), 2)                        ' serial number
        Poner(2, I(0))
        Poner(CMD_DIR_COM, B(direccion))
        Poner(4, F(24.0F))
        Poner(5, A("SIM"))
        Poner(6, I(12345))
        Poner(7, F(1.1F))
        Poner(8, I(0))
        Poner(9, I(0))
        Poner(10, A("STAN"), 0) : Poner(10, A("D-IN"), 1) : Poner(10, A(" DEV"), 2) : Poner(10, A("ICE "), 3) : Poner(10, A("    "), 4)
        Poner(CMD_API, I(api))
        Poner(14, I(0))
        Poner(15, F(1.0F))
        Poner(16, I(0))
        Poner(17, I(menus))
        If cinta Then Poner(18, I(60))
        ' Weighing (120-159), ADC (101-103)
        Poner(101, B(3))
        Poner(102, F(2.0F))
        Poner(103, F(1.5F))
        Poner(121, F(0))
        Poner(122, F(630))
        Poner(CMD_PESO_ACTUAL, F(250, 0))                         ' weight + units byte
        Poner(125, B(5))
        Poner(127, F(1000))
        Poner(132, B(CByte(sensores)))
        Poner(CMD_UNIDADES, B(0))
        Poner(138, B(0))
        Poner(139, F(250))
        Poner(140, F(62.5F, 0))                                   ' net weight per sensor + state
        Poner(141, B(1, 140))
        Poner(142, I(If(pesoCabina, 5, 0)))                       ' sensor type index: 5 RTM1 (the RT's cables), 0 SWK
        Poner(143, B(0))
        Poner(144, B(0))
        Poner(146, F(70, 0))                                      ' gross weight per sensor + state
        Poner(147, F(0.5F))
        Poner(148, B(CByte(maxSensores)))
        Poner(149, B(0))
        Poner(150, B(0))
        If pesoCabina Then Poner(145, F(320))
        ' Alarms (60-79) and relays (80-99)
        If alarmas > 0 Then
            Poner(61, I(0))
            Poner(62, B(0))
            For n As Integer = 0 To alarmas - 1
                Poner(63, F(200 * (n + 1)), n)
            Next
            Poner(64, B(0))
            Poner(65, I(10))
        End If
        Poner(66, B(CByte(alarmas), CByte(reles)))
        If reles > 0 Then
            Poner(81, I(0))
            Poner(82, B(0))
        End If
        ' CAN (21-30)
        If can Then
            Poner(21, B(2)) : Poner(22, B(0)) : Poner(23, F(1.2F)) : Poner(24, B(0)) : Poner(25, B(10))
            Poner(26, B(0)) : Poner(27, I(100)) : Poner(28, B(1)) : Poner(29, I(&H181)) : Poner(30, I(&H201))
        End If
        ' Chain and hold (340-350), cab display (353, 360). The chain starts in a mode the model offers: Software, Hardware (0) on model 7.
        If cadena Then
            Poner(340, F(150)) : Poner(341, I(15)) : Poner(342, I(10)) : Poner(343, F(35))
            Poner(CMD_MODO_CADENA, B(If(modelo = 7, 0, 1))) : Poner(349, F(0)) : Poner(350, F(512))
        End If
        If (menus And 16) <> 0 Then
            Poner(353, B(0)) : Poner(360, B(0))
        End If
        ' Display (161-169) and belt (840-843)
        If cinta Then
            Poner(167, I(30))
            Poner(840, B(1)) : Poner(841, I(30)) : Poner(843, I(0))
        End If
        ' Reset and wireless reset
        Poner(241, B(0))
        Poner(323, B(0))
    End Sub

    ''' <summary>Value held for (cmd, index), or Nothing when the command is unknown.</summary>
    Public Function Leer(cmd As Integer, indice As Integer) As Byte()
        SyncLock _bloqueo
            If Not _tabla.ContainsKey(cmd) Then Return Nothing
            If _tabla(cmd).ContainsKey(indice) Then Return _tabla(cmd)(indice)
            If _tabla(cmd).ContainsKey(CUALQUIER_INDICE) Then Return _tabla(cmd)(CUALQUIER_INDICE)
            Return _tabla(cmd).Values.First()
        End SyncLock
    End Function

    ''' <summary>Stores a written value. Index 255 (all) and commands held for any index replace the command's value.
    ''' The units written with cmd 135 also go in the last byte of the weight frame (cmd 124), which carries them.</summary>
    Private Function Escribir(cmd As Integer, indice As Integer, datos As Byte()) As Boolean
        SyncLock _bloqueo
            If Not _tabla.ContainsKey(cmd) Then Return False
            If indice = BROADCAST OrElse (cmd = CMD_DIR_COM) Then
                _tabla(cmd).Clear()
                indice = CUALQUIER_INDICE
            End If
            _tabla(cmd)(indice) = datos
            If cmd = CMD_UNIDADES Then _tabla(CMD_PESO_ACTUAL)(CUALQUIER_INDICE)(4) = datos(0)
            Return True
        End SyncLock
    End Function
#End Region

#Region "Servidor"
    ''' <summary>Starts listening on 127.0.0.1:puerto (0 = a free port, see Puerto) and returns at once.</summary>
    Public Sub Iniciar(Optional puerto As Integer = 0)
        _servidor = New TcpListener(IPAddress.Loopback, puerto)
        _servidor.Start()
        _Puerto = CType(_servidor.LocalEndpoint, IPEndPoint).Port
        Dim hilo As New Thread(AddressOf Aceptar) With {.IsBackground = True}
        hilo.Start()
        Imprimir("Sustituto del equipo de pesaje en 127.0.0.1:" & _Puerto & ", dirección " & Direccion & ", API " & Api)
    End Sub

    Public Sub Detener()
        _detener = True
        If _servidor IsNot Nothing Then _servidor.Stop()
    End Sub

    Private Sub Aceptar()
        While Not _detener
            Try
                Dim cliente As TcpClient = _servidor.AcceptTcpClient()
                Dim hilo As New Thread(Sub() Atender(cliente)) With {.IsBackground = True}
                hilo.Start()
            Catch ex As Exception
                If Not _detener Then Imprimir("Error al aceptar: " & ex.Message)
            End Try
        End While
    End Sub

    Private Sub Atender(cliente As TcpClient)
        Imprimir("Cliente conectado: " & cliente.Client.RemoteEndPoint.ToString)
        Dim flujo As NetworkStream = cliente.GetStream()
        Dim bloqueoEnvio As New Object
        Dim enviar As Action(Of Trama) = Sub(t)
                                             SyncLock bloqueoEnvio
                                                 flujo.Write(t.TramaBytes, 0, t.TramaBytes.Length)
                                             End SyncLock
                                         End Sub
        ' The device sends its current weight unasked, as EInfo's display expects.
        Dim temporizador As New Threading.Timer(Sub()
                                          Try
                                              enviar(Trama.Crear(Direccion, 1, 1, 0, 0, CMD_PESO_ACTUAL, 0, String.Empty, Leer(CMD_PESO_ACTUAL, 0)))
                                              enviar(Trama.Crear(Direccion, 1, 1, 0, 0, 9, 0, String.Empty, Leer(9, 0)))
                                              enviar(Trama.Crear(Direccion, 1, 1, 0, 0, 8, 0, String.Empty, Leer(8, 0)))
                                          Catch
                                          End Try
                                      End Sub, Nothing, PERIODO_PESO, PERIODO_PESO)
        Dim recibido As New List(Of Byte)
        Dim f0Pendiente As Boolean = False
        Dim buffer(255) As Byte
        Try
            While Not _detener
                Dim n As Integer = flujo.Read(buffer, 0, buffer.Length)
                If n <= 0 Then Exit While
                For k As Integer = 0 To n - 1
                    Dim c As Byte = buffer(k)
                    ' Same framing as AnalizadorTrama: F0 starts, F0 F0 is a data F0, 12 bytes end.
                    If recibido.Count = 0 Then
                        If c = INICIO Then recibido.Add(c)
                        Continue For
                    End If
                    If f0Pendiente Then
                        f0Pendiente = False
                        If c <> INICIO Then
                            recibido.Clear()
                            recibido.Add(INICIO)
                        End If
                        recibido.Add(c)
                    ElseIf c = INICIO Then
                        f0Pendiente = True
                        Continue For
                    Else
                        recibido.Add(c)
                    End If
                    If recibido.Count = 12 Then
                        For Each respuesta As Trama In Responder(recibido.ToArray)
                            enviar(respuesta)
                        Next
                        recibido.Clear()
                    End If
                Next
            End While
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        Finally
            temporizador.Dispose()
            cliente.Close()
            Imprimir("Cliente desconectado")
        End Try
    End Sub

    ''' <summary>Answers one de-stuffed 12-byte frame. Prints one line per request.</summary>
    Public Function Responder(bytes As Byte()) As List(Of Trama)
        Dim respuestas As New List(Of Trama)
        Dim red As New CapaRed(bytes)
        Dim apl As New CapaAplicacion(bytes)
        Dim cmd As Integer = apl.Comando
        Dim indice As Integer = CInt(apl.Indice)
        Dim lectura As Boolean = (apl.CodigoOperacion.Orden = CodigoOperacion.OrdenCodigoOperacionEnum.Lectura)
        Dim linea As String = String.Format("{0} cmd={1} idx={2} de={3} a={4} datos={5}", If(lectura, "R", "W"), cmd, indice,
                                            red.DirOrigen, red.DirDestino, BitConverter.ToString(apl.Datos))
        Dim dir As Byte = Direccion
        If (red.CalculateCheksum() Xor apl.CalculateCheksum()) <> bytes(1) Then
            Imprimir(linea & " -> checksum erróneo, ignorada")
        ElseIf red.DirDestino <> dir AndAlso red.DirDestino <> BROADCAST Then
            Imprimir(linea & " -> otra dirección, ignorada")
        ElseIf lectura Then
            Dim valor As Byte() = Leer(cmd, indice)
            If valor Is Nothing Then
                respuestas.Add(Trama.Crear(dir, CByte(red.DirOrigen), 1, 0, 1, CShort(cmd), CShort(indice), String.Empty, New Byte(4) {}))
                Imprimir(linea & " -> ERR (comando desconocido)")
            Else
                respuestas.Add(Trama.Crear(dir, CByte(red.DirOrigen), 1, 0, 0, CShort(cmd), CShort(indice), String.Empty, valor))
                ' The heartbeat also carries the serial number at index 2.
                If cmd = CMD_HEARTBEAT AndAlso indice = 0 Then respuestas.Add(Trama.Crear(dir, CByte(red.DirOrigen), 1, 0, 0, CMD_HEARTBEAT, 2, String.Empty, Leer(CMD_HEARTBEAT, 2)))
                Imprimir(linea & " -> " & BitConverter.ToString(valor))
            End If
        Else
            If Escribir(cmd, indice, apl.Datos) Then
                respuestas.Add(Trama.Crear(dir, CByte(red.DirOrigen), 0, 0, 0, CShort(cmd), CShort(indice), String.Empty, apl.Datos))
                Imprimir(linea & " -> guardado")
            Else
                respuestas.Add(Trama.Crear(dir, CByte(red.DirOrigen), 0, 0, 1, CShort(cmd), CShort(indice), String.Empty, New Byte(4) {}))
                Imprimir(linea & " -> ERR (comando desconocido)")
            End If
        End If
        Return respuestas
    End Function

    Private Shared ReadOnly _bloqueoConsola As New Object
    Private Shared Sub Imprimir(linea As String)
        SyncLock _bloqueoConsola
            Console.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff") & " " & linea)
        End SyncLock
    End Sub
#End Region

End Class
