Namespace Tramas
    ''' <summary>
    ''' Clase que nos define una trama que recibimos o enviamos.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Trama
        ''' <summary>
        ''' Set from DateTime.Now when the object is built, in local time.
        ''' </summary>
        Private _fecha As DateTime
        Private _tramaBytes As Byte()
        Private _tramaHex As String
        Private _puertoCOM As String
        Private _capaRed As CapaRed
        Private _capaAplicacion As CapaAplicacion
        Private _esValida As Boolean

        ''' <summary>
        ''' Constructor de la trama.
        ''' </summary>
        ''' <param name="trama">Necesita que le indiques la trama en byte() para crearla.</param>
        ''' <param name="puerto">Necesita indicarle el puerto por donde se ha generado la trama</param>
        ''' <remarks></remarks>
        Friend Sub New(ByVal trama As Byte(), ByVal puerto As String)
            'Guardamos la fecha de creacion de la trama
            _fecha = DateTime.Now
            _puertoCOM = puerto
            ' The same array is kept, not a copy. TramaHex is computed once below, so later
            ' changes to the array through TramaBytes do not show in it.
            _tramaBytes = trama
            'Convertimos la trama en string para poder imprimirla
            _tramaHex = BitConverter.ToString(trama)

            '-Creamos capa de red con la trama-
            _capaRed = New CapaRed(trama)
            '-Creamos capa de aplicacion con la trama-
            _capaAplicacion = New CapaAplicacion(trama)

            ' This must run after both layers are assigned, because ComprobarCRC reads them
            ' through the properties. Byte 1 holds the checksum that Crear writes there. Byte
            ' stuffing only inserts bytes after a position, so the checksum stays at index 1 even
            ' in a stuffed frame. An array shorter than 2 bytes throws here.
            Me._esValida = ComprobarCRC(trama(1))
        End Sub

#Region "Propiedades"
        ''' <summary>
        ''' Nos retorna la trama en un string hexadecimal
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property TramaHex As String
            Get
                Return _tramaHex
            End Get
        End Property

        ''' <summary>
        ''' Nos retorna un byte() que representan los valores de la trama
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property TramaBytes As Byte()
            Get
                Return _tramaBytes
            End Get
        End Property

        ''' <summary>
        ''' Nos retorna la capa de aplicacion de la trama
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CapaAplicacion As CapaAplicacion
            Get
                Return _capaAplicacion
            End Get
        End Property

        ''' <summary>
        ''' Nos retorna al capa de red de la trama
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CapaRed As CapaRed
            Get
                Return _capaRed
            End Get
        End Property

        ''' <summary>
        ''' Nos devuelve True o false si en tre capas de red y aplicación no han cambiado los bits
        ''' devuelve true, en caso contrario devuelve false.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property IsCRCOk As Boolean
            Get
                Return _esValida
            End Get
        End Property

        ''' <summary>
        ''' Fecha en el que se ha generado la trama
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Fecha As DateTime
            Get
                Return _fecha
            End Get
        End Property

        ''' <summary>
        ''' Puerto COM por el que se ha generado la trama
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Puerto As String
            Get
                Return _puertoCOM
            End Get
        End Property
#End Region

#Region "Creación"
        ''' <summary>
        ''' Funcion que nos calcula un crc y nos compara si la trama ha sido modificada
        ''' </summary>
        ''' <param name="crc">Introducir el crc que se encuentra en la segunda posicion de la trama</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ComprobarCRC(ByVal crc As Byte) As Boolean
            ' The frame is valid when the Xor of the two layer checksums equals byte 1. Crear
            ' fills byte 1 with the Xor of bytes 2 to 11 of the frame before stuffing.
            Return (Me.CapaRed.CalculateCheksum() Xor Me.CapaAplicacion.CalculateCheksum()) = crc
        End Function
#End Region

    End Class
End Namespace
