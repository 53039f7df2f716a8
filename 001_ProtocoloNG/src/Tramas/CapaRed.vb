' Holds the network-layer fields of a frame, read from bytes 1 to 3 as CRC, destination and source
' address; its checksum is the XOR of the two addresses, e.g. destination 2 and source 1 give 3.
Namespace Tramas
Public Class CapaRed

  Private _crc As Short
  Private _dirDestino As Short
  Private _dirOrigen As Short

  Public Sub New(ByVal trama As Byte())
    _crc = CType(trama(1), Short)
    _dirDestino = CType(trama(2), Short)
    _dirOrigen = CType(trama(3), Short)
  End Sub

  Public ReadOnly Property CRC() As Short
    Get
      Return _crc
    End Get
  End Property

  Public ReadOnly Property DirDestino() As Short
    Get
      Return _dirDestino
    End Get
  End Property

  Public ReadOnly Property DirOrigen() As Short
    Get
      Return _dirOrigen
    End Get
  End Property

  Public Function CalculateCheksum() As Integer
    Return _dirDestino Xor _dirOrigen
  End Function

End Class
End Namespace
