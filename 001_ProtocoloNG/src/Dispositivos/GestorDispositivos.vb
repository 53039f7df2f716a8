Imports System.Timers
Imports ProtocoloNG.Tramas
Imports ProtocoloNG.Dispositivos
Imports System.ComponentModel

Namespace Dispositivos
''' <summary>
''' Keeps the devices seen on one connection. A new source address waits in a temporary list until
''' its serial number arrives, and a check once per second marks silent devices inactive.
''' </summary>
Friend Class GestorDispositivos
    Implements IDisposable
    Const MAX_INACTIVE_TIME As Integer = 1000 'miliseconds
    Const WAIT_FOR_RECONNECT As Integer = 5000 'miliseconds
#Region "Fields"
    Dim _syncroot As New Object
    Private _listaDispositivos As New List(Of Dispositivo)
    Private _parentConexion As Comunicacion.Conexion
    Private _timerDispositivosInactivos As New System.Timers.Timer
    Dim _numTicks As Integer = 0
    Dim _tiempoEsperaDesconexDispositivo As Integer = WAIT_FOR_RECONNECT
    Dim _listaDispTmp As New List(Of Dispositivo)
    Dim _bwComprobarDispositivos As New BackgroundWorker
#End Region

#Region "Properties"

    ''' <summary>
    ''' Returns the internal list itself, not a copy. Frame handling and the removal methods change
    ''' it under _syncroot.
    ''' </summary>
    Public ReadOnly Property Dispositivos As List(Of Dispositivo)
        Get
            Return _listaDispositivos
        End Get
    End Property

    ''' <summary>
    ''' This is compared against elapsed whole seconds times 1000, so only steps of 1000 matter. A
    ''' value of 5500 behaves like 5000, since both need an elapsed time of at least 6000.
    ''' </summary>
    Public Property DispositivoDesconectadoTimeOut As Integer 'In ms
        Get
            Return _tiempoEsperaDesconexDispositivo
        End Get
        Set(value As Integer)
            _tiempoEsperaDesconexDispositivo = value
        End Set
    End Property

    Public ReadOnly Property Iniciado As Boolean
        Get
            Return _timerDispositivosInactivos.Enabled
        End Get
    End Property
#End Region

#Region "Constructors and destructors"
#End Region

