Imports ProtocoloNG.Delegates

Namespace Dispositivos
  ''' <summary>
  ''' Un sensor (célula) del dispositivo. ModuloPesaje los crea según cPESAJE_N_SENSORES y les
  ''' asigna sus pesos (comandos 140, 146, 147, índice = sensor); ModuloAdc su señal (103).
  ''' </summary>
  Public Class Sensor

    ''' <summary>
    ''' Estado que el dispositivo envía en el último octeto de los pesos por sensor.
    ''' </summary>
    Public Enum EstadoSensor
      Ok = 0
      [ERROR] = 1
      Infinito = 2
    End Enum

    Private _dispositivo As Dispositivo
    Private _estado As EstadoSensor = EstadoSensor.Ok

    Public Event EstadoChanged As SensorEventHandler

    Public Sub New(ByVal idx As Integer, ByVal disp As Dispositivo)
      Id = idx
      _dispositivo = disp
    End Sub

#Region "Propiedades"
    Public ReadOnly Property Id As Integer

    Public ReadOnly Property Parent As Dispositivo
      Get
        Return _dispositivo
      End Get
    End Property

    Public Property cPESAJE_PESO_NETO_SENSORES As Single = Single.MinValue
    Public Property cPESAJE_PESO_BRUTO_SENSORES As Single = Single.MinValue
    Public Property cPESAJE_RELATIVE_SIGNAL_SENSOR As Single = Single.MinValue
    Public Property cPESAJE_SEÑAL_SENSOR As Single = Single.MinValue

    Public Property cPESAJE_ESTADO_SENSOR As EstadoSensor
      Get
        Return _estado
      End Get
      Friend Set(value As EstadoSensor)
        Dim cambia As Boolean = value <> _estado
        _estado = value
        If cambia Then RaiseEvent EstadoChanged(Me, New SensorEventArgs(Me))
      End Set
    End Property
#End Region

  End Class
End Namespace
