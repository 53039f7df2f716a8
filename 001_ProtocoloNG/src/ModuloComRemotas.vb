' Records settings from remote-control command frames and uses the parameterless datosDisponibles
' event to signal that new data is in. ProcesarComando stores the payload of the pass, display
' request, redirection and device-selection commands in private fields. The key, display
' information and display progress codes are accepted without storing anything. No operation
' status is checked before the payload is used.
Option Strict Off
Option Explicit On
Option Infer Off

Public Class ModuloComRemotas
    Inherits Modulo

    Private tramaNG As Tramas.Trama
    Private Events As New ComponentModel.EventHandlerList

    Public Event datosDisponibles()
#Region " Constantes Públicas "
    Private _remoteSelDevice As Byte = 0

    Public ReadOnly Property cA_REMOTE_SEL_DEVICE() As Byte
        Get
            Return _remoteSelDevice
        End Get
    End Property
    Private _remoteTecla As Short = -32768
    Public ReadOnly Property cA_REMOTE_TECLA() As String
        Get
            Return Nothing
        End Get
    End Property
    Private _remotePetDisplay As Byte = 0
    Public ReadOnly Property cA_REMOTE_PET_DISPLAY() As String
        Get
            Return Nothing
        End Get
    End Property
    Private _remoteInfDisplay As String = String.Empty
    Public ReadOnly Property cA_REMOTE_INF_DISPL() As String
        Get
            Return Nothing
        End Get
    End Property
    Private _remoteProDisplay As String = String.Empty
    Public ReadOnly Property cA_REMOTE_PRO_DISPL() As String
        Get
            Return _remoteProDisplay
        End Get
    End Property
    Private _remotePass As Integer = Integer.MinValue
    Public ReadOnly Property cA_REMOTE_PASS() As String
        Get
            Return Nothing
        End Get
    End Property
    Private _remoteReDir As Byte = 0
    Public ReadOnly Property cA_REMOTE_REDIR() As String
        Get
            Return Nothing
        End Get
    End Property
#End Region

    Friend Sub New(ByVal disp As Dispositivos.Dispositivo)
        MyBase.New(disp, Integer.MinValue, Integer.MaxValue)
        ExistenDatos = False
    End Sub
    Friend Overrides Sub ProcesarComando(ByVal trama As Tramas.Trama)
        Try
            tramaNG = trama
            ' Declared inside Try, so the Catch cannot restore it: an exception after the next
            ' line leaves ExistenDatos True.
            Dim old_ExistenDatos As Boolean = ExistenDatos
            ExistenDatos = True
            Dim datosRecibidos() As Byte = tramaNG.CapaAplicacion.ObtenerDatos(True)
            Select Case trama.CapaAplicacion.Comando
                Case Tramas.Api.Menu.cA_REMOTE_TECLA
                Case Tramas.Api.Menu.cA_REMOTE_PASS
                    ' Needs at least four bytes, or the resulting ArgumentException is caught
                    ' below. Byte order follows BitConverter, so 01 00 00 00 gives 1 on a
                    ' little-endian machine.
                    _remotePass = BitConverter.ToInt32(datosRecibidos, 0)
                Case Tramas.Api.Menu.cA_REMOTE_PET_DISPLAY
                    _remotePetDisplay = datosRecibidos(0)
                Case Tramas.Api.Menu.cA_REMOTE_INF_DISPL
                Case Tramas.Api.Menu.cA_REMOTE_REDIR
                    _remoteReDir = datosRecibidos(0)
                Case Tramas.Api.Menu.cA_REMOTE_SEL_DEVICE
                    _remoteSelDevice = datosRecibidos(0)
                Case Tramas.Api.Menu.cA_REMOTE_PRO_DISPL
                Case Else
                    ' Unknown codes restore the old flag, so if an earlier frame already set it,
                    ' datosDisponibles still fires below.
                    ExistenDatos = old_ExistenDatos
            End Select
            If ExistenDatos Then RaiseEvent datosDisponibles()
        Catch ex As Exception
            Debug.WriteLine("AsignarTrama ModuloComRemotas: " & ex.Message)
            If Debugger.IsAttached Then Debugger.Break()
        End Try
    End Sub
End Class
