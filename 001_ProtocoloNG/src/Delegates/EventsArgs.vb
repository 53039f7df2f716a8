Imports ProtocoloNG.Dispositivos
Imports ProtocoloNG.Tramas

Namespace Delegates

    ''' <summary>
    ''' Delegado que sirve para enviar un valor cuando se ha ejecutado un comando.
    ''' Normalmente sirve para devolves valores que no sabemos con definición. 
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ComunicacionEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' The type depends on the command that ran, so handlers must cast Value themselves.
        ''' </summary>
        Private _value As Object

        ''' <summary>
        ''' Valor que se retorna
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Value As Object
            Get
                Return _value
            End Get
        End Property

        ''' <summary>
        ''' Crea un nuevo retornable.
        ''' </summary>
        ''' <param name="valor">Condiciones que se pasan al evento.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal valor As Object)
            _value = valor
        End Sub

    End Class

    ''' <summary>
    ''' Proporciona datos para el evento AutoDetectar
    ''' </summary>
    ''' <remarks></remarks>
    Public Class AutoDetectarEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Determina si la operacion ha sido correcta, o no.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Correcto As Boolean = False

        ''' <summary>
        ''' Devuelve y/o establece el puerto donde se esta procesando la autodeteccion
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ComPort As String = String.Empty

        ''' <summary>
        ''' Inicializa una nueva instancia de la clase <see cref="AutoDetectarEventArgs"/>.
        ''' </summary>
        ''' <param name="correcto">True si esta correcto, False en el caso contrario</param>
        ''' <param name="puerto">Opcional. Indica el puerto que se ha procesado</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal correcto As Boolean, Optional ByVal puerto As String = Nothing)
            ' Correcto and ComPort keep public setters, so handlers can change them after
            ' construction.
            Me.Correcto = correcto
            ' When puerto is omitted, this assigns Nothing and overrides the String.Empty
            ' initializer. ComPort is then Nothing, not an empty string.
            Me.ComPort = puerto
        End Sub
    End Class

    ''' <summary>
    ''' Proporciona datos acerca del evento Comando
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ComandoEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Recupera o establece el dispositivo receptor/emisor
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Dispositivo As Dispositivo

        ''' <summary>
        ''' Recupera o establece la trama sobre la que se ha trabajado
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Trama As Trama

        ''' <summary>
        ''' Recupera o establece el valor retornado o el dato pasado
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Valor As Object

        ''' <summary>
        ''' Devuelve el indice del dispositivo
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Indice As Integer
            Get
                ' This is read through Trama on every call and throws NullReferenceException when
                ' Trama is Nothing.
                Return CInt(Me.Trama.CapaAplicacion.Indice)
            End Get
        End Property

        ''' <summary>
        ''' All three values are stored as given with no checks. Trama may be Nothing, but then
        ''' Indice fails.
        ''' </summary>
        Public Sub New(dispositivo As Dispositivo, trama As Trama, valor As Object)
            Me.Dispositivo = dispositivo
            Me.Trama = trama
            Me.Valor = valor
        End Sub
    End Class

    ''' <summary>
    ''' Proporciona datos para el evento Conexion
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ConexionEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Only the reference to the connection instance is stored, never a copy.
        ''' </summary>
        Private _conexion As Comunicacion.Conexion

        ''' <summary>
        ''' Devuelve la instancia
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Conexion As Comunicacion.Conexion
            Get
                Return _conexion
            End Get
        End Property

        ''' <summary>
        ''' Inicializa una nueva instancia de la clase <see cref="ConexionEventArgs"/>.
        ''' </summary>
        ''' <param name="conexion">Instancia del puerto abierto</param>
        ''' <remarks></remarks>
        Public Sub New(conexion As Comunicacion.Conexion)
            _conexion = conexion
        End Sub
    End Class

    ''' <summary>
    ''' Proporciona datos para el evento Dispositivo
    ''' </summary>
    ''' <remarks></remarks>
    Public Class DispositivoEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' This is the object passed by whoever raised the event. It is kept apart from the sender
        ''' argument of the handler, which may be a different object.
        ''' </summary>
        Private _sender As Object
        Private _disp As Dispositivo

        ''' <summary>
        ''' Devuelve el controlador que ha lanzado el evento
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Sender As Object
            Get
                Return _sender
            End Get
        End Property

        ''' <summary>
        ''' Devuelve la instancia del Dispositivo de procede el evento
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Dispositivo As Dispositivo
            Get
                Return _disp
            End Get
        End Property

        ''' <summary>
        ''' Inicializa una nueva instancia de la clase <see cref="DispositivoEventArgs"/>.
        ''' </summary>
        ''' <param name="sender">Objeto que ha creado el evento</param>
        ''' <param name="disp">Instancia del dispositivo que ha creado el evento</param>
        ''' <remarks></remarks>
        Public Sub New(sender As Object, disp As Dispositivo)
            _sender = sender
            ' disp is stored as given and may be Nothing. Readers of Dispositivo must allow for
            ' that.
            _disp = disp
        End Sub
    End Class

    ''' <summary>
    ''' Proporciona datos para el evento recepción de trama
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TramaEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Set only in the constructor, so the event always carries the frame it was created with.
        ''' </summary>
        Private _trama As Trama

        ''' <summary>
        ''' Devuelve la trama
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Trama As Trama
            Get
                Return _trama
            End Get
        End Property

        ''' <summary>
        ''' Inicializa una nueva instancia de la clase <see cref="TramaEventArgs"/>.
        ''' </summary>
        ''' <param name="Trama">Trama que ha sido recibida</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Trama As Trama)
            _trama = Trama
        End Sub

    End Class

    ''' <summary>
    ''' Proporciona datos para el evento Alarma
    ''' </summary>
    ''' <remarks></remarks>
    Public Class AlarmaEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Set only in the constructor, so the alarm cannot be replaced after the event is raised.
        ''' </summary>
        Private _alarma As Alarma

        ''' <summary>
        ''' Devuelve la instancia de la alarma
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Alarma As Alarma
            Get
                Return _alarma
            End Get
        End Property

        ''' <summary>
        ''' Inicializa una nueva instancia de la clase <see cref="AlarmaEventArgs"/>.
        ''' </summary>
        ''' <param name="alarma">Instancia de una alarma recibida</param>
        ''' <remarks></remarks>
        Public Sub New(alarma As Alarma)
            _alarma = alarma
        End Sub
    End Class

    ''' <summary>
    ''' Proporciona datos para el evento Sensor
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SensorEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Set only in the constructor, so the sensor cannot be replaced after the event is raised.
        ''' </summary>
        Private _sensor As Sensor

        ''' <summary>
        ''' Devuelve la instancia del sensor
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Sensor As Sensor
            Get
                Return _sensor
            End Get
        End Property

        ''' <summary>
        ''' Inicializa una nueva instancia de la clase <see cref="SensorEventArgs"/>.
        ''' </summary>
        ''' <param name="sensor">Instancia de un sensor</param>
        ''' <remarks></remarks>
        Public Sub New(sensor As Sensor)
            _sensor = sensor
        End Sub
    End Class

    ''' <summary>
    ''' Proporciona datos para el evento Rele
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ReleEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Set only in the constructor, so the relay cannot be replaced after the event is raised.
        ''' </summary>
        Private _rele As Rele

        ''' <summary>
        ''' Devuelve la instancia del relé
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Rele As Rele
            Get
                Return _rele
            End Get
        End Property

        ''' <summary>
        ''' Inicializa una nueva instancia de la clase <see cref="ReleEventArgs"/>.
        ''' </summary>
        ''' <param name="rele">Instancia de un relé</param>
        ''' <remarks></remarks>
        Public Sub New(rele As Rele)
            _rele = rele
        End Sub
    End Class

End Namespace
