Imports System.ComponentModel
Imports System.Net
Imports System.Net.Sockets
Imports OpenNETCF.IO.Ports
Imports System.Threading
Imports System.Timers

Namespace Comunicacion
''' <summary>
''' Holds one serial or TCP link. The analyzer does the receiving and the device manager tracks
''' devices, and both are built with this instance so they can report back through the Friend On*
''' methods.
''' </summary>
Public Class Conexion

#Region "Declaraciones"
    Private _syncroot As New Object
    Private _gestorDispositivos As Dispositivos.GestorDispositivos
    Private _analizador As AnalizadorTrama = Nothing

    Private WithEvents _sp As SerialPort = Nothing
    Private _socket As TcpClient = Nothing
    Private _nombreIP As String = String.Empty

    Private _tipo As TipoConexionEnum

    ''' <summary>
    ''' Variables que miden la cantidad de tramas por segundo recibidas
    ''' </summary>
    ''' <remarks></remarks>

    ''' <summary>
    ''' Cantidad de tramas por Segundo Actual
    ''' </summary>
    ''' <remarks></remarks>
    Private _cantTrxSeg As Integer = 0

    ''' <summary>
    ''' Cantidad de tramas por Segundo Temporal
    ''' </summary>
    ''' <remarks></remarks>
    Private _tmpCantTrxSeg As Integer = 0

    ''' <summary>
    ''' Tramas Enviadas
    ''' </summary>
    ''' <remarks></remarks>
    Private _tramasEnviadas As Integer = 0

    ''' <summary>
    ''' Timer que comprobara el numero de tramas por segundo
    ''' </summary>
    ''' <remarks></remarks>
    Private _timerTramasRxSeg As New System.Timers.Timer

    ''' <summary>
    ''' Estado de la cola de tramas
    ''' </summary>
    ''' <remarks></remarks>
    Private _isEmpty As Boolean = True

    ''' <summary>
    ''' Hilo que actualiza el numero de tramas por segundo
    ''' </summary>
    ''' <remarks></remarks>
    Private _bwTramasRx As New BackgroundWorker

#End Region

#Region "Eventos Publicos"
    ''' <summary>
    ''' Evento que indica el encuentro de un nuevo dispositivo
    ''' </summary>
    ''' <remarks></remarks>
    Public Event NuevoDispositivoEncontrado As Delegates.DispositivoEventHandler

    ''' <summary>
    ''' Evento que indica que ha sido recibida una trama completa
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TramaCompleta As Delegates.TramaEventHandler

    ''' <summary>
    ''' Evento que indica que un dispositivo ha sido desconectado. Solo lanza la desconexion 1 vez
    ''' </summary>
    ''' <remarks></remarks>
    Public Event DispositivoDesconectado As Delegates.DispositivoEventHandler

    ''' <summary>
    ''' Evento que indica que un dispositivo ha sido conectado
    ''' </summary>
    ''' <remarks></remarks>
    Public Event DispositivoConectado As Delegates.DispositivoEventHandler
    Public Event ConexionIniciada As Delegates.ConexionEventHandler
    Public Event ConexionPausada As Delegates.ConexionEventHandler
    Public Event TramasRxSegChanged As Delegates.ConexionEventHandler
    Public Event IsEmptyChanged As Delegates.ConexionEventHandler
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Proxy para acceder a la propiedad DispositivoDesconectadoTimeOut del GestorDispositivo
    ''' </summary>
    ''' <remarks></remarks>
    Public Property DispositivoDesconectadoTimeOut() As Integer
        Get
            Return _gestorDispositivos.DispositivoDesconectadoTimeOut
        End Get
        Set(value As Integer)
            _gestorDispositivos.DispositivoDesconectadoTimeOut = value
        End Set
    End Property

    ''' <summary>
    ''' Indica si esta conexion debe lanzar los eventos hacia el exterior
    ''' Inicialmente se creo para no tener que crear metodos que comprobasen
    ''' el estado al llamar a los eventos externos desde el exterior. Al indicar
    ''' esta propiedad a FALSO en una conexion, no se lanzara ningun evento y se 
    ''' consigue incrementar la velocidad de procesamiento de la conexion.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Property ThrowEvents As Boolean = True

    Public ReadOnly Property IsEmpty As Boolean
        Get
            Return _isEmpty
        End Get
    End Property
    ''' <summary>
    ''' Proporciona el numero de tramas validas recibidas
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property RxTramasValidasCount As Long
        Get
            Return _analizador.RxTramasValidas
        End Get
    End Property

    ''' <summary>
    ''' Proporciona el numero de tramas (validas y no validas) detectadas por la conexion,
    ''' se incrementa 1 por cada trama
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property RxTramasTotalCount As Long
        Get
            Return _analizador.RxTramasTotal
        End Get
    End Property

    ''' <summary>
    ''' Listado de dispositivos encontrados
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Dispositivos As List(Of Dispositivos.Dispositivo)
        Get
            Return _gestorDispositivos.Dispositivos
        End Get
    End Property

    ''' <summary>
    ''' Tipo de conexion: SerialPort y TCP con direccion IPv4
    ''' </summary>
    ''' <remarks></remarks>
    Enum TipoConexionEnum
        SerialPort
        IPv4
    End Enum

    ''' <summary>
    ''' Tipo de conexion activa
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Tipo() As TipoConexionEnum
        Get
            Return _tipo
        End Get
    End Property

    ''' <summary>
    ''' Proporciona informacion de si se encuentra activa la escucha de esta conexion
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Listening As Boolean
        Get
            ' Only the constructors that take a port or socket create the analyzer, so without one
            ' the link reports not listening instead of failing.
            If IsNothing(_analizador) Then Return False
            Return _analizador.Listening
        End Get
    End Property

    ''' <summary>
    ''' Fecha en la que fue establecida la conexion
    ''' </summary>
    ''' <remarks></remarks>
    Public Property FechaConexionEstablecida As DateTime

    ''' <summary>
    ''' Proporciona el nombre de la conexion activa si es serialPort
    ''' o la direccion del host remoto si es IPv4
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Nombre() As String
        Get
            ' Si la conexion activa es SerialPort
            If Not IsNothing(_sp) AndAlso Tipo = TipoConexionEnum.SerialPort Then
                Return _sp.PortName

                ' Si la conexion activa es TCP
            ElseIf Not IsNothing(_socket) AndAlso _socket.Client.Connected AndAlso
                    Tipo = TipoConexionEnum.IPv4 Then
                Return DirectCast(_socket.Client.RemoteEndPoint, IPEndPoint).Address.ToString &
                    ":" & DirectCast(_socket.Client.RemoteEndPoint, IPEndPoint).Port

            End If

            ' A closed TCP link keeps the name it had, so Comunicacion.Reanudar can reconnect it.
            If Tipo = TipoConexionEnum.IPv4 Then Return _nombreIP
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Proporciona el numero de tramas enviadas
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property TramasEnviadasCount() As Integer
        Get
            Return _tramasEnviadas
        End Get
    End Property

    ''' <summary>
    ''' Proporcion el numeroo de tramas validas por segundo
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property TramasRxSeg() As Integer
        Get
            Return _cantTrxSeg
        End Get
    End Property

#End Region

#Region "Constructores"
    ''' <summary>
    ''' Setup shared by both public constructors. The worker has no DoWork handler, so each run
    ''' finishes at once and TramasTick runs on its completion.
    ''' </summary>
    Private Sub New()
        System.Diagnostics.Debug.WriteLine("Protocolo-> Creando nueva conexion...")
        Me.FechaConexionEstablecida = Date.Now
        _gestorDispositivos = New Dispositivos.GestorDispositivos(Me)

        ' Configuracion de los Eventos del BackGroundWorker 'bwTramasRx'
        _bwTramasRx.WorkerReportsProgress = True
        _bwTramasRx.WorkerSupportsCancellation = False
        AddHandler _bwTramasRx.RunWorkerCompleted, AddressOf TramasTick

        ' Configuracion de los Eventos del Timer '_timerTramasRxSeg'
        _timerTramasRxSeg.Interval = 1000
        ' The timer fires every 1000 ms, so the frames counted between two ticks give the rate per
        ' second. The timer is only enabled by Iniciar.
        AddHandler _timerTramasRxSeg.Elapsed, AddressOf IniciarWorker
    End Sub
    ''' <summary>
    ''' Constructor para Conexiones por puerto SerialPort
    ''' </summary>
    ''' <param name="serialPort">SerialPort sobre el que realizar la comunicacion</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal serialPort As SerialPort)
        Me.New()

        _sp = serialPort
        _tipo = TipoConexionEnum.SerialPort

        ' Configuracion de Eventos a SerialPort
        _analizador = New AnalizadorTrama(_gestorDispositivos, Me, _sp)
    End Sub

    ''' <summary>
    ''' Constructor para Conexiones por socket TCP/IPv4 remoto
    ''' </summary>
    ''' <param name="socket">Socket TCP remoto conectado al servidor SocketTCP</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal socket As TcpClient)
        Me.New()
        _socket = socket
        _tipo = TipoConexionEnum.IPv4
        _nombreIP = Nombre

        _analizador = New AnalizadorTrama(_gestorDispositivos, Me, socket)
    End Sub
#End Region

#Region "Public Thread Methods"
    Private Sub IniciarWorker()
        ' Si no esta ocupado => INICIARLO
        If _bwTramasRx.IsBusy = False Then
            _bwTramasRx.RunWorkerAsync()
        End If
    End Sub
#End Region

#Region "Basic Thread Methods"
#Region "Methods"
    ''' <summary>
    ''' Cuando termina el Thread, se actualiza el numero de tramas por segundo
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TramasTick(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        ' Actualizacion de la Info
        _cantTrxSeg = _tmpCantTrxSeg
        _tmpCantTrxSeg = 0

        ' Lanzar el Evento de Entrada de tramas
        RaiseEvent TramasRxSegChanged(Me, New Delegates.ConexionEventArgs(Me))

        ' Comprueba el estado de la colaTramas
        Dim bolEmpty As Boolean = False

        ' The link counts as empty only when no frames arrived in the last second and no devices
        ' are known, or there is no device manager.
        If (_cantTrxSeg = 0 And (IsNothing(_gestorDispositivos) OrElse _gestorDispositivos.Dispositivos.Count = 0)) Then
            bolEmpty = True
        End If

        ' IsEmptyChanged is raised only when the state flips, not on every tick.
        If Not bolEmpty = _isEmpty Then
            _isEmpty = bolEmpty
            RaiseEvent IsEmptyChanged(Me, New Delegates.ConexionEventArgs(Me))
        End If
    End Sub

    ''' <summary>
    ''' Proporciona la notificación de nueva TRAMA completa detectada
    ''' </summary>
    ''' <param name="tr"></param>
    ''' <remarks></remarks>
    Friend Sub OnTramaCompleta(ByVal tr As Tramas.Trama)
        ' Every completed frame from the analyzer adds to the count for the current second.
        _tmpCantTrxSeg += 1
        RaiseEvent TramaCompleta(Me, New Delegates.TramaEventArgs(tr))
    End Sub

    ''' <summary>
    ''' Proporciona una notificacion de nuevo dispositivo encontrado
    ''' </summary>
    ''' <param name="dispositivo">El objeto dispositivo afectado</param>
    ''' <remarks></remarks>
    Friend Sub OnNuevoDispositivo(ByVal dispositivo As Dispositivos.Dispositivo)
        System.Diagnostics.Debug.WriteLine("Protocolo-> Lanzando evento de nuevo dispositivo encontrado...")
        RaiseEvent NuevoDispositivoEncontrado(Me, New Delegates.DispositivoEventArgs(Me, dispositivo))
    End Sub

    ''' <summary>
    ''' Proporciona una notificacion de dispositivo desconectado
    ''' </summary>
    ''' <param name="dispositivo">El objeto dispositivo afectado</param>
    ''' <remarks></remarks>
    Friend Sub OnDispositivoDesconectado(ByVal dispositivo As Dispositivos.Dispositivo)
        System.Diagnostics.Debug.WriteLine("Protocolo-> Lanzando evento de dispositivo desconectado...")
        RaiseEvent DispositivoDesconectado(Me, New Delegates.DispositivoEventArgs(Me, dispositivo))
    End Sub

    ''' <summary>
    ''' Proporciona una notificacion de dispositivo conectado
    ''' </summary>
    ''' <param name="dispositivo">El objeto dispositivo afectado</param>
    ''' <remarks></remarks>
    Friend Sub OnDispositivoConectado(ByVal dispositivo As Dispositivos.Dispositivo)
        System.Diagnostics.Debug.WriteLine("Protocolo-> Lanzando evento de dispositivo conectado...")
        RaiseEvent DispositivoConectado(Me, New Delegates.DispositivoEventArgs(Me, dispositivo))
    End Sub

    ''' <summary>
    ''' Inicia o reanuda la escucha sobre esta conexión
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Iniciar(Optional ByVal ComprobarHearBeat As Boolean = True)
        ' Si no estaba en marcha
        If Me.Listening = False Then
            System.Diagnostics.Debug.WriteLine("Iniciando la conexion...")
            _analizador.Iniciar()

            ' Iniciando el contador de tramas por segundo
            _timerTramasRxSeg.Enabled = True

            ' Iniciando la busqueda de dispositivos
            If ComprobarHearBeat Then _gestorDispositivos.Iniciar()

            RaiseEvent ConexionIniciada(Me, New Delegates.ConexionEventArgs(Me))
        End If
    End Sub

    ''' <summary>
    ''' Pausa la escucha de esta conexión
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Pausar()
        ' A pause stops listening, the rate timer and device searching, and it zeroes all
        ' counters, including sent frames. It leaves the port or socket open, so Iniciar can
        ' resume on the same link.
        If Listening Then CerrarThread(True)
    End Sub

    ''' <summary>
    ''' Elimina todos los dispositivos encontrados
    ''' </summary>
    ''' <param name="RaiseEvents">Indica si se lanzaran o no los eventos de notificacion de eliminacion de dispositivos</param>
    ''' <remarks></remarks>
    Public Sub EliminarDispositivos(Optional ByVal RaiseEvents As Boolean = False)
        _gestorDispositivos.EliminarDispositivos(RaiseEvents)
    End Sub

    ''' <summary>
    ''' Elimina todos los dispositivos encontrados que administrativamente
    ''' tengan sus "DispositivoConectado" establecido a FALSE
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EliminarDispositivosDesconectados()
        _gestorDispositivos.EliminarDispositivosDesconectados()
    End Sub

    ''' <summary>
    ''' Proporciona los medios necesarios para cerrar las conexiones abiertas
    ''' desde un hilo en segundo plano
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Cerrar()
        System.Diagnostics.Debug.WriteLine("Protocolo-> Cerrando las conexiones activas...")

        ' Cerrar las conexiones en un hilo diferente
        Dim bw As New BackgroundWorker
        AddHandler bw.DoWork, AddressOf CerrarThread_Sync
        bw.RunWorkerAsync()
    End Sub

    Private Sub CerrarThread_Sync()
        ' The outer check avoids taking the lock when the link is already closed. The check
        ' repeated under the lock stops a second, concurrent close from running CerrarThread again
        ' once the first has taken the link off the list. A link whose reader has already stopped
        ' (the device reset the socket, or Pausar) is still listed and is closed too.
        If Comunicacion.GetInstance().Conexiones.Contains(Me) Then
            SyncLock _syncroot
                If Comunicacion.GetInstance().Conexiones.Contains(Me) Then CerrarThread()
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' Cierra el hilo sin pausar
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CerrarThread(Optional ByVal pausar As Boolean = False)
        System.Diagnostics.Debug.WriteLine("Protocolo-> Cerrando el hilo desde un hilo diferente al principal...")
        ' The analyzer is stopped before the port or socket is closed below.
        _analizador.Parar()

        _timerTramasRxSeg.Stop()
        _cantTrxSeg = 0
        _tmpCantTrxSeg = 0
        ' Sent frames are reset along with the receive counters, so TramasEnviadasCount covers
        ' only the current listening period.
        _tramasEnviadas = 0

        ' Parando la búsqueda de dispositivos
        _gestorDispositivos.Parar()

        ' A pause ends here. The port or socket stays open, and no termination is reported.
        If pausar Then

            ' Si se debe pausar, no se realiza ningun proceso mas
            RaiseEvent ConexionPausada(Me, New Delegates.ConexionEventArgs(Me))
            Exit Sub
        End If

        ' Tratamiento de conexiones activas
        If Tipo = TipoConexionEnum.IPv4 Then
            ' Under the lock AnalizadorTrama takes to read the endpoint of a frame already queued.
            SyncLock _socket
                If _socket.Connected Then _socket.Close()
            End SyncLock

        ElseIf Tipo = TipoConexionEnum.SerialPort Then
            If Not IsNothing(_sp) AndAlso _sp.IsOpen Then
                ' Unread input is discarded before the port is closed.
                If _sp.BytesToRead > 0 Then _sp.DiscardInBuffer()
                _sp.Close()
            End If
        End If

        System.Diagnostics.Debug.WriteLine("Protocolo-> Cerrando la conexion y lanzando el evento de conexion terminada...")
        ' The termination notice is sent only on a full close, never on a pause.
        Comunicacion.GetInstance().OnConexionTerminada(Me)
    End Sub

    ''' <summary>
    ''' Procedimiento para el envio de tramas en el socket activo
    ''' </summary>
    ''' <param name="tr">La trama a transmitir</param>
    ''' <remarks></remarks>
    Public Sub EnviarTrama(ByVal tr As Tramas.Trama)
        ' tr is used here before the Try, so a null frame or a frame without an application layer
        ' throws to the caller instead of closing the link.
        System.Diagnostics.Debug.WriteLine("Protocolo-> Enviando trama para cmd: " & tr.CapaAplicacion.Comando.ToString & ":" & tr.CapaAplicacion.Indice)

        Try

            ' Seleccionar el tipo de conexion activa
            Dim IPCorrecto As Boolean =
                (_tipo = TipoConexionEnum.IPv4) And
                ((_socket IsNot Nothing) AndAlso (_socket.Connected))

            If IPCorrecto Then

                ' Conexion TCP
                ' Write the bytes
                If (_socket.Connected) AndAlso (_socket.GetStream() IsNot Nothing) AndAlso (_socket.GetStream().CanWrite) Then _socket.GetStream().Write(tr.TramaBytes, 0, tr.TramaBytes.Length)

            ElseIf _tipo = TipoConexionEnum.SerialPort Then
                If (_sp IsNot Nothing) AndAlso (_sp.BaseStream IsNot Nothing) Then
                    If _sp.IsOpen And _sp.BaseStream.CanWrite Then
                        ' Conexion SerialPort
                        ' Write the bytes
                        System.Diagnostics.Debug.WriteLine("Enviando comando: " & tr.CapaAplicacion.Comando & ":" & tr.CapaAplicacion.Indice)
                        _sp.Write(tr.TramaBytes, 0, tr.TramaBytes.Length)
                    Else

                        ' En este caso probablemente se ha perdido la conexion
                        Cerrar()
                    End If
                End If
            End If

            ' Incrementar el numero de tramas enviadas
            _tramasEnviadas += 1
        Catch ex As Exception
            ' Any write failure is swallowed, and the link is then closed in the background.
            Cerrar()
        End Try
    End Sub

    ''' <summary>
    ''' Establece si se realizara la comprobacion de HearBearDispositivo
    ''' </summary>
    ''' <param name="check"></param>
    ''' <remarks></remarks>
    Public Sub SetComprobarHeartBeatDispositivos(ByVal check As Boolean)
        ' Starts or pauses only the device manager's checking. Frame reception is left untouched.
        If check Then _gestorDispositivos.Iniciar() Else _gestorDispositivos.Pausar()
    End Sub
#End Region
#End Region

End Class
End Namespace
