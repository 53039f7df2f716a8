' Decodes frames for the real-time module using the same flow as the other modules. A frame with
' an Err status raises ComandoNoReconocido and restores ExistenDatos. Command 264 is accepted and
' leads to ComandoRecibido, and every other command restores ExistenDatos without raising
' anything. Exceptions during decoding are written to the debug output and swallowed.
Option Explicit On
Option Infer Off

Imports System.Runtime.CompilerServices

Namespace Dispositivos

  Public Class ModuloRealTime
    Inherits Modulo

    Private tramaNG As ProtocoloNG.Tramas.Trama

    ''' <summary>
    ''' Nothing is decoded until ProcesarComando is called, so ExistenDatos begins as False.
    ''' </summary>
    Friend Sub New(disp As Dispositivo)
      MyBase.New(disp, &H80000000, &H7FFFFFFF)
      ExistenDatos = False
    End Sub

    Public ReadOnly Property cA_REMOTE_TECLA As String
      Get
        Return Nothing
      End Get
    End Property

    Public ReadOnly Property cA_REMOTE_PET_DISPLAY As String
      Get
        Return Nothing
      End Get
    End Property

    Public ReadOnly Property cA_REMOTE_INF_DISPL As String
      Get
        Return Nothing
      End Get
    End Property

    Public ReadOnly Property cA_REMOTE_PASS As String
      Get
        Return Nothing
      End Get
    End Property

    Public ReadOnly Property cA_REMOTE_REDIR As String
      Get
        Return Nothing
      End Get
    End Property

    Private _dispositivo As Dispositivo
    Private _horaCompleta As Byte
    Private _fechaCompleta As Byte

    ''' <summary>
    ''' Función que asigna y procesa la trama para obtener el contenido
    ''' </summary>
    ''' <param name="trama"></param>
    ''' <remarks></remarks>
    Friend Overrides Sub ProcesarComando(trama As ProtocoloNG.Tramas.Trama)
      Try
        tramaNG = trama
        Dim existenDatosAnterior As Boolean = ExistenDatos
        ExistenDatos = True

        Dim datos As Byte() = tramaNG.CapaAplicacion.ObtenerDatos(True)
        Dim esComandoRecibidoTrasOrdenEscritura As Boolean = True
        Dim indice As Integer = tramaNG.CapaAplicacion.Indice

        ' An Err status raises ComandoNoReconocido and returns with ExistenDatos as it was.
        If trama.CapaAplicacion.CodigoOperacion.Estado = Tramas.CodigoOperacion.EstadoCodigoOperacionEnum.Err Then
          ExistenDatos = existenDatosAnterior
          OnComandoNoReconocido(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Nothing))
          Exit Sub
        End If

        Select Case trama.CapaAplicacion.Comando
          ' The case body is empty. Command 264 only keeps ExistenDatos True and lets
          ' ComandoRecibido fire below.
          Case 264 ' comando modo cero
          Case Else
            ExistenDatos = existenDatosAnterior
            esComandoRecibidoTrasOrdenEscritura = False
        End Select

        If ExistenDatos And esComandoRecibidoTrasOrdenEscritura Then OnComandoRecibido(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Nothing))
      Catch ex As Exception
        ' The Catch logs the message and returns normally, so callers never see the exception.
        Debug.WriteLine("AsignarTrama ModuloRealTime: " & ex.Message)
        If Debugger.IsAttached Then Debugger.Break()
      End Try

    End Sub

  End Class

End Namespace
