' Reads raw bytes from a serial port or a TCP client on a BackgroundWorker, reassembles them into
' 12-byte frames and hands each one to the connection and the device manager. Iniciar attaches the
' polling loop matching the transport set by the constructor, then starts the worker and a
' heartbeat timer; Parar cancels both. The loop feeds ComprobarDatos, which keeps a partial frame
' in _tmpTrama and cInicioCount between reads, and each finished frame crosses to GenerarTrama
' through ReportProgress.
Imports System.Threading

Friend Class AnalizadorTrama
  Private _conexion As Comunicacion.Conexion
  Private _contTramasTotal As Long
  Private _contadorTramasValidas As Long
  Private _tipo As Comunicacion.Conexion.TipoConexionEnum
  Private _sp As OpenNETCF.IO.Ports.SerialPort
  Private _socket As System.Net.Sockets.TcpClient
  Private _timerSendHB As System.Windows.Forms.Timer
  Private _tmpTrama As List(Of Byte)
  ''' <summary>
  ''' 1 while a start code seen inside a frame waits for its pair, otherwise 0; kept across reads so
  ''' an escaped pair split between two chunks still decodes.
  ''' </summary>
  Private cInicioCount As Integer
  Private _gestorDispositivos As Dispositivos.GestorDispositivos
  Private _TramasWorker As New System.ComponentModel.BackgroundWorker
  ''' <summary>
  ''' The polling loops set this True whenever a poll finds no pending bytes, so it reflects an idle
  ''' line at the last check.
  ''' </summary>
  Private _conexionPerdida As Boolean = False

#Region "Inicializadores"
  ''' <summary>
  ''' Shared setup for both transports: progress reports go to GenerarTrama, and the timer calls
  ''' MandarHeartBeat every 4500 ms once Iniciar starts it.
  ''' </summary>
  Private Sub New(ByRef gestorDispositivos As Dispositivos.GestorDispositivos, _
                  ByRef conexion As Comunicacion.Conexion)
    _TramasWorker.WorkerSupportsCancellation = True
    _TramasWorker.WorkerReportsProgress = True
    AddHandler _TramasWorker.ProgressChanged, AddressOf GenerarTrama
    _gestorDispositivos = gestorDispositivos
    _tmpTrama = New List(Of Byte)
    cInicioCount = 0
    _timerSendHB = New System.Windows.Forms.Timer
    _timerSendHB.Interval = 4500
    AddHandler _timerSendHB.Tick, AddressOf MandarHeartBeat
    _conexion = conexion
    Debug.WriteLine("Protocolo-> Iniciando el alnalizador de tramas...")
  End Sub

  Friend Sub New(ByRef gestorDispositivo As Dispositivos.GestorDispositivos, _
                  ByRef conexion As Comunicacion.Conexion, _
                  ByRef SerialPort As OpenNETCF.IO.Ports.SerialPort)
    Call Me.New(gestorDispositivo, conexion)
    _tipo = Comunicacion.Conexion.TipoConexionEnum.SerialPort
    _sp = SerialPort
  End Sub

  Friend Sub New(ByRef gestorDispositivo As Dispositivos.GestorDispositivos, _
                    ByRef conexion As Comunicacion.Conexion, _
                    ByRef socket As System.Net.Sockets.TcpClient)
    Call Me.New(gestorDispositivo, conexion)
    _tipo = Comunicacion.Conexion.TipoConexionEnum.IPv4
    _socket = socket
  End Sub
