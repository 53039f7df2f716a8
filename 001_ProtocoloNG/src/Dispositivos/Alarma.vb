Imports ProtocoloNG.Delegates

Namespace Dispositivos
  ''' <summary>
  ''' Una alarma del dispositivo. ModuloAlarma crea una por índice y rellena su configuración
  ''' (comandos 62 a 65); su estado es el bit de su índice en la palabra de estado (comando 61).
  ''' </summary>
  Public Class Alarma

    Public Enum TipoNombre
      Completa
      Sobrecarga
      Auxiliar
      Vacía
      Destensada
    End Enum

    Public Enum Estado
      Desactivada = 0
      Activada = 1
    End Enum

    Private _moduloAlarma As ModuloAlarma
    Private _indicePeso As Byte
    Private _nivel As Single = Single.MinValue
    Private _logica As Byte
    Private _histeresis As Integer = Integer.MinValue

    Public Event AlarmaNivelChanged As AlarmaEventHandler

    Public Sub New(ByVal modulo As ModuloAlarma, ByVal idx As Integer)
      _moduloAlarma = modulo
      Id = idx
    End Sub

#Region "Propiedades"
    Public ReadOnly Property Id As Integer

    Public ReadOnly Property Parent As ModuloAlarma
      Get
        Return _moduloAlarma
      End Get
    End Property

    ''' <summary>
    ''' El nombre depende de la familia y el modelo de la API, así que se calcula al leerlo.
    ''' </summary>
    Public ReadOnly Property cALARM_NOMBRE As TipoNombre
      Get
        Return _moduloAlarma.AsignarNombreAlarmaPorApi(Id)
      End Get
    End Property

    ''' <summary>
    ''' -1 mientras no se ha recibido la palabra de estado.
    ''' </summary>
    Public ReadOnly Property cALARM_STATUS As Estado
      Get
        Dim palabra As Integer = _moduloAlarma.AlarmasStatus
        If palabra = -1 Then Return CType(-1, Estado)
        Return CType((palabra >> Id) And 1, Estado)
      End Get
    End Property

    Public Property cALARM_INDICE_PESO As Byte
      Get
        Return _indicePeso
      End Get
      Friend Set(value As Byte)
        _indicePeso = value
      End Set
    End Property

    Public Property cALARM_NIVEL As Single
      Get
        Return _nivel
      End Get
      Friend Set(value As Single)
        _nivel = value
        RaiseEvent AlarmaNivelChanged(Me, New AlarmaEventArgs(Me))
      End Set
    End Property

    Public Property cALARM_LOGICA As Byte
      Get
        Return _logica
      End Get
      Friend Set(value As Byte)
        _logica = value
      End Set
    End Property

    Public Property cALARM_HISTERESIS As Integer
      Get
        Return _histeresis
      End Get
      Friend Set(value As Integer)
        _histeresis = value
      End Set
    End Property
#End Region

  End Class
End Namespace
