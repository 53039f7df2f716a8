Imports System.ComponentModel
Imports ProtocoloNG.Delegates

Namespace Dispositivos
    ''' <summary>
    ''' Módulo de cinta (báscula de cinta): comandos Comando.Cinta, ancho (840), tiempo (841) y
    ''' peso medio (843). Cada peso medio recibido se añade a cBELT_Average_List.
    ''' </summary>
    Public Class ModuloCinta
        Inherits Modulo

        ''' <summary>
        ''' Ancho de la cinta en mm; el valor es el índice que envía el dispositivo.
        ''' </summary>
        Public Enum BeltWidthEnum
            ''' <summary>
            ''' The Description is the width in mm, and the member value is the index byte. For
            ''' example, byte 3 gives Ancho800, described as "800".
            ''' </summary>
            <Description("400")> Ancho400 = 0
            <Description("500")> Ancho500 = 1
            <Description("650")> Ancho650 = 2
            <Description("800")> Ancho800 = 3
            <Description("1000")> Ancho1000 = 4
            <Description("1200")> Ancho1200 = 5
        End Enum

        ''' <summary>
        ''' -1 and the MinValue fields mark "not received". Until a width arrives, cBELT_Width
        ''' returns -1 cast to the enum, which has no named member.
        ''' </summary>
        Private _ancho As Integer = -1
        Private _tiempo As Integer = Integer.MinValue
        Private _media As Single = Single.MinValue
        ''' <summary>
        ''' The reference to the list never changes, but its contents grow by one entry per average
        ''' frame.
        ''' </summary>
        Private ReadOnly _medias As New List(Of Single)

        ''' <summary>
        ''' The width and time events pass only the first data byte, while the average event passes
        ''' the rounded value.
        ''' </summary>
        Public Event BeltWidthChanged(ByVal sender As Object, ByVal e As Byte)
        Public Event BeltTimeChanged(ByVal sender As Object, ByVal e As Byte)
        Public Event BeltAverageChanged(ByVal sender As Object, ByVal e As Integer)

        Public ReadOnly Property cBELT_Width As BeltWidthEnum
            Get
                Return CType(_ancho, BeltWidthEnum)
            End Get
        End Property

        Public ReadOnly Property cBELT_Time As Integer
            Get
                Return _tiempo
            End Get
        End Property

        Public ReadOnly Property cBELT_Average As Single
            Get
                Return _media
            End Get
        End Property

        ''' <summary>
        ''' This returns the live list and not a copy, so a caller sees later additions and can also
        ''' change the list.
        ''' </summary>
        Public ReadOnly Property cBELT_Average_List As List(Of Single)
            Get
                Return _medias
            End Get
        End Property

        Friend Sub New(ByVal disp As Dispositivo)
            ' The range bounds are the width and average commands, so the time command falls
            ' inside. Any other code in the range reaches Case Else.
            MyBase.New(disp, Comando.Cinta.cBELT_Width, Comando.Cinta.cBELT_Average)
            ' ExistenDatos stays False until the first recognized frame is processed.
            ExistenDatos = False
        End Sub

        Friend Overrides Sub ProcesarComando(ByVal trama As Tramas.Trama)
            Try
                ' The data are read before the error check, so an error frame is still decoded
                ' here.
                Dim datos() As Byte = trama.CapaAplicacion.ObtenerDatos(True)
                ' An error frame is reported as not recognized and leaves every value and
                ' ExistenDatos unchanged.
                If trama.CapaAplicacion.CodigoOperacion.Estado = Tramas.CodigoOperacion.EstadoCodigoOperacionEnum.Err Then
                    OnComandoNoReconocido(Me, New ComandoEventArgs(Parent, trama, Nothing))
                    Exit Sub
                End If
                Select Case trama.CapaAplicacion.Comando
                    Case Comando.Cinta.cBELT_Width
                        SetIntegerValue(_ancho, CInt(datos(0)))
                        RaiseEvent BeltWidthChanged(Me, datos(0))
                    Case Comando.Cinta.cBELT_Time
                        SetIntegerValue(_tiempo, datos)
                        RaiseEvent BeltTimeChanged(Me, datos(0))
                    Case Comando.Cinta.cBELT_Average
                        SetSingleValue(_media, datos)
                        _medias.Add(_media)
                        ' Math.Round uses banker's rounding by default: 12.5 gives 12 and 13.5
                        ' gives 14.
                        RaiseEvent BeltAverageChanged(Me, CInt(Math.Round(_media)))
                    Case Else
                        ' Unmatched codes leave without setting ExistenDatos or raising
                        ' ComandoRecibido.
                        Exit Sub
                End Select
                ExistenDatos = True
                OnComandoRecibido(Me, New ComandoEventArgs(Parent, trama, Nothing))
            Catch ex As Exception
                ' Any exception, such as an empty data array failing at datos(0), is only logged.
                ' ComandoRecibido is then not raised.
                Debug.WriteLine("AsignarTrama ModuloCinta: " & ex.Message)
            End Try
        End Sub

    End Class
End Namespace
