' Decodes frames for the sum module into three values: the result, the source unit and the unit
' channel. An Err status raises ComandoNoReconocido and restores ExistenDatos. Commands 43 and 42
' store the first data byte, while command 41 hands the whole data array to Modulo.SetSingleValue.
' Each of these raises its change event when the setter returns True, and then ComandoRecibido.
' Unknown commands and exceptions both restore the earlier ExistenDatos value.
Option Explicit On
Option Infer Off

Imports System.ComponentModel
Imports System.Runtime.CompilerServices

Namespace Dispositivos

  Public Class ModuloSuma
    Inherits Modulo


    Private tramaNG As ProtocoloNG.Tramas.Trama = Nothing


    Public ReadOnly Property cSUMA_RESULTADO As Single
      Get
        Return _sumaResultado
      End Get
    End Property
    ''' <summary>
    ''' Stays at Single.MinValue until a command 41 frame stores a value.
    ''' </summary>
    Private _sumaResultado As Single = Single.MinValue


    Public ReadOnly Property cSUMA_EQUIPO_SRC As Byte
      Get
        Return _sumaEquipoSrc
      End Get
    End Property
    Private _sumaEquipoSrc As Byte = 0


    Public ReadOnly Property cSUMA_CANAL_EQUIPO As Byte
      Get
        Return _sumaCanalEquipo
      End Get
    End Property
    Private _sumaCanalEquipo As Byte = 0


    Public Event SumaCanalEquipoChanged(dispositivo As Dispositivo, value As Byte)
    Public Event SumaEquipoSrcChanged(dispositivo As Dispositivo, value As Byte)
    Public Event SumaResultadoChanged(dispositivo As Dispositivo, value As Single)

    Private _dispositivo As Dispositivo = Nothing
    Friend Sub New(disp As Dispositivo)
      MyBase.New(disp, &H80000000, &H7FFFFFFF)
      ExistenDatos = False
      _dispositivo = disp
    End Sub

    ''' <summary>
    ''' Función que asigna y procesa la trama para obtener el contenido
    ''' </summary>
    ''' <param name="trama"></param>
    ''' <remarks></remarks>
    Friend Overrides Sub ProcesarComando(trama As ProtocoloNG.Tramas.Trama)

      ' This is taken before the Try so that the Catch can restore it.
      Dim existenDatosAnterior As Boolean = ExistenDatos
      Try
        tramaNG = trama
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
          Case 43
            If Modulo.SetIntegerValue(_sumaCanalEquipo, datos(0)) Then RaiseEvent SumaCanalEquipoChanged(_dispositivo, _sumaCanalEquipo)

          Case 42
            If SetIntegerValue(_sumaEquipoSrc, datos(0)) Then RaiseEvent SumaEquipoSrcChanged(_dispositivo, _sumaEquipoSrc)

          Case 41
            ' Unlike the byte cases, this passes the full data array, so the float conversion
            ' depends on its length and byte layout.
            If Modulo.SetSingleValue(_sumaResultado, datos) Then RaiseEvent SumaResultadoChanged(_dispositivo, _sumaResultado)

          Case Else
            ' An unrecognised command leaves the data state unchanged and suppresses
            ' ComandoRecibido.
            ExistenDatos = existenDatosAnterior
            esComandoRecibidoTrasOrdenEscritura = False
        End Select

        ' ComandoRecibido follows the change events, so its handlers read updated values.
        If ExistenDatos And esComandoRecibidoTrasOrdenEscritura Then OnComandoRecibido(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Nothing))
      Catch ex As Exception
        ' The exception is logged and swallowed, and ExistenDatos returns to its value on entry.
        Debug.WriteLine("AsignarTrama ModuloSuma: " & ex.Message)
        If Debugger.IsAttached Then Debugger.Break()
        ExistenDatos = existenDatosAnterior
      End Try

    End Sub



  End Class

End Namespace