#End Region

  Friend ReadOnly Property ConexionPerdida() As Boolean
    Get
      Return _conexionPerdida
    End Get
  End Property

  Friend ReadOnly Property RxTramasValidas() As Long
    Get
      Return _contadorTramasValidas
    End Get
  End Property

  Friend ReadOnly Property RxTramasTotal() As Long
    Get
      Return _contTramasTotal
    End Get
  End Property

  Friend ReadOnly Property SerialPortName() As String
    Get
      If Not IsNothing(_sp) Then
        Return _sp.PortName
      End If
      Return String.Empty
    End Get
  End Property

  Friend ReadOnly Property TipoDeConexion() As Comunicacion.Conexion.TipoConexionEnum
    Get
      Return _tipo
    End Get
  End Property

  ''' <summary>
  ''' Gives the remote address while connected, and an empty string with no connected socket.
  ''' </summary>
  Friend ReadOnly Property SocketDstIP() As String
    Get
      If Not IsNothing(_socket) Then
        SyncLock _socket
          If _socket.Connected Then
            Return CType(_socket.Client.RemoteEndPoint, System.Net.IPEndPoint).Address.ToString
          End If
        End SyncLock
      End If
      Return String.Empty
    End Get
  End Property

  Friend ReadOnly Property SocketDstPort() As Integer
    Get
      If Not IsNothing(_socket) Then
        SyncLock _socket
          If _socket.Connected Then Return CType(_socket.Client.RemoteEndPoint, System.Net.IPEndPoint).Port
        End SyncLock
      End If
      Return Nothing
    End Get
  End Property

  Friend ReadOnly Property Listening() As Boolean
    Get
      Return _TramasWorker.IsBusy
    End Get
  End Property

  Friend Sub Iniciar()
    If Not Listening Then
      MandarHeartBeat()
      If _tipo = Comunicacion.Conexion.TipoConexionEnum.IPv4 Then
        ' Removing before adding leaves one subscription of this loop, so repeated Iniciar/Parar
        ' cycles do not attach extra copies of it.
        RemoveHandler _TramasWorker.DoWork, AddressOf ComprobarBufferSocket
        AddHandler _TramasWorker.DoWork, AddressOf ComprobarBufferSocket
      ElseIf _tipo = Comunicacion.Conexion.TipoConexionEnum.SerialPort Then
        RemoveHandler _TramasWorker.DoWork, AddressOf ComprobarBufferSerialPort
        AddHandler _TramasWorker.DoWork, AddressOf ComprobarBufferSerialPort
      End If
      _TramasWorker.RunWorkerAsync()
      If Not IsNothing(_timerSendHB) Then _timerSendHB.Start()
    End If
  End Sub

  Friend Sub Parar()
    If Listening Then
      _TramasWorker.CancelAsync()
      If Not IsNothing(_timerSendHB) Then _timerSendHB.Stop()
      ' Waits at most 5 × 20 ms = 100 ms; if the worker is still busy after that, Parar returns
      ' anyway.
      Dim i As Integer = 0
      While _TramasWorker.IsBusy And i < 5
        i += 1
        Thread.Sleep(20)
      End While
    End If
  End Sub

  ''' <summary>
  ''' Runs on the worker thread: drains everything the port holds in one read, passes it to
  ''' ComprobarDatos, and sleeps 10 ms when the port is empty.
  ''' </summary>
  Private Sub ComprobarBufferSerialPort(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
    Do Until _TramasWorker.CancellationPending
      If IsNothing(_sp) Then Exit Do
      _conexionPerdida = _sp.BytesToRead = 0
      If _sp.BytesToRead > 0 Then
        Try
          Dim cant As Integer = _sp.BytesToRead
          Dim b(cant - 1) As Byte
          Dim leidos As Integer = _sp.Read(b, 0, cant)
          ' Read may return fewer bytes than reported; trimming keeps unread zero bytes out of the
          ' parser. E.g. 8 reported and 5 read leave 5 bytes.
          If leidos < cant Then ReDim Preserve b(leidos - 1)
          ComprobarDatos(b)
        Catch ex As Exception
          If Debugger.IsAttached Then Debugger.Break()
        End Try
      Else
        Thread.Sleep(10)
      End If
    Loop
    e.Cancel = True
  End Sub

  Private Sub ComprobarBufferSocket(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
    Do Until _TramasWorker.CancellationPending
      Dim conect As Integer = -1
      If Not IsNothing(_socket) Then
        If _socket.Connected Then conect = 0
      End If
      ' conect stays -1 (True) unless a connected socket is found, so a missing or disconnected
      ' client ends the loop.
      If conect Then Exit Do
      _conexionPerdida = _socket.Available = 0
      If _socket.Available > 0 Then
        Dim cant As Integer = _socket.Available
        Dim netS As System.Net.Sockets.NetworkStream = Nothing
        netS = _socket.GetStream
        If netS.CanRead Then
          Dim b(cant - 1) As Byte
          netS.Read(b, 0, cant)
          ComprobarDatos(b)
        End If
      Else
        Thread.Sleep(10)
      End If
    Loop
    e.Cancel = True
  End Sub

  ''' <summary>
  ''' Sends a frame from the PC address to the broadcast address with fixed arguments and five zero
  ''' data bytes; Iniciar sends one at once, then the timer repeats it.
  ''' </summary>
  Private Sub MandarHeartBeat()
    _conexion.EnviarTrama(Tramas.Trama.Crear(Comunicacion.Parametros.DirPC, _
                                             Comunicacion.Parametros.Broadcast, _
                                             1, _
                                             1, _
                                             0, _
                                             1, _
                                             0, _
                                             String.Empty, _
                                             {0, 0, 0, 0, 0}, _
                                             True))
  End Sub

  ''' <summary>
  ''' CodInicio opens a frame. Inside a frame, two consecutive CodInicio bytes stand for one literal
  ''' CodInicio. A lone CodInicio followed by another byte starts a new frame and discards what was
  ''' collected. Bytes outside a frame are dropped.
  ''' </summary>
  Private Sub ComprobarDatos(ByVal datos() As Byte)
    For i As Integer = 0 To datos.Length - 1
      If _tmpTrama.Count = 0 And datos(i) = Comunicacion.Parametros.CodInicio Then
        _tmpTrama.Add(datos(i))
      ElseIf _tmpTrama.Count > 0 And datos(i) = Comunicacion.Parametros.CodInicio Then
        If cInicioCount = 0 Then
          cInicioCount += 1
        Else
          _tmpTrama.Add(datos(i))
          cInicioCount = 0
        End If
      ElseIf _tmpTrama.Count > 0 And datos(i) <> Comunicacion.Parametros.CodInicio Then
        If cInicioCount = 0 Then
          _tmpTrama.Add(datos(i))
        Else
          ' A held start code followed by a different byte restarts the frame. E.g. collected [S,
          ' 5, 7], then S, 9 gives [S, 9].
          _tmpTrama.Clear()
          _tmpTrama.Add(Comunicacion.Parametros.CodInicio)
          _tmpTrama.Add(datos(i))
          cInicioCount = 0
        End If
      End If
      ' A frame is a fixed 12 bytes including its start code. The array copy is made before Clear,
      ' so the bytes reported to GenerarTrama do not change when the list is reused.
      If _tmpTrama.Count = 12 Then
        Dim lTrama() As Byte = _tmpTrama.ToArray
        _TramasWorker.ReportProgress(100, lTrama)
        _tmpTrama.Clear()
      End If
    Next
  End Sub

  ''' <summary>
  ''' Wraps the bytes in a Trama tagged with its source (port name, or "address: port"), counts
  ''' every frame and the CRC-valid ones, then notifies the connection before the device manager.
  ''' </summary>
  Private Sub GenerarTrama(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
    Dim btrama As Byte() = e.UserState
    Dim ltrama As Tramas.Trama = Nothing
    If _tipo = Comunicacion.Conexion.TipoConexionEnum.SerialPort Then
      ltrama = New Tramas.Trama(btrama, _sp.PortName)
    Else
      ltrama = New Tramas.Trama(btrama, SocketDstIP & ": " & SocketDstPort.ToString)
    End If
    If ltrama.IsCRCOk Then
      _contadorTramasValidas += 1
    End If
    _contTramasTotal += 1
    If Not IsNothing(ltrama) Then
      _conexion.OnTramaCompleta(ltrama)
      _gestorDispositivos.GestionarNuevaTramaRecibida(ltrama, _conexion)
    End If
  End Sub

  Friend Sub ResetContadores()
    _contadorTramasValidas = 0
    _contTramasTotal = 0
  End Sub

End Class
