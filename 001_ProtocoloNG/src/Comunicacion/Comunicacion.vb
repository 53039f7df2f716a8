' Manages the protocol's serial and TCP connections through one shared instance obtained from
' GetInstance. The Conectar overloads open a port or socket, reject duplicates by connection name,
' and pass each new Conexion to OnConexionEstablecida. That method lists it, raises
' NuevaConexionEstablecida if ThrowEvents is set, and calls Iniciar, while OnConexionTerminada
' removes it again. Serial auto-detection runs on a BackgroundWorker that probes ports, reports
' each port name as ComprobandoPuertoSerie, and finishes with AutoConectarFinalizado. Reads and
' changes of the connection list lock on the list object itself.
Imports ProtocoloNG.Dispositivos
Imports ProtocoloNG.Delegates
Imports ProtocoloNG.Comunicacion
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports OpenNETCF.IO.Ports
Imports System.IO.Ports


Namespace Comunicacion

        Public Class Comunicacion
            Implements IDisposable

#Region ">> Atributos <<"
            ''' <summary>
            ''' The single shared instance is created lazily by GetInstance, and the private
            ''' constructor stops other code from creating another.
            ''' </summary>
            Private Shared _comunicacion As Comunicacion

            ''' <summary>
            ''' The list of live connections. Entries are added only in OnConexionEstablecida and
            ''' removed only in OnConexionTerminada, and each read or change of its contents in this
            ''' class locks on this list object.
            ''' </summary>
            Private _listaConexiones As New List(Of Conexion)
            Private Events As New System.ComponentModel.EventHandlerList
            ''' <summary>
            ''' These hold the result of the last auto-detection. BuscarConexionValida writes them
            ''' on the worker thread, and AutoDetectarFinalizado reads them when the worker
            ''' completes.
            ''' </summary>
            Private _autoDetectarCorrecto As Boolean = False
            Private _autoDetectarComPort As String = String.Empty
            Private _AutoDetectarWorker As New BackgroundWorker

#End Region

#Region ">> Eventos <<"
            Public Event NuevaConexionEstablecida As ProtocoloNG.Delegates.ConexionEventHandler
            Public Event ConexionTerminada As ProtocoloNG.Delegates.ConexionEventHandler
            Public Event AutoConectarFinalizado As ProtocoloNG.Delegates.AutoDetectarEventHandler
            Public Event ComprobandoPuertoSerie As ProtocoloNG.Delegates.ComunicacionEventHandler
#End Region

#Region ">> Propiedades <<"

            ''' <summary>
            ''' The defaults are 19200 baud, 8 data bits, no parity, one stop bit and no handshake.
            ''' CrearPuertoSerie copies them into each port it builds, so changing them affects only
            ''' ports created afterwards.
            ''' </summary>
            Public Property DefaultSerialPortParity As System.IO.Ports.Parity = System.IO.Ports.Parity.None
            Public Property DefaultSerialPortHandShake As System.IO.Ports.Handshake = System.IO.Ports.Handshake.None
            Public Property DefaultSerialPortBaundRate As Integer = 19200
            Public Property DefaultSerialPortReadTimeOut As Integer = 10000
            Public Property DefaultSerialPortWriteTimeOut As Integer = 10000
            Public Property DefaultSerialPortDataBits As Integer = 8
            Public Property DefaultSerialPortStopbits As System.IO.Ports.StopBits = System.IO.Ports.StopBits.One

            ''' <summary>
            ''' This returns the internal list itself, not a copy, so a caller that enumerates it
            ''' while connections open or close should lock on it as this class does.
            ''' </summary>
            Public ReadOnly Property Conexiones As List(Of Conexion)
                Get
                    Return _listaConexiones
                End Get
            End Property

            ''' <summary>
            ''' Each call builds a fresh list, locking the connection list and then each
            ''' connection's Dispositivos list in turn. The returned list therefore does not change
            ''' when connections come and go.
            ''' </summary>
            Public ReadOnly Property Dispositivos As List(Of ProtocoloNG.Dispositivos.Dispositivo)
                Get
                    Dim listaDispositivos As New List(Of ProtocoloNG.Dispositivos.Dispositivo)

                    SyncLock _listaConexiones
                        For cnn As Integer = 0 To _listaConexiones.Count - 1
                            SyncLock _listaConexiones(cnn).Dispositivos
                                listaDispositivos.AddRange(_listaConexiones(cnn).Dispositivos)
                            End SyncLock
                        Next
                    End SyncLock

                    Return listaDispositivos
                End Get
            End Property
