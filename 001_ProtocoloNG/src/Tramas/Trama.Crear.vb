Namespace Tramas
    ''' <summary>
    ''' Clase que nos crea una trama.
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class Trama

        ''' <summary>
        ''' Crea una trama válida para que el módulo la interprete.
        ''' </summary>
        ''' <param name="DirOrg">Dirección origen de la trama (El que envia la trama)</param>
        ''' <param name="DirDst">Dirección destino de la trama (El que recibe la trama)</param>
        ''' <param name="COReadWrite">Codigo de operación de Lectura/Escritura de la trama. Donde 0 = Lectura y 1 = Escritura</param>
        ''' <param name="COAnswerReply">Codigo de operación de Pregunta/Respuesta de la trama. Donde 0 = Pregunta y 1 = Respuesta</param>
        ''' <param name="COOKError">Codigo de operación de OK/ERROR de la trama. 0 = Error, 1 = OK</param>
        ''' <param name="comando">El comando a ejecutar. Deberá ir un comando entero</param>
        ''' <param name="indice">El indice que ocupa la trama. Generalmente suele ir a 0</param>
        ''' <param name="puerto"></param>
        ''' <param name="datos">Los datos que debería ir. La longitud debe ser 5.</param>
        ''' <param name="isLittleEndian">Indicar si True o False cuando se necesite</param>
        ''' <returns>Un objeto Trama si todo ha ido bien, o Nothing devuelto si ha habido algun error</returns>
        ''' <remarks></remarks>
        Public Shared Function Crear(ByVal DirOrg As Byte,
                                    ByVal DirDst As Byte,
                                    ByVal COReadWrite As Byte,
                                    ByVal COAnswerReply As Byte,
                                    ByVal COOKError As Byte,
                                    ByVal comando As Short,
                                    ByVal indice As Short,
                                    ByVal puerto As String,
                                    ByVal datos() As Byte,
                                    Optional isLittleEndian As Boolean = True) As Trama

            ' Every failure, including the checks below, ends in the Catch. The caller then gets
            ' Nothing and never an exception.
            Try
                'Parte de control
                If COAnswerReply <> 0 And COAnswerReply <> 1 Then Throw New Exception("El codigo de pregunta/respuesta solo acepta valores de 0x00 o 0x01")
                ' Each operation code must be a single bit, so that Convert.ToString gives exactly
                ' one digit and the header stays at 8 digits.
                If COReadWrite <> 0 And COReadWrite <> 1 Then Throw New Exception("El codigo de lectura/escritura solo acepta valores de 0x00 o 0x01")
                If COOKError <> 0 And COOKError <> 1 Then Throw New Exception("El codigo de OK/Error solo acepta valores de 0x00 o 0x01")
                ' datos must not be Nothing and must have exactly 5 bytes, so the frame is always
                ' 12 bytes before stuffing.
                If datos IsNot Nothing Then If datos.Length <> 5 Then Throw New Exception("La longitud del array datos debe ser obligatoriamente 5")
                If IsNothing(datos) Then Throw New Exception("Los datos no pueden ser nothing")

                'Declaraciones de variables
                Dim byt1, byt2, crc As Byte
                Dim str_semibyte As String
                Dim str_byte As String
                Dim byttrama As Byte()
                Dim i, j, c As Integer

                'Creamos el cabecera
                str_byte = Convert.ToString(comando, 2).PadLeft(13, "0"c)          'Nos convertimos el comando entero a binario de 13 bit
                ' Example: comando 300 gives "0000100101100". With ReadWrite 1, AnswerReply 0 and
                ' OKError 1 this is "101" & "00001" = "10100001" = &HA1. The low 8 bits "00101100"
                ' = &H2C go to byt2. Only 0 to 8191 fit in 13 bits. Other values shift the split
                ' and can overflow Convert.ToByte.
                str_semibyte = Convert.ToString(COReadWrite, 2) _
                                    & Convert.ToString(COAnswerReply, 2) _
                                    & Convert.ToString(COOKError, 2) _
                                    & Left(str_byte, 5)
                byt1 = Convert.ToByte(str_semibyte, 2)                     'Creamos el primer byte en un semibyte de la cabacera y convertimos el segundo semi byte

                byt2 = Convert.ToByte(Mid(str_byte, 6), 2)                 'Creamos el segundo byte en un semibyte de la cabacera y convertimos el segundo semi byte

                ' Reverse plus ToArray builds a new array, so the caller's array is left
                ' unchanged.
                If isLittleEndian = False Then datos = datos.Reverse().ToArray()             'Invertir el array de izquierda a derecha

                ' Layout of the 12 bytes: 0 start &HF0, 1 checksum, 2 destination, 3 origin, 4 and
                ' 5 header, 6 index, 7 to 11 data.
                ReDim byttrama(11)
                byttrama(0) = &HF0
                byttrama(2) = DirDst
                byttrama(3) = DirOrg
                byttrama(4) = byt1
                byttrama(5) = byt2
                ' indice must be 0 to 255. Outside that range CByte throws and Crear returns
                ' Nothing.
                byttrama(6) = CByte(indice)
                For i = 0 To datos.Length - 1
                    byttrama(7 + i) = datos(i)
                Next

                'Calculos de los crcs
                crc = byttrama(2)
                ' The checksum covers bytes 2 to 11. It leaves out the start byte and its own
                ' slot, which is still 0 at this point.
                For j = 3 To byttrama.Length - 1
                    crc = crc Xor byttrama(j)
                Next
                ' The checksum is written before stuffing, so it is computed over the unstuffed
                ' bytes.
                byttrama(1) = crc

                Dim lista As New List(Of Byte)
                lista.Add(byttrama(0))
                ' Every &HF0 after the start byte is doubled, so a single &HF0 only ever marks the
                ' start. Example: a checksum of &HF0 gives F0-F0-F0 at the head of the frame. The
                ' final length is 12 plus one byte per doubled byte.
                For c = 1 To byttrama.Length - 1
                    lista.Add(byttrama(c))
                    If byttrama(c) = &HF0 Then
                        lista.Add(byttrama(c))
                    End If
                Next
                ' The fields are read from the 12 bytes before stuffing; the stuffed bytes are the
                ' ones sent.
                Dim tr As New Trama(byttrama, puerto)
                tr._tramaBytes = lista.ToArray
                tr._tramaHex = BitConverter.ToString(tr._tramaBytes)
                Return tr
            Catch ex As Exception
                ' The error is reported only to debug output, and the debugger stops here when one
                ' is attached.
                Debug.WriteLine("CrearTrama_: " & ex.Message)
                If Debugger.IsAttached Then Debugger.Break()
            End Try

            'Fail!
            Return Nothing
        End Function
    End Class
End Namespace
