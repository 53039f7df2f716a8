' Keeps the analog output settings (output type, maximum and minimum) that a device reports and
' raises one event per setting when a reply frame updates it. The owning device passes each frame
' to ProcesarComando, which reads the data bytes, drops error replies as unrecognised commands,
' and routes commands &HC9, &HCA and &HCB to their fields. The read-only properties expose the
' last stored values. After any handled command, ExistenDatos becomes true and the generic
' ComandoRecibido notification follows the specific event.
Imports ProtocoloNG.Delegates
Imports ProtocoloNG.Tramas

Public Class ModuloAnalogico
    Inherits Modulo

    Dim tramaNG As Trama
    ''' <summary>
    ''' -1 is not a member of TipoSalidaAnalogicaEnum, so until a &amp;HC9 reply arrives
    ''' cANALOG_OUT_TYPE_STRING falls to its Case Else and returns an empty string.
    ''' </summary>
    Dim _analogOutType As TipoSalidaAnalogicaEnum = CType(-1, TipoSalidaAnalogicaEnum)
    ''' <summary>
    ''' Both limits start at Int32.MinValue and keep it until a &amp;HCA or &amp;HCB reply is
    ''' processed.
    ''' </summary>
    Dim _analogOutMax As Integer = Int32.MinValue
    Dim _analogOutMin As Integer = Int32.MinValue
    Dim Events As New System.ComponentModel.EventHandlerList

    Public ReadOnly Property cANALOG_OUT_TYPE() As TipoSalidaAnalogicaEnum
        Get
            Return _analogOutType
        End Get
    End Property

    Public ReadOnly Property cANALOG_OUT_TYPE_STRING() As String
        Get
            Select Case _analogOutType
                Case TipoSalidaAnalogicaEnum.Miliamperios : Return "4-20mA"
                Case TipoSalidaAnalogicaEnum.Voltios : Return "0-10V"
                Case Else : Return String.Empty
            End Select
        End Get
    End Property

    Public ReadOnly Property cANALOG_OUT_MAX() As Integer
        Get
            Return _analogOutMax
        End Get
    End Property
    Public ReadOnly Property cANALOG_OUT_MIN() As Integer
        Get
            Return _analogOutMin
        End Get
    End Property

    Public Event AnalogicOutTypeChenged As ComandoRecibidoEventHandler
    Public Event AnalogicOutMaxChanged As ComandoRecibidoEventHandler
    Public Event AnalogicOutMinChanged As ComandoRecibidoEventHandler

    Friend Sub New(ByVal disp As Dispositivos.Dispositivo)
        ' Passes 200 and 219 to Modulo; the handled commands &HC9 to &HCB (201 to 203) lie inside
        ' that range.
        MyBase.New(disp, 200, 219)
        ExistenDatos = False
    End Sub

    Public Enum TipoSalidaAnalogicaEnum
        Miliamperios = 0
        Voltios = 1
    End Enum

    Friend Overrides Sub ProcesarComando(ByVal trama As Trama)
        Try
            tramaNG = trama

            Dim Datos() As Byte = tramaNG.CapaAplicacion.ObtenerDatos(True)
            Dim IsRecibido As Boolean = False
            Dim indice As Integer = tramaNG.CapaAplicacion.Indice
            ' Error replies raise ComandoNoReconocido and return before any field, ExistenDatos or
            ' ComandoRecibido is touched.
            If trama.CapaAplicacion.CodigoOperacion.Estado = CodigoOperacion.EstadoCodigoOperacionEnum.Err Then
                Me.OnComandoNoReconocido(Me, New ComandoEventArgs(Parent, trama, Nothing))
                Return
            End If
            Select Case trama.CapaAplicacion.Comando
                Case &HC9
                    IsRecibido = True
                    ' Or, not OrElse, so IsComandoPteRecibir is evaluated even when
                    ' SetIntegerValue returns true; the event fires if either is true.
                    If SetIntegerValue(_analogOutType, Datos(0)) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                        RaiseEvent AnalogicOutTypeChenged(Me, New ComandoEventArgs(Parent, trama, _analogOutType))
                    End If

                Case &HCA
                    IsRecibido = True
                    If SetIntegerValue(Me._analogOutMax, Datos) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                        RaiseEvent AnalogicOutMaxChanged(Me, New ComandoEventArgs(Parent, trama, _analogOutMax))
                    End If

                Case &HCB
                    IsRecibido = True
                    Datos.ToList.RemoveAt(Datos.Count - 1) 'Borro el ultimo dato ya que es inutil para este comando
                    If SetSingleValue(Me._analogOutMin, Datos) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                        RaiseEvent AnalogicOutMinChanged(Me, New ComandoEventArgs(Parent, trama, _analogOutMin))
                    End If

            End Select
            ' Unlisted commands leave IsRecibido false, so nothing is raised for them.
            If IsRecibido Then
                ExistenDatos = True
                MyBase.OnComandoRecibido(Me, New ComandoEventArgs(Parent, trama, Nothing))
            End If
        Catch ex As Exception
            Debug.WriteLine("AsignarTrama ModuloAnalogico: " & ex.Message)
            If Debugger.IsAttached Then Debugger.Break()
        End Try
    End Sub
End Class
