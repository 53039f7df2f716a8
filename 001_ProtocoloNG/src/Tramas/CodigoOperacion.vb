' Splits an operation-code byte into bit fields: bit 7 is the order, bit 6 the type, bit 5 the
' status and the low five bits the high part of the command. The byte is kept as Valor, and the
' fields are decoded from it only in the constructor. Each setter changes its own value without
' updating the others.
Namespace Tramas
Public Class CodigoOperacion

  Private _tipoOp As TipoCodigoOperacionEnum
  Private _orden As OrdenCodigoOperacionEnum
  Private _estado As EstadoCodigoOperacionEnum
  Private _codOpDec As Byte
  Private _comHi As Short

  Public Enum OrdenCodigoOperacionEnum
    Lectura = 1
    Escritura = 0
    ' Órdenes que comparan los paneles de ToolsNG; el bit de orden de la trama solo da 0 o 1.
    NACK = 2
    RESET = 3
    ORDEN_CODIGO_OPERACION_ERROR = 4
  End Enum

  Public Enum TipoCodigoOperacionEnum
    Peticion = 1
    Respuesta = 0
  End Enum

  Public Enum EstadoCodigoOperacionEnum
    Ok = 0
    Err = 1
  End Enum

  Public Sub New(ByVal codigoOperacion As Byte)
    ' E.g. 163 gives 10100011: Orden Lectura, Tipo Respuesta, Estado Err, ComandoHi 3.
    Dim tmpCodOp As String = Convert.ToString(codigoOperacion, 2).PadLeft(8, "0")
    _codOpDec = codigoOperacion
    _orden = Integer.Parse(CType(tmpCodOp.ElementAt(0), String))
    _tipoOp = Integer.Parse(CType(tmpCodOp.ElementAt(1), String))
    _estado = Integer.Parse(CType(tmpCodOp.ElementAt(2), String))
    Dim lsHiComm As String = tmpCodOp.Substring(3).PadLeft(16, "0")
    _comHi = Convert.ToInt16(lsHiComm, 2)
  End Sub

  Public Property Valor() As Byte
    Get
      Return _codOpDec
    End Get
    Set(ByVal value As Byte)
      _codOpDec = value
    End Set
  End Property

  Public Property Tipo() As TipoCodigoOperacionEnum
    Get
      Return _tipoOp
    End Get
    Set(ByVal value As TipoCodigoOperacionEnum)
      _tipoOp = value
    End Set
  End Property

  Public Property Orden() As OrdenCodigoOperacionEnum
    Get
      Return _orden
    End Get
    Set(ByVal value As OrdenCodigoOperacionEnum)
      _orden = value
    End Set
  End Property

  Public Property Estado() As EstadoCodigoOperacionEnum
    Get
      Return _estado
    End Get
    Set(ByVal value As EstadoCodigoOperacionEnum)
      _estado = value
    End Set
  End Property

  Public ReadOnly Property ComandoHi() As Short
    Get
      Return _comHi
    End Get
  End Property

  ''' <summary>
  ''' Gives the enum names in type, order, status order, e.g. "Respuesta Lectura Err".
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Tipo.ToString() & " " & Orden.ToString() & " " & Estado.ToString()
  End Function

End Class
End Namespace
