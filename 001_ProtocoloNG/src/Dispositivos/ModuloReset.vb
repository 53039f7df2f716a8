' Tracks reset commands for a device. ProcesarComando acts only on command 241 sent as a write
' order: it marks the reset as done, stores the first data byte in _reset and, when that byte is
' nonzero, calls OnResetStatusChanged. OnResetStatusChanged clears ResetSolicitado, marks the
' reset as done and raises ResetStatusChanged, passing the stored _reset value as the payload. The
' ResetRealizado setter reaches the same method, but only on a False to True change.
Option Explicit On
Option Infer Off

Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports ProtocoloNG.Delegates


Namespace Dispositivos

  Public Class ModuloReset
    Inherits Modulo

#Region "Propiedades"

    Private Events As New EventHandlerList 'creamos la lista que vamos a usar para la gestión de los eventos

    Private _resetRealizado As Boolean = False

    Private _dispositivo As Dispositivo

    Public Event ResetStatusChanged As ComandoRecibidoEventHandler

    Public Sub New(ByRef disp As Dispositivo)
      MyBase.New(disp, &H80000000, &H7FFFFFFF)
      _dispositivo = disp

    End Sub

    ''' <summary>
    ''' Cleared by OnResetStatusChanged each time a reset status event is raised.
    ''' </summary>
    Friend Property ResetSolicitado As Boolean = False

    Public Property ResetRealizado As Boolean
      Get
        Return _resetRealizado
      End Get
      Friend Set(value As Boolean)
        Dim valorAnterior As Boolean = _resetRealizado
        _resetRealizado = value
        ' For example, a False to True change raises the event. Setting True again, or setting
        ' False, raises nothing.
        If Not valorAnterior And value Then OnResetStatusChanged()
      End Set
    End Property


#Region "Comandos"
    Private _reset As Byte
    Public Property cRESET_ESTANDAR As Byte
      Get
        Return _reset
      End Get
      Set(value As Byte)
        _reset = value
      End Set
    End Property

#End Region

#End Region 'Propiedades

    Private tramaNG As ProtocoloNG.Tramas.Trama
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
        Dim esComandoRecibidoTrasOrdenEscritura As Boolean = False
        Dim indice As Integer = tramaNG.CapaAplicacion.Indice

        If trama.CapaAplicacion.CodigoOperacion.Estado = Tramas.CodigoOperacion.EstadoCodigoOperacionEnum.Err Then

          OnComandoNoReconocido(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Nothing))
          Exit Sub
        End If

        Select Case trama.CapaAplicacion.Comando
          Case 241 'Hay 2 reset: El CDC32 que es mandado con la pulsación de un botón (0x0F) y el configurable vía comando (0xF1)

            Debug.WriteLine("Protocolo-> Se ha recibido el comando de reset...")
            ' A 241 frame with any other order falls through without changing state.
            If trama.CapaAplicacion.CodigoOperacion.Orden = Tramas.CodigoOperacion.OrdenCodigoOperacionEnum.Escritura Then
              _resetRealizado = True
              SetIntegerValue(_reset, datos(0))
              ' With data {0}, the reset is marked done but no event is raised. With data {1},
              ' ResetStatusChanged carries 1 and this frame.
              If (_reset <> 0) Then OnResetStatusChanged(trama)


            End If
          Case Else

        End Select

        If esComandoRecibidoTrasOrdenEscritura Then
          ExistenDatos = True
          OnComandoRecibido(Me, New ComandoEventArgs(Me.Parent, trama, Nothing))
        End If

      Catch ex As Exception
        Debug.WriteLine("AsignarTrama: " & ex.Message)
        If Debugger.IsAttached Then Debugger.Break()
      End Try

    End Sub

    ''' <summary>
    ''' The setter calls this without a frame, so the event args then carry Nothing as the frame.
    ''' </summary>
    Friend Sub OnResetStatusChanged(Optional trama As Tramas.Trama = Nothing)

      ResetSolicitado = False
      _resetRealizado = True
      RaiseEvent ResetStatusChanged(Me, New ComandoEventArgs(Me.Parent, trama, _reset))

    End Sub

  End Class

End Namespace
