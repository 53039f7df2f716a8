' Processes incoming frames for a wireless module that belongs to a device, holding the device,
' the last frame and a reset flag. ProcesarComando first sends frames with an error operation code
' to OnComandoNoReconocido, then dispatches by command number. Command 323 sets the reset flag,
' raises ResetRealizadoChanged with the owning device and reports the frame through
' OnComandoRecibido. Other commands raise nothing.
Option Strict On
Option Explicit On
Option Infer Off

Imports ProtocoloNG.Delegates
Imports ProtocoloNG.Tramas

Namespace Dispositivos
    Public Class ModuloInalambrico
        Inherits Modulo

        Private _dispositivo As Dispositivo
        Private tramaNG As Trama
        Private _resetRealizado As Boolean

        Public Event ResetRealizadoChanged(ByVal dispositivo As Dispositivo, ByVal realizado As Boolean)
        Public Event datosDisponibles()

        Friend Sub New(ByRef disp As Dispositivo)
            MyBase.New(disp, Int32.MinValue, Int32.MaxValue)
            _resetRealizado = False
            Me.ExistenDatos = False
            Me.NeedsApi = True
            _dispositivo = disp
        End Sub

        ' ESTADO DEL MODULO
        Public ReadOnly Property ResetRealizado() As Boolean
            Get
                Return _resetRealizado
            End Get
        End Property

        Friend Overrides Sub ProcesarComando(ByVal trama As Trama)
            Try
                Me.tramaNG = trama
                ' The previous ExistenDatos value is kept so that error frames and unhandled
                ' commands can restore it after the flag is set to True on the next line.
                Dim hayDatos As Boolean = Me.ExistenDatos
                Me.ExistenDatos = True
                Dim datos() As Byte = tramaNG.CapaAplicacion.ObtenerDatos(True)
                Dim esGet As Boolean = True
                Dim ixByte As Int32 = CInt(Me.tramaNG.CapaAplicacion.Indice)

                If (trama.CapaAplicacion.CodigoOperacion.Estado = CodigoOperacion.EstadoCodigoOperacionEnum.Err) Then
                    Me.ExistenDatos = hayDatos
                    Me.OnComandoNoReconocido(Me, New ComandoEventArgs(Me.Parent, trama, Nothing))
                    Return
                End If
                Select Case trama.CapaAplicacion.Comando
                    Case 323
                        Me._resetRealizado = True
                        RaiseEvent ResetRealizadoChanged(_dispositivo, _resetRealizado)

                    Case Else
                        ' Unhandled commands undo that early True and clear esGet, so no received
                        ' event is raised for them.
                        Me.ExistenDatos = hayDatos
                        esGet = False
                End Select
                ' This is only true for command 323, the one case that leaves both flags True.
                If Me.ExistenDatos And esGet Then
                    Me.OnComandoRecibido(Me, New ComandoEventArgs(Me.Parent, trama, Nothing))
                End If
            Catch ex As Exception
                ' Exceptions are caught here and do not reach the caller; they are written to
                ' debug output and break only when a debugger is attached.
                Debug.WriteLine("AsignarTrama: " & ex.Message)
                If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            End Try
        End Sub
    End Class
End Namespace
