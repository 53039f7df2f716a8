' STAND-IN for the weighing device, not the device: entry point of the console program.
'   mono DeviceStandIn.exe <puerto> <api> [dirección] [errores avisos [modo de cadena]]
' (errores/avisos: raw status words of cmd 9 and cmd 8, sent unasked every second with the weight;
'  modo de cadena: raw byte of cmd 344, e.g. 3 maximum load, 4 end of travel)
' Listens on 127.0.0.1:<puerto> and answers as one device (default address 16) of the model given by
' its API number (e.g. 10300, 10307, 10308, 10399, 10700). For a serial run:
'   socat pty,link=/dev/ttyUSB0,raw,echo=0 tcp:127.0.0.1:<puerto>
Module Programa

    Function Main(args As String()) As Integer
        Dim puerto, api As Integer
        Dim direccion As Byte = 16
        If args.Length < 2 OrElse Not Integer.TryParse(args(0), puerto) OrElse Not Integer.TryParse(args(1), api) _
            OrElse (args.Length > 2 AndAlso Not Byte.TryParse(args(2), direccion)) Then
            Console.Error.WriteLine("Uso: mono DeviceStandIn.exe <puerto> <api> [dirección] [errores avisos [modo de cadena]]")
            Return 2
        End If
        Dim equipo As New DispositivoSustituto(api, direccion)
        If args.Length > 4 Then equipo.PonerPalabrasEstado(CInt(args(3)), CInt(args(4)))
        If args.Length > 5 Then equipo.PonerModoCadena(CByte(args(5)))
        equipo.Iniciar(puerto)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
        Return 0
    End Function

End Module
