' Decodes the application part of a received frame: the operation code at byte 4, the low command
' byte at 5, an index at 6 and five data bytes at 7 to 11. It also recomputes an XOR checksum over
' these fields and gives the data in either byte order.
Namespace Tramas
Public Class CapaAplicacion

  Private _codigoOperacion As CodigoOperacion
  Private _comando As Integer
  Private _comandoLow As Short
  Private _indice As Short
  Private _datos() As Byte

  Public Sub New(ByVal datos() As Byte)
    Dim binCodOper As String = String.Empty
    Dim binComando1 As String = String.Empty
    Dim binComando2 As String = String.Empty
    Dim binComando As String = String.Empty

    If Not IsNothing(datos) AndAlso datos.Length > 0 Then
      ' The command joins the 5 low bits of the operation code with the 8 bits of byte 5. E.g.
      ' ComandoHi 3 (00011) and byte 5 = 16 (00010000) give 0001100010000 = 784.
      _codigoOperacion = New CodigoOperacion(datos(4))
      binCodOper = Convert.ToString(_codigoOperacion.ComandoHi, 2)
      If binCodOper.Length < 5 Then binCodOper = binCodOper.PadLeft(5, "0")
      binComando1 = Convert.ToString(datos(5), 2)
      If binComando1.Length < 8 Then binComando1 = binComando1.PadLeft(8, "0")
      binComando = binCodOper & binComando1
      If binComando.Length < 16 Then
        binComando = binComando.PadLeft(16, "0")
      ElseIf binComando > 16 Then
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
      End If
      _comando = Convert.ToInt16(binComando, 2)
      _comandoLow = datos(5)
      _indice = datos(6)
      _datos = New Byte(4) {}
      Array.Copy(datos, 7, _datos, 0, 5)
    End If
  End Sub

  Public ReadOnly Property CodigoOperacion() As CodigoOperacion
    Get
      Return _codigoOperacion
    End Get
  End Property

  Public ReadOnly Property Comando() As Integer
    Get
      Return _comando
    End Get
  End Property

  Public ReadOnly Property Indice() As String
    Get
      Return _indice
    End Get
  End Property

  Public ReadOnly Property Datos() As Byte()
    Get
      Return _datos
    End Get
  End Property

  ''' <summary>
  ''' Rebuilds the operation byte from the Orden, Tipo and Estado bits plus the 5-bit ComandoHi,
  ''' then XORs in the low command, the index and each data byte. E.g. Orden 1, Tipo 0, Estado 0,
  ''' ComandoHi 3 rebuild 10000011 = 131. Needs an instance built from non-empty data.
  ''' </summary>
  Public Function CalculateCheksum() As Integer
    Dim [xor] As Integer = -1
    Dim tmpCodig As New System.Text.StringBuilder
    tmpCodig.Append(CInt(_codigoOperacion.Orden))
    tmpCodig.Append(CInt(_codigoOperacion.Tipo))
    tmpCodig.Append(CInt(_codigoOperacion.Estado))
    tmpCodig.Append(Convert.ToString(_codigoOperacion.ComandoHi, 2).PadLeft(5, "0"))
    [xor] = Convert.ToInt16(tmpCodig.ToString, 2) Xor _comandoLow Xor _indice
    If Not IsNothing(_datos) Then
      For Each d As Byte In _datos
        [xor] = d Xor [xor]
      Next
    End If
    Return [xor]
  End Function

  ''' <summary>
  ''' True returns the stored array itself; False returns a reversed copy.
  ''' </summary>
  Public Function ObtenerDatos(ByVal littleEndian As Boolean) As Byte()
    If littleEndian Then
      Return _datos
    Else
      Return _datos.Reverse.ToArray
    End If
  End Function

End Class
End Namespace
