Imports ProtocoloNG.Dispositivos

''' <summary>
''' Representa al módulo de un dispositivo. Aquí se agrupan todas las variables y  métodos comunes a todos los módulos. Cada una de las funciones específicas debe formar parte de la clase derivada.
''' </summary>
Public MustInherit Class Modulo
    Private Events As New System.ComponentModel.EventHandlerList
    Private _dispositivo As Dispositivo
    Private _maxCommandValue As Integer = Int32.MaxValue
    Private _minCommandValue As Integer = Int32.MinValue

    Public Property ExistenDatos As Boolean
    Public Property NeedsApi As Boolean = False

    ''' <summary>
    ''' Gets the value of the command identifier for the last communication frame where this module responds
    ''' </summary>
    Public ReadOnly Property MaxCommandValue() As Integer
        Get
            Return _maxCommandValue
        End Get
    End Property

    ''' <summary>
    ''' Gets the value of the command identifier for the first communication frame where this module responds
    ''' </summary>
    Public ReadOnly Property MinCommandValue() As Integer
        Get
            Return _minCommandValue
        End Get
    End Property

    Public ReadOnly Property Parent As Dispositivo
        Get
            Return _dispositivo
        End Get
    End Property

    ' Nuevo evento para todos los casos.
    Public Event ComandoRecibido As Delegates.ComandoRecibidoEventHandler
    Public Event ComandoNoReconocido As Delegates.ComandoRecibidoEventHandler


    Friend MustOverride Sub ProcesarComando(trama As Tramas.Trama)


    Friend Sub New(Dispositivo As Dispositivo, Optional minValue As Integer = Int32.MinValue, Optional maxValue As Integer = Int32.MaxValue)
        MyBase.New()
        _dispositivo = Dispositivo
        _minCommandValue = minValue
        _maxCommandValue = maxValue
    End Sub


    Public Function EsComandoValido(ByVal comando As Int32) As Boolean
        ' Both limits are inclusive, and with the default limits every Int32 command is valid.
        Return comando >= _minCommandValue AndAlso comando <= _maxCommandValue
    End Function

    ''' <summary>
    ''' The last byte is always dropped, so datos needs at least 5 bytes, and empty input throws
    ''' ArgumentOutOfRangeException. BitConverter reads the bytes in machine byte order.
    ''' </summary>
    Protected Shared Sub ConvertToSingle(ByRef campo As Object, ByVal datos() As Byte)
        Dim octetos As List(Of Byte) = datos.ToList()
        octetos.RemoveAt(octetos.Count - 1)
        campo = BitConverter.ToSingle(octetos.ToArray(), 0)
    End Sub

    Protected Shared Sub ConvertToInt32(ByRef campo As Object, ByVal datos() As Byte)
        Dim octetos As List(Of Byte) = datos.ToList()
        ' Only a 5-byte block loses its last byte. Four bytes are used as they are, longer input
        ' reads just the first 4, and fewer than 4 throws.
        If octetos.Count = 5 Then octetos.RemoveAt(octetos.Count - 1)
        'Solo coge 4 octetos:
        campo = BitConverter.ToInt32(octetos.ToArray(), 0)
    End Sub

    ''' <summary>
    ''' Returns True only when the stored value changed, so callers can raise change events only
    ''' then.
    ''' </summary>
    Friend Shared Function SetIntegerValue(ByRef var As Integer, ByRef datos() As Byte) As Boolean
        Dim newValue As Integer
        Dim ret As Boolean = False
        ' newValue receives the result through Visual Basic's copy-back of the ByRef Object
        ' argument.
        ConvertToInt32(newValue, datos)
        If var <> newValue Then
            var = newValue
            ret = True
        End If

        Return ret
    End Function

    Friend Shared Function SetIntegerValue(ByRef var As Integer, value As Integer) As Boolean
        Dim ret As Boolean = False
        If var <> value Then
            var = value
            ret = True
        End If

        Return ret
    End Function

    Friend Shared Function SetSingleValue(ByRef var As Single, ByRef datos() As Byte) As Boolean
        Dim newValue As Single
        Dim ret As Boolean = False
        ConvertToSingle(newValue, datos)
        ' NaN never equals itself, so a NaN value always counts as changed.
        If var <> newValue Then
            var = newValue
            ret = True
        End If

        Return ret
    End Function

    Friend Shared Function SetStringValue(ByRef var As String, ByRef datos() As Byte) As Boolean
        ' Bytes above 127 decode as '?' in ASCII.
        Dim newS As String = System.Text.Encoding.ASCII.GetString(datos)
        SetStringValue = False
        If var <> newS Then
            var = newS
            SetStringValue = True
        End If
    End Function

    Protected Sub OnComandoRecibido(sender As Object, e As Delegates.ComandoEventArgs)
        RaiseEvent ComandoRecibido(sender, e)
    End Sub

 
    Protected Sub OnComandoNoReconocido(sender As Object, e As Delegates.ComandoEventArgs)
        RaiseEvent ComandoNoReconocido(sender, e)
    End Sub

    ''' <summary>
    ''' Comprueba si la dirección que se pasa como parámetro está esperando a ser recibida en la tabla de direcciones.
    ''' </summary>
    ''' <returns>Devuelve siempre <b>True</b>.</returns>
    Friend Function IsComandoPteRecibir(ByVal comando As Integer) As Boolean
        ' This always returns True, so a caller that combines it with a Set* result by Or raises
        ' its event on every frame.
        Return True
    End Function

End Class
