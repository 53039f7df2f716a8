' Holds the radio settings of one device (channel, power and gateway on/off) as decoded from
' incoming frames. ProcesarComando reports a frame with an Err status through ComandoNoReconocido
' and returns. Otherwise it copies the first data byte into the field that matches the command
' number, and raises that field's change event when Modulo.SetIntegerValue returns True.
' ExistenDatos is set to True before decoding and put back to its earlier value when the command
' is unknown or decoding throws. ComandoRecibido is raised only for the three recognised commands.
Option Explicit On
Option Infer Off

Imports System.Runtime.CompilerServices

Namespace Dispositivos

  Public Class ModuloRadiofrecuencia
    Inherits Modulo

    Private tramaNG As ProtocoloNG.Tramas.Trama

    Friend Sub New(disp As Dispositivo)
      MyBase.New(disp, &H80000000, &H7FFFFFFF)
      ExistenDatos = False
      ' Kept so that each change event can pass the owning device as its sender.
      _dispositivo = disp
    End Sub

    Public ReadOnly Property cRF_CANAL As Byte
      Get
        Return _rfCanal
      End Get
    End Property
    Private _rfCanal As Byte

    Public ReadOnly Property cRF_POTENCIA As String
      Get
        Return Nothing
      End Get
    End Property
    Private _rfPotencia As Byte

    Public ReadOnly Property cRF_PASARELA_ON As String
      Get
        ' The field starts at 0, so before any 223 frame arrives this reads "Pasarela Off". Any
        ' byte other than 0 or 1 gives String.Empty.
        Select Case _rfPasarelaOn
          Case 0 : Return "Pasarela Off"
          Case 1 : Return "Pasarela On"
          Case Else
            Return String.Empty
        End Select
      End Get
    End Property
    Private _rfPasarelaOn As Byte

    Public Event RfCanalChanged(dispositivo As Dispositivo, value As Byte)
    Public Event RfPotenciaChanged(dispositivo As Dispositivo, value As Byte)
    Public Event RfPasarelaOnChanged(dispositivo As Dispositivo, value As Byte)

    Private _dispositivo As Dispositivo
    ''' <summary>
    ''' Función que asigna y procesa la trama para obtener el contenido
    ''' </summary>
    ''' <param name="trama"></param>
    ''' <remarks></remarks>
    Friend Overrides Sub ProcesarComando(trama As ProtocoloNG.Tramas.Trama)
      ' This is captured outside the Try so that the Err return, the unknown-command branch and
      ' the Catch can all restore it.
      Dim existenDatosAnterior As Boolean = ExistenDatos
      Try
        tramaNG = trama
        ExistenDatos = True

        ' Each recognised case reads datos(0). An empty array throws, and the Catch then restores
        ' ExistenDatos.
        Dim datos As Byte() = tramaNG.CapaAplicacion.ObtenerDatos(True)
        Dim esComandoRecibidoTrasOrdenEscritura As Boolean = True
        Dim indice As Integer = tramaNG.CapaAplicacion.Indice

        ' This early return leaves ExistenDatos as it was, as nothing was stored.
        If trama.CapaAplicacion.CodigoOperacion.Estado = Tramas.CodigoOperacion.EstadoCodigoOperacionEnum.Err Then
          ExistenDatos = existenDatosAnterior
          OnComandoNoReconocido(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Nothing))
          Exit Sub
        End If

        Select Case trama.CapaAplicacion.Comando
          Case 221 ' 0xDD comando radio Canal
            ' RfCanalChanged depends only on the result of SetIntegerValue. ComandoRecibido below
            ' is raised for command 221 whether or not the value changed.
            If Modulo.SetIntegerValue(_rfCanal, datos(0)) Then RaiseEvent RfCanalChanged(_dispositivo, _rfCanal)
          Case 223 ' 0xDF comando radio Pasarela On/Off
            If Modulo.SetIntegerValue(_rfPasarelaOn, datos(0)) Then RaiseEvent RfPasarelaOnChanged(_dispositivo, _rfPasarelaOn)

          Case 222 ' 0xDE comando radio Potencia R.F.
            If Modulo.SetIntegerValue(_rfPotencia, datos(0)) Then RaiseEvent RfPotenciaChanged(_dispositivo, _rfPotencia)

          Case Else
            ' An unknown command leaves the module's data state untouched and suppresses
            ' ComandoRecibido.
            ExistenDatos = existenDatosAnterior
            esComandoRecibidoTrasOrdenEscritura = False
        End Select

        ' This runs after the per-command events, so ComandoRecibido handlers see the fields
        ' already updated.
        If ExistenDatos And esComandoRecibidoTrasOrdenEscritura Then OnComandoRecibido(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Nothing))
      Catch ex As Exception
        ' The exception is swallowed. Execution breaks into the debugger only when one is
        ' attached.
        Debug.WriteLine("AsignarTrama ModuloRadioFrecuencia: " & ex.Message)
        If Debugger.IsAttached Then Debugger.Break()
        ExistenDatos = existenDatosAnterior
      End Try

    End Sub

  End Class

End Namespace
