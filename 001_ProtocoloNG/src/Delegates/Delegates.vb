Namespace Delegates

    ''' <summary>
    ''' Delegado para el evento Alarma
    ''' </summary>
    Public Delegate Sub AlarmaEventHandler(sender As Object, e As AlarmaEventArgs)

    ''' <summary>
    ''' Delegado para el evento AutoDetectar
    ''' </summary>
    Public Delegate Sub AutoDetectarEventHandler(sender As Object, e As AutoDetectarEventArgs)

    ''' <summary>
    ''' Delegado para el evento de comando recibido
    ''' </summary>
    Public Delegate Sub ComandoRecibidoEventHandler(sender As Object, e As ComandoEventArgs)

    ''' <summary>
    ''' Delegado para el evento Comunicacion
    ''' </summary>
    Public Delegate Sub ComunicacionEventHandler(sender As Object, e As ComunicacionEventArgs)

    ''' <summary>
    ''' Delegado para el evento Conexion
    ''' </summary>
    Public Delegate Sub ConexionEventHandler(sender As Object, e As ConexionEventArgs)

    ''' <summary>
    ''' Delegado para el evento Dispositivo
    ''' </summary>
    Public Delegate Sub DispositivoEventHandler(sender As Object, e As DispositivoEventArgs)

    ''' <summary>
    ''' Delegado para el evento Rele
    ''' </summary>
    Public Delegate Sub ReleEventHandler(sender As Object, e As ReleEventArgs)

    ''' <summary>
    ''' Delegado para el evento Sensor
    ''' </summary>
    Public Delegate Sub SensorEventHandler(sender As Object, e As SensorEventArgs)

    ''' <summary>
    ''' Delegado para el evento de recepción de trama
    ''' </summary>
    Public Delegate Sub TramaEventHandler(sender As Object, e As TramaEventArgs)

End Namespace
