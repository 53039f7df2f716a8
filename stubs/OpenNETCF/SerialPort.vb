' Stand-in for OpenNETCF.IO.Ports.SerialPort (the original library is not available here).
' It opens the tty device file itself (FileStream) after setting speed and raw mode with
' `stty -F <port> <baud> raw -echo`, because Mono's System.IO.Ports.SerialPort refuses a
' pseudo-terminal. Only the members ProtocoloNG calls are present.
Imports System.IO
Imports System.IO.Ports
Imports System.Threading

Public Class SerialPort
    Implements IDisposable

    Private _stream As FileStream
    Private _lector As Thread
    Private ReadOnly _entrada As New Queue(Of Byte)
    Private _abierto As Boolean

    Public Property PortName As String = String.Empty
    Public Property BaudRate As Integer = 9600
    Public Property Parity As Parity = Parity.None
    Public Property DataBits As Integer = 8
    Public Property StopBits As StopBits = StopBits.One
    Public Property Handshake As Handshake = Handshake.None
    ''' <summary>
    ''' In this stub DtrEnable and RtsEnable are only stored and Open never passes them to stty, so
    ''' neither line is driven, unlike a real serial port class, which raises or lowers DTR and RTS
    ''' when they are set.
    ''' </summary>
    Public Property DtrEnable As Boolean
    Public Property RtsEnable As Boolean

    Public ReadOnly Property IsOpen As Boolean
        Get
            Return _abierto
        End Get
    End Property

    ''' <summary>
    ''' Nothing while the port is closed.
    ''' </summary>
    Public ReadOnly Property BaseStream As Stream
        Get
            Return If(_abierto, _stream, Nothing)
        End Get
    End Property

    Public ReadOnly Property BytesToRead As Integer
        Get
            SyncLock _entrada
                Return _entrada.Count
            End SyncLock
        End Get
    End Property

    Public Sub Open()
        If _abierto Then Throw New InvalidOperationException("El puerto ya está abierto")
        ' min 0 time 1: a read returns after 0.1 s without data, so the reader thread can stop.
        Dim args As String = String.Format("-F {0} {1} raw -echo min 0 time 1 {2} {3} {4} {5}",
            PortName, BaudRate, "cs" & DataBits,
            If(Parity = Parity.None, "-parenb", "parenb"),
            If(Parity = Parity.Odd, "parodd", "-parodd"),
            If(StopBits = StopBits.Two, "cstopb", "-cstopb")) &
            If(Handshake = Handshake.RequestToSend OrElse Handshake = Handshake.RequestToSendXOnXOff, " crtscts", " -crtscts") &
            If(Handshake = Handshake.XOnXOff OrElse Handshake = Handshake.RequestToSendXOnXOff, " ixon ixoff", " -ixon -ixoff")
        ' Mark and Space parity both reach stty here as even parity (parenb -parodd), unlike a
        ' real serial port class, which sets mark or space parity.
        Dim psi As New ProcessStartInfo("stty", args) With {.UseShellExecute = False, .RedirectStandardError = True}
        Using p As Process = Process.Start(psi)
            Dim err As String = p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New IOException("stty " & PortName & ": " & err.Trim())
        End Using
        _stream = New FileStream(PortName, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
        _abierto = True
        _lector = New Thread(AddressOf Leer) With {.IsBackground = True, .Name = "SerialPort " & PortName}
        _lector.Start()
    End Sub

    Private Sub Leer()
        Dim buf(255) As Byte
        Do While _abierto
            Dim n As Integer
            Try
                n = _stream.Read(buf, 0, buf.Length)
            Catch ex As Exception
                Exit Do
            End Try
            If n > 0 Then
                SyncLock _entrada
                    For i As Integer = 0 To n - 1
                        _entrada.Enqueue(buf(i))
                    Next
                End SyncLock
            Else
                Thread.Sleep(5)
            End If
        Loop
    End Sub

    Public Function Read(buffer As Byte(), offset As Integer, count As Integer) As Integer
        If Not _abierto Then Throw New InvalidOperationException("El puerto está cerrado")
        Dim n As Integer = 0
        SyncLock _entrada
            Do While n < count AndAlso _entrada.Count > 0
                buffer(offset + n) = _entrada.Dequeue()
                n += 1
            Loop
        End SyncLock
        Return n
    End Function

    Public Sub Write(buffer As Byte(), offset As Integer, count As Integer)
        If Not _abierto Then Throw New InvalidOperationException("El puerto está cerrado")
        _stream.Write(buffer, offset, count)
        _stream.Flush()
    End Sub

    Public Sub DiscardInBuffer()
        SyncLock _entrada
            _entrada.Clear()
        End SyncLock
    End Sub

    Public Sub Close()
        If Not _abierto Then Return
        _abierto = False
        If _lector IsNot Nothing Then _lector.Join(1000)
        _stream.Dispose()
        _stream = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Close()
    End Sub
End Class