#Region "Methods"
    Sub New(ByRef conexion As Comunicacion.Conexion)
        _parentConexion = conexion

        _bwComprobarDispositivos.WorkerSupportsCancellation = False
        ' This must stay True, because ReportProgress in ComprobarDispositivosDesconectados throws
        ' InvalidOperationException otherwise.
        _bwComprobarDispositivos.WorkerReportsProgress = True

        AddHandler _bwComprobarDispositivos.DoWork, AddressOf ComprobarDispositivosDesconectados
        AddHandler _bwComprobarDispositivos.ProgressChanged, AddressOf OnDispositivoDesconectado

        ' This interval is only the check period. The inactivity threshold is
        ' DispositivoDesconectadoTimeOut.
        _timerDispositivosInactivos.Interval = MAX_INACTIVE_TIME 'ComprobarDispositivosDesconectados; se ejecuta 1 vez al segundo
        AddHandler _timerDispositivosInactivos.Elapsed, AddressOf IniciarWorker
    End Sub

    Private Sub IniciarWorker()
        ' A tick that arrives while the previous check is still running is dropped, because
        ' RunWorkerAsync on a busy worker would throw.
        If Not _bwComprobarDispositivos.IsBusy Then _bwComprobarDispositivos.RunWorkerAsync()
    End Sub


    Private Sub OnDispositivoDesconectado(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
        Dim dispositivo = DirectCast(e.UserState, Dispositivo)
        dispositivo.Activo = False
        dispositivo.OnCambioEstado()
    End Sub

    Private Sub ComprobarDispositivosDesconectados() 'Vigila los dispositivos que no se han usado en cierto tiempo y los marca como inactivos
        Dim diffWithLastTrama As Long = Long.MinValue

        'En el seno de esta función el BackgroundWorker NO puede lanzar NINGÚN EVENTO. Todos los eventos a lanzar tienen que pasarse al método ProgressChanged. 
        'Para pasar los datos (dispositivo) debe incluirse entre paréntesis, y solo puede pasarse un parámetro. 
        SyncLock _syncroot
            For Each d In _listaDispositivos
                If d.Activo Then
                    ' DateDiff counts the second boundaries crossed, so a frame 5.2 s old can give
                    ' 5000 or 6000.
                    diffWithLastTrama = DateDiff(DateInterval.Second, d.UltimaTramaRecibida, Date.Now) * 1000 '(ms)
                    If diffWithLastTrama > Me.DispositivoDesconectadoTimeOut Then
                        Debug.WriteLine("Protocolo-> Se lanza el evento para marcar el dispositivo como INACTIVO...")
                        ' Activo is changed only in OnDispositivoDesconectado, so a later tick can
                        ' report the same device again until that handler has run.
                        _bwComprobarDispositivos.ReportProgress(0, d)
                    End If
                End If
            Next
        End SyncLock
    End Sub

    Private Function AñadirDispositivo(ByVal Dir As Short, ByRef lista As List(Of Dispositivo), Optional ByVal LanzarEvento As Boolean = True)
        Dim dispositivo As New Dispositivo(_parentConexion, Dir, True)
        lista.Add(dispositivo)
        If LanzarEvento Then _parentConexion.OnNuevoDispositivo(dispositivo)
        Return dispositivo
    End Function

    Public Sub GestionarNuevaTramaRecibida(ByVal trama As Tramas.Trama, ByRef conexion As Comunicacion.Conexion)

        SyncLock _syncroot
            'Existen dos colecciones: listaDispositivos y listadispTmp. La primera es la colección
            'que contiene los dispositivos completos, mientras que la segunda los mantiene en
            'seguimiento durante el primer intercambio de información hasta que cómo mínimo se pide
            'el número de serie. En ese momento el dispositivo completo se dispara por el evento
            'OnDispositivoConectado (o similar) y no se utiliza más esta colección

            Dim dispositivo As Dispositivo = Nothing

            If Not trama.IsCRCOk Then
                ' A frame with a bad CRC never creates a device or reaches TratarTrama. It only
                ' counts against a device already in the main list with that address, so devices
                ' in the temporary list are not counted.
                If Not IsNothing(_listaDispositivos) AndAlso _listaDispositivos.Count Then
                    dispositivo = _listaDispositivos.FirstOrDefault(Function(p) p.ModuloInfo.cINFO_DIR_COM = trama.CapaRed.DirOrigen)
                    If Not IsNothing(dispositivo) Then dispositivo.TramasIncorrectas = dispositivo.TramasIncorrectas + 1
                End If
                Exit Sub
            End If

            'Si es el primero en esta colección, siempre lo crea:
            If _listaDispositivos.Count = 0 Then dispositivo = AñadirDispositivo(trama.CapaRed.DirOrigen, _listaDispositivos)

            'Comprobamos  si existe ya el dispositivo:
            If IsNothing(dispositivo) Then dispositivo = _listaDispositivos.FirstOrDefault(Function(p) p.ModuloInfo.cINFO_DIR_COM = trama.CapaRed.DirOrigen)
            If IsNothing(dispositivo) Then dispositivo = _listaDispTmp.FirstOrDefault(Function(p) p.ModuloInfo.cINFO_DIR_COM = trama.CapaRed.DirOrigen)

            ' An unknown address that answers with Err is ignored. Any other unknown address
            ' starts in the temporary list and raises no event.
            If IsNothing(dispositivo) And trama.CapaAplicacion.CodigoOperacion.Estado <> CodigoOperacion.EstadoCodigoOperacionEnum.Err Then
                'No existe. Lo creamos y lo liberamos:
                dispositivo = AñadirDispositivo(trama.CapaRed.DirOrigen, _listaDispTmp, False)
                AddHandler dispositivo.ModuloInfo.NumSerieChanged, AddressOf ComprobarNumeroSerie
                dispositivo.SolicitarNumSerie()
            End If

            ' Devices in the temporary list also process frames while they wait for the serial
            ' number.
            If Not IsNothing(dispositivo) Then dispositivo.TratarTrama(trama)
        End SyncLock
    End Sub

    Private Sub ComprobarNumeroSerie(sender As Object, e As Delegates.ComandoEventArgs)
        ' SyncLock is reentrant, so this does not block when NumSerieChanged is raised from
        ' TratarTrama on the thread that already holds _syncroot.
        SyncLock _syncroot

            Dim dispParaComparar As Dispositivo = Nothing
            Dim SerialNumber As Integer = e.Valor
            Dim disp As Dispositivo = e.Dispositivo

            ' Int32.MinValue is taken to mean that no serial number has been received yet.
            If disp.ModuloInfo.cINFO_SERIAL_NUMBER = Int32.MinValue Then Exit Sub

            dispParaComparar = Nothing
            dispParaComparar = _listaDispositivos.FirstOrDefault(Function(p) p.ModuloInfo.cINFO_SERIAL_NUMBER = SerialNumber)

            If Not IsNothing(dispParaComparar) Then
                'El dispositivo ya existe. Es el caso más complicado, ya que hay que "traspasarle" los datos
                'al de la colección y desconectar los eventos de conexión del mismo.

                RemoveHandler disp.ModuloInfo.NumSerieChanged, AddressOf ComprobarNumeroSerie
                ' A match means a known device has answered again, possibly from a new address.
                ' The temporary copy is discarded and the listed device keeps its state.
                _listaDispTmp.Remove(disp)

                dispParaComparar.ModuloReset.ResetRealizado = disp.ModuloReset.ResetRealizado
                ' Taking over the address lets later frames find the listed device by
                ' cINFO_DIR_COM.
                dispParaComparar.ModuloInfo.cINFO_DIR_COM = disp.ModuloInfo.cINFO_DIR_COM
                If Not dispParaComparar.Activo Then _parentConexion.OnDispositivoConectado(dispParaComparar) 'This event should only be thrown if the dispositor must be reconnected.
            Else
                ' A new serial number: the device leaves the waiting list and is announced.
                RemoveHandler disp.ModuloInfo.NumSerieChanged, AddressOf ComprobarNumeroSerie
                _listaDispTmp.Remove(disp)
                _listaDispositivos.Add(disp)
                _parentConexion.OnNuevoDispositivo(disp)
            End If
        End SyncLock
    End Sub

    Public Sub EliminarDispositivosDesconectados()
        Dim i As Integer
        Dim disp As Dispositivo

        SyncLock _syncroot
            i = 0

            ' Count is read once and i advances only for kept devices, so a removal skips nothing.
            ' With [inactive A, active B], n=0 removes A at index 0, then n=1 reads B at index 0
            ' and keeps it.
            For n = 0 To _listaDispositivos.Count - 1
                disp = _listaDispositivos(i)
                If Not disp.Activo Then
                    _listaDispositivos.Remove(disp)
                    disp.Clear()
                    Debug.WriteLine("Protocolo-> Eliminando el dispositivo...")
                    disp = Nothing
                Else
                    i += 1
                End If

            Next
        End SyncLock
    End Sub

    Public Sub EliminarDispositivos(Optional ByVal RaiseEvents As Boolean = False)
        Dim disp As Dispositivo

        SyncLock _syncroot
            ' Count is read once and index 0 is always taken, so every device is removed. The
            ' event is raised after the removal and before Clear.
            For n = 0 To _listaDispositivos.Count - 1
                disp = _listaDispositivos(0)
                _listaDispositivos.RemoveAt(0)
                If RaiseEvents Then _parentConexion.OnDispositivoDesconectado(disp)
                disp.Clear()
                disp = Nothing
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' This behaves the same as Parar, and Iniciar starts the timer again.
    ''' </summary>
    Public Sub Pausar()

        Parar()

    End Sub

    Public Sub Iniciar()
        Debug.WriteLine("Protocolo-> Iniciando el timer para controlar los dispositivos inactivos...")

        If Not _timerDispositivosInactivos.Enabled Then _timerDispositivosInactivos.Start()

    End Sub

    Public Sub Parar()
        Debug.WriteLine("Protocolo-> Deteniendo el timer que controla los dispositivos inactivos...")

        If _timerDispositivosInactivos IsNot Nothing AndAlso _timerDispositivosInactivos.Enabled Then _timerDispositivosInactivos.Stop()

    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Only the timer is stopped here.
                _timerDispositivosInactivos.Stop()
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