#End Region

#Region ">> Metodos <<"
            ''' <summary>
            ''' The outer test skips the lock once the instance exists, and the inner test stops two
            ''' threads that both passed the outer test from each creating an instance.
            ''' </summary>
            Public Shared Function GetInstance() As Comunicacion
                If (_comunicacion Is Nothing) Then
                    SyncLock (syncroot)
                        If (IsNothing(_comunicacion)) Then
                            _comunicacion = New Comunicacion
                        End If
                    End SyncLock
                End If
                Return _comunicacion
            End Function

            Private Shared syncroot As New Object()
            ''' <summary>
            ''' DoWork runs the port scan off the caller's thread, ProgressChanged turns each
            ''' reported port name into ComprobandoPuertoSerie, and RunWorkerCompleted raises
            ''' AutoConectarFinalizado.
            ''' </summary>
            Private Sub New()
                _AutoDetectarWorker.WorkerSupportsCancellation = True
                _AutoDetectarWorker.WorkerReportsProgress = True
                AddHandler _AutoDetectarWorker.DoWork, AddressOf BuscarConexionValida
                AddHandler _AutoDetectarWorker.ProgressChanged, AddressOf OnComprandoNuevoPuerto
                AddHandler _AutoDetectarWorker.RunWorkerCompleted, AddressOf AutoDetectarFinalizado
            End Sub

            Public Function ObtenerPuertosSerieDisponibles() As ReadOnlyCollection(Of String)
                Return My.Computer.Ports.SerialPortNames
            End Function

            ''' <summary>
            ''' This only builds and configures the port; the private Conectar overload opens it
            ''' later.
            ''' </summary>
            Public Function CrearPuertoSerie(ByVal ComPort As String) As OpenNETCF.IO.Ports.SerialPort
                Dim port As New OpenNETCF.IO.Ports.SerialPort()
                port.PortName = ComPort
                port.BaudRate = DefaultSerialPortBaundRate
                port.Parity = DefaultSerialPortParity
                port.DataBits = DefaultSerialPortDataBits
                port.StopBits = DefaultSerialPortStopbits
                port.Handshake = DefaultSerialPortHandShake
                port.DtrEnable = True
                port.RtsEnable = True
                Return port
            End Function

            Public Function Conectar(ByVal SerialPort As OpenNETCF.IO.Ports.SerialPort) As Conexion
                ' While auto-detection runs, its probe loop is opening and closing these ports, so
                ' manual serial connects return Nothing. The worker calls the private overload
                ' directly, which has no busy check.
                If (_AutoDetectarWorker.IsBusy) Then Return Nothing Else Return Conectar(SerialPort, True)
            End Function

            ''' <summary>
            ''' The port is built from the Default properties and then goes through the same busy
            ''' check and duplicate rules.
            ''' </summary>
            Public Function Conectar(ByVal comPort As String) As Conexion
                Return Conectar(CrearPuertoSerie(comPort))
            End Function

            Public Function Conectar(ByVal IP As String, ByVal Port As Integer) As Conexion
                System.Diagnostics.Debug.WriteLine("Protocolo-> Entrando en el metodo para intentar conectar por tcp/ip")

                Dim newCnn As Conexion = Nothing
                Dim newSocket As Net.Sockets.TcpClient = Nothing
                Dim AlreadyExists As Boolean = False

                SyncLock _listaConexiones
                    For Each cnn As Conexion In _listaConexiones
                        ' A TCP connection is named "IP:Port", so IP "h" with Port 5000 is
                        ' compared with "h:5000". A match returns Nothing, not the existing
                        ' connection.
                        If (cnn.Tipo = Conexion.TipoConexionEnum.IPv4) AndAlso (cnn.Nombre.Equals(IP & ":" & CStr(Port))) Then
                            AlreadyExists = True
                        End If
                    Next cnn
                End SyncLock

                If AlreadyExists Then Return newCnn

                newSocket = New System.Net.Sockets.TcpClient
                Dim result As IAsyncResult = newSocket.BeginConnect(IP, Port, Nothing, Nothing)
                ' Waits at most 1000 ms; if the connect takes longer or is refused, Nothing is returned.
                Dim success As Boolean = result.AsyncWaitHandle.WaitOne(1000, False)
                ' EndConnect throws if the attempt finished but failed, for example when the
                ' connection is refused. Catching it sends that case down the same failure path as
                ' a timeout.
                If success Then Try : newSocket.EndConnect(result) : Catch ex As Exception : success = False : End Try
                If Not success Then
                    System.Diagnostics.Debug.WriteLine("Protocolo-> Cerrando el socket...")
                    If Not IsNothing(newSocket) Then newSocket.Close()
                Else
                    newCnn = New Conexion(newSocket)
                    OnConexionEstablecida(newCnn)
                End If
                Return newCnn
            End Function

            Public Sub Cerrar(ByVal cnn As Conexion)
                cnn.Cerrar()
            End Sub

            Public Sub CerrarTodasConexiones()
                If Not IsNothing(_listaConexiones) Then
                    SyncLock _listaConexiones
                        ' Walking from the last index down keeps the indices still to visit valid
                        ' if closing a connection removes it from this list through
                        ' OnConexionTerminada on the same thread. SyncLock lets the thread that
                        ' already holds the lock enter it again.
                        For cnn As Integer = (_listaConexiones.Count - 1) To 0 Step -1
                            _listaConexiones(cnn).Cerrar()
                        Next
                    End SyncLock
                End If
            End Sub

            ''' <summary>
            ''' Pausing closes the connection. It returns True only for a connection that is
            ''' listening, and False for Nothing or a connection that is not listening.
            ''' </summary>
            Public Function Pausar(ByVal cnn As Conexion) As Boolean
                If Not IsNothing(cnn) AndAlso cnn.Listening Then
                    cnn.Cerrar()
                    Return True
                End If
                Return False
            End Function

            ''' <summary>
            ''' Resuming reconnects by the stored name instead of reopening cnn: a serial name goes
            ''' to Conectar(comPort), and "IP:Port" is split back into host and port. The new
            ''' Conexion is registered as usual but not returned, and True is returned even if that
            ''' reconnect gave Nothing.
            ''' </summary>
            Public Function Reanudar(ByVal cnn As Conexion) As Boolean
                If Not IsNothing(cnn) AndAlso (Not cnn.Listening) Then
                    If (cnn.Tipo = Conexion.TipoConexionEnum.SerialPort) Then
                        Conectar(cnn.Nombre)
                    Else
                        Dim res() As String = cnn.Nombre.Split(":"c)
                        ' A name that does not split into exactly two parts is not reconnected,
                        ' and CInt throws if the port part is not numeric.
                        If (res.Length = 2) Then
                            Conectar(res(0), CInt(res(1)))
                        End If
                    End If
                    Return True
                End If
                Return False
            End Function

            Public Sub ConectarComPortAutomatico()
                ' BackgroundWorker throws InvalidOperationException if a scan is already running.
                ' The result arrives later through AutoConectarFinalizado.
                _AutoDetectarWorker.RunWorkerAsync()
            End Sub

#End Region

#Region ">> Eventos <<"

            Private Sub OnComprandoNuevoPuerto(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
                ' UserState carries the port name that BuscarConexionValida passed to
                ' ReportProgress.
                RaiseEvent ComprobandoPuertoSerie(Me, New ComunicacionEventArgs(CStr(e.UserState)))
            End Sub

            Private Function Conectar(ByVal SerialPort As OpenNETCF.IO.Ports.SerialPort, ByVal ThrowEvent As Boolean) As Conexion
                System.Diagnostics.Debug.WriteLine("Protocolo-> Entrando en el metodo que inicia la comunicación por serial port...")
                Dim newCnn As Conexion = Nothing

                Dim exist As Boolean = False
                ' The port must be among those the system currently lists, compared
                ' case-insensitively, so "com3" matches "COM3". Otherwise Nothing is returned.
                For Each sp As String In ObtenerPuertosSerieDisponibles
                    If (sp.ToUpper = SerialPort.PortName.ToUpper) Then
                        exist = True
                        Exit For
                    End If
                Next
                If Not exist Then Return newCnn

                SyncLock _listaConexiones
                    For Each cnn As Conexion In _listaConexiones
                        ' Serial connections are compared with the upper-cased port name, so an
                        ' existing connection is found only if its Nombre is stored in upper case.
                        If (cnn.Tipo = Conexion.TipoConexionEnum.SerialPort) AndAlso (cnn.Nombre = SerialPort.PortName.ToUpper) Then Return newCnn
                    Next
                End SyncLock

                ' A port that is already open gives Nothing; only a port that this call opens
                ' becomes a connection.
                If SerialPort.IsOpen Then
                    Return newCnn
                Else
                    SerialPort.Open()
                End If

                If Not SerialPort.IsOpen Then
                    Return newCnn
                Else
                    newCnn = New Conexion(SerialPort)
                    ' This is set before OnConexionEstablecida so that it decides whether
                    ' NuevaConexionEstablecida is raised for this connection.
                    newCnn.ThrowEvents = ThrowEvent
                    OnConexionEstablecida(newCnn)
                    Return newCnn
                End If
            End Function

            Private Sub BuscarConexionValida()
                System.Diagnostics.Debug.WriteLine("Protocolo-> Buscando una conexion valida...")

                _autoDetectarCorrecto = False
                _autoDetectarComPort = String.Empty

                Dim newCnn As Conexion = Nothing

                ' Ports are probed from the last listed to the first, and the loop stops at the
                ' first one that yields a device. The port list is queried again on each pass.
                For icom As Integer = (ObtenerPuertosSerieDisponibles.Count - 1) To 0 Step -1
                    Dim com As String = ObtenerPuertosSerieDisponibles(icom)
                    ' The percentage is always 0; the port name travels as UserState to
                    ' OnComprandoNuevoPuerto.
                    _AutoDetectarWorker.ReportProgress(0, com)

                    ' ThrowEvent False keeps probe connections from raising
                    ' NuevaConexionEstablecida or ConexionTerminada, although they still appear in
                    ' Conexiones while open.
                    newCnn = Me.Conectar(CrearPuertoSerie(com), False)

                    If (Not IsNothing(newCnn)) Then
                        ' The connection gets 1.5 s to find devices before they are counted, so a
                        ' device that answers later leaves this port counted as empty.
                        System.Threading.Thread.Sleep(1500)

                        If newCnn.Dispositivos.Count > 0 Then
                            _autoDetectarCorrecto = True
                            _autoDetectarComPort = com
                        End If

                        ' The probe is closed even on success, so a caller that wants the detected
                        ' port must connect again to the name carried by AutoConectarFinalizado.
                        newCnn.Cerrar()

                        If _autoDetectarCorrecto Then
                            Exit For
                        End If
                    End If
                Next icom
            End Sub

            Private Sub AutoDetectarFinalizado()
                ' If no port yielded a device, including when no ports are listed, this reports
                ' False with an empty port name.
                RaiseEvent AutoConectarFinalizado(Me, New AutoDetectarEventArgs(_autoDetectarCorrecto, _autoDetectarComPort))
            End Sub

            ''' <summary>
            ''' The connection is listed before NuevaConexionEstablecida handlers run, and
            ''' Iniciar(True) is called only after those handlers return.
            ''' </summary>
            Private Sub OnConexionEstablecida(ByVal conex As Conexion)
                SyncLock _listaConexiones
                    _listaConexiones.Add(conex)
                End SyncLock

                If conex.ThrowEvents Then
                    System.Diagnostics.Debug.WriteLine("Protocolo-> Lanzando evento de conexion establecida...")
                    RaiseEvent NuevaConexionEstablecida(Me, New ConexionEventArgs(conex))
                End If

                conex.Iniciar(True)
            End Sub

            ''' <summary>
            ''' This is Friend so other code in the assembly can report a finished connection. The
            ''' connection is removed before ConexionTerminada is raised, and the event is raised
            ''' only for connections with ThrowEvents set.
            ''' </summary>
            Friend Sub OnConexionTerminada(ByVal conex As Conexion)
                SyncLock _listaConexiones
                    _listaConexiones.Remove(conex)
                End SyncLock

                If conex.ThrowEvents Then
                    System.Diagnostics.Debug.WriteLine("Protocolo-> Lanzando evento de conexion terminada...")
                    RaiseEvent ConexionTerminada(Me, New ConexionEventArgs(conex))
                End If
            End Sub

#Region " IDisposable Support "
            'To detect redundant calls
            Private disposedValue As Boolean

            ' IDisposable
            Protected Overridable Sub Dispose(ByVal disposing As Boolean)
                If Not Me.disposedValue Then
                    ' Only an explicit Dispose closes the connections, since there is no
                    ' finalizer. After disposal, GetInstance still returns this same instance.
                    If disposing Then
                        CerrarTodasConexiones()
                    End If
                End If
                Me.disposedValue = True
            End Sub

            ' This code added by Visual Basic to correctly implement the disposable pattern.
            Public Sub Dispose() Implements IDisposable.Dispose
                ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
                Dispose(True)
                GC.SuppressFinalize(Me)
            End Sub
#End Region

#End Region

        End Class
End Namespace
