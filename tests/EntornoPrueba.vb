' Shared by the test classes that talk to a device (the stand-in, stubs/DeviceStandIn, or ProtocoloTests'
' own) through ProtocoloNG's process-wide Comunicacion. Made with Using at the top of a test method, it
' gives the test its own stand-in and runs the library's frames on the test thread, as the program's UI
' thread does; Dispose leaves nothing behind for the next test: no connection, no GestionarConexion
' subscribed to the singleton, no synchronization context, no changed address setting.
Imports System.Configuration
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports DeviceStandIn
Imports ProtocoloNG.Comunicacion
Imports ProtocoloNG.Dispositivos
Imports ToolsNG
Imports Xunit

Friend NotInheritable Class EntornoPrueba
    Implements IDisposable

    ''' <summary>
    ''' Whatever the library posts (BackgroundWorker.ProgressChanged and RunWorkerCompleted: every frame)
    ''' waits here until Esperar runs it on the test thread. Neither xunit's context (thread pool, and it
    ''' waits after the test for every worker started under it) nor Mono's WinForms one (one control made on
    ''' whichever thread used it first) does this, and what a test leaves on its thread the next one inherits.
    ''' </summary>
    Private Class HiloDeLaPrueba
        Inherits SynchronizationContext
        Public ReadOnly Cola As New Concurrent.ConcurrentQueue(Of Action)
        Public Overrides Sub Post(d As SendOrPostCallback, state As Object)
            Cola.Enqueue(Sub() d(state))
        End Sub
    End Class

    Private Shared _hilo As HiloDeLaPrueba
    Private ReadOnly _contextoPrevio As SynchronizationContext = SynchronizationContext.Current
    Private ReadOnly _autoInstalar As Boolean = WindowsFormsSynchronizationContext.AutoInstall
    Private ReadOnly _direcciones As String = CStr(Ajustes("DireccionesTcpIp"))

    Public ReadOnly Equipo As DispositivoSustituto
    Public Property Conexion As Conexion
    Public Property Gestor As GestionarConexion

    Public Shared ReadOnly Com As Comunicacion = Comunicacion.GetInstance()

    ''' <summary>Starts a stand-in of that API (none for 0).</summary>
    Public Sub New(Optional api As Integer = 0)
        Assert.True(Com.Conexiones.Count = 0, "a previous test left connections open")
        _hilo = New HiloDeLaPrueba
        WindowsFormsSynchronizationContext.AutoInstall = False
        SynchronizationContext.SetSynchronizationContext(_hilo)
        If api = 0 Then Return
        Equipo = New DispositivoSustituto(api)
        Equipo.Iniciar()
    End Sub

    ''' <summary>Runs what the library posted and pumps the WinForms queue until the condition holds or ms pass.</summary>
    Public Shared Function Esperar(condicion As Func(Of Boolean), Optional ms As Integer = 8000) As Boolean
        Dim reloj = Stopwatch.StartNew()
        Dim tarea As Action = Nothing
        Do Until condicion()
            If reloj.ElapsedMilliseconds > ms Then Return False
            If _hilo IsNot Nothing Then
                Do While _hilo.Cola.TryDequeue(tarea) : tarea() : Loop
            End If
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>Lets the program run for ms without waiting on anything.</summary>
    Public Shared Sub Pausa(ms As Integer)
        Esperar(Function() False, ms)
    End Sub

    ''' <summary>Opens a ProtocoloNG connection to the stand-in and returns its device once found.</summary>
    Public Function Conectar() As Dispositivo
        Conexion = Com.Conectar("127.0.0.1", Equipo.Puerto)
        Assert.NotNull(Conexion)
        Assert.True(Esperar(Function() Conexion.Dispositivos.Count > 0), "no device found")
        Return Conexion.Dispositivos(0)
    End Function

    ''' <summary>
    ''' One GestionarConexion TCP/IP attempt (it reads the DireccionesTcpIp setting when made) at
    ''' 127.0.0.1:puerto, the stand-in's by default. Returns the name of the event raised first, or Nothing.
    ''' </summary>
    Public Function IntentarConGestor(Optional puerto As Integer = 0) As String
        Ajustes("DireccionesTcpIp") = "127.0.0.1:" & If(puerto = 0, Equipo.Puerto, puerto)
        Gestor = New GestionarConexion
        Dim resultado As String = Nothing
        AddHandler Gestor.ComunicacionEstablecida, Sub(s, e) resultado = If(resultado, "ComunicacionEstablecida")
        AddHandler Gestor.ComunicacionFallida, Sub(s, e) resultado = If(resultado, "ComunicacionFallida")
        Gestor.IniciarComunicacionTCPIP(True)
        Esperar(Function() resultado IsNot Nothing)
        Return resultado
    End Function

    ''' <summary>Connects as the program does (GestionarConexion) and returns the device once its API is known.</summary>
    Public Function ConectarConGestor() As Dispositivo
        Assert.Equal("ComunicacionEstablecida", IntentarConGestor())
        Return Gestor.Dispositivo
    End Function

    Private Shared ReadOnly Property Ajustes As ApplicationSettingsBase
        Get
            Return CType(GetType(GestionarConexion).Assembly.GetType("ToolsNG.My.MySettings").GetProperty("Default", BindingFlags.Public Or BindingFlags.Static).GetValue(Nothing), ApplicationSettingsBase)
        End Get
    End Property

    ''' <summary>
    ''' Closes every connection and waits until the list is empty (the report reads Conexiones(0)).
    ''' GestionarConexion subscribes to the singleton for good (the program makes one): an old one would
    ''' take up the next test's connection and, its API request given up, close every connection.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Com.CerrarTodasConexiones()
        Esperar(Function() Com.Conexiones.Count = 0, 3000)
        For Each evento As String In {"NuevaConexionEstablecidaEvent", "AutoConectarFinalizadoEvent", "ConexionTerminadaEvent"}
            GetType(Comunicacion).GetField(evento, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Com, Nothing)
        Next
        If Equipo IsNot Nothing Then Equipo.Detener()
        Ajustes("DireccionesTcpIp") = _direcciones
        _hilo = Nothing
        SynchronizationContext.SetSynchronizationContext(_contextoPrevio)
        WindowsFormsSynchronizationContext.AutoInstall = _autoInstalar
    End Sub

End Class
