' Tracks which cab display type, Led or Incremental, a device uses, and sends frames that ask for
' it or change it. Both outgoing methods pick one of two command codes from the device's API
' family and firmware version. They then send a five-byte frame through Parent. The reply comes
' back through ProcesarComando, which stores the type and raises TipoDisplayCabinaChanged,
' followed by OnComandoRecibido.
Option Strict Off
Option Explicit On
Option Infer Off

Imports ProtocoloNG.Dispositivos
Imports ProtocoloNG.Tramas

Namespace Dispositivos
Public Class ModuloDisplayCabina
    Inherits Modulo

    ''' <summary>
    ''' Set by ProcesarComando on the first matching frame and never reset.
    ''' </summary>
    Private _tipoDisplayRecibido As Boolean = False

    Private Events As New ComponentModel.EventHandlerList

    Public Enum TipoDisplayCabina
        Led
        Incremental
    End Enum

    Private tramaNG As Tramas.Trama

    ''' <summary>
    ''' -1 matches neither enum member, so cDISP_CABIN_ToString returns Nothing (Enum.GetName's
    ''' result for an undefined value) until a frame arrives; a received byte of 1 later yields
    ''' "Incremental".
    ''' </summary>
    Private _tipoDisplayCabina As TipoDisplayCabina = -1

    Public ReadOnly Property TipoDisplayCabinaRecibido() As Boolean
        Get
            Return _tipoDisplayRecibido
        End Get
    End Property
    Public ReadOnly Property cDISP_CABIN_ToString() As String
        Get
            Return System.Enum.GetName(GetType(ModuloDisplayCabina.TipoDisplayCabina), _tipoDisplayCabina)
        End Get
    End Property
    Public ReadOnly Property cDISP_CABIN() As ModuloDisplayCabina.TipoDisplayCabina
        Get
            Return _tipoDisplayCabina
        End Get
    End Property

    Public Event TipoDisplayCabinaChanged As Delegates.ComandoRecibidoEventHandler

    Friend Sub New(ByRef disp As Dispositivos.Dispositivo)
        MyBase.New(disp, 353, 379)
        ' ExistenDatos becomes True only when a cab display frame is accepted.
        ExistenDatos = False
    End Sub

    Friend Overrides Sub ProcesarComando(ByVal trama As Trama)
        Try
            tramaNG = trama
            Dim ComparteEventos As Boolean = False
            Dim IndexList As Integer = 0
            Dim datosRecibidos() As Byte = tramaNG.CapaAplicacion.ObtenerDatos(True)
            ' No saved flag is restored here: ExistenDatos is left untouched on error, on unknown
            ' commands and on exceptions.
            If trama.CapaAplicacion.CodigoOperacion.Estado = CodigoOperacion.EstadoCodigoOperacionEnum.Err Then
                OnComandoNoReconocido(Me, New Delegates.ComandoEventArgs(Parent, trama, Nothing))
                Exit Sub
            End If

            Select Case trama.CapaAplicacion.Comando
                ' Both command codes are handled alike, so the reply is accepted whichever code
                ' the send methods chose.
                Case Tramas.Api.Pantalla.cTipoDispCab, Tramas.Api.Pantalla.cConf_Disp_Cab
                    ' Set before byte 0 is read, so it stays True even if an empty payload throws
                    ' below.
                    _tipoDisplayRecibido = True
                    ComparteEventos = True
                    ' The event fires when SetIntegerValue returns True or the command was
                    ' pending; Or evaluates both calls every time.
                    If SetIntegerValue(_tipoDisplayCabina, datosRecibidos(0)) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                        RaiseEvent TipoDisplayCabinaChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _tipoDisplayCabina))
                    End If
            End Select

            If ComparteEventos Then
                ExistenDatos = True
                OnComandoRecibido(Me, New Delegates.ComandoEventArgs(Parent, trama, Nothing))
            End If
        Catch ex As Exception
            Debug.WriteLine("AsignarTrama ModuloDisplayCabina: " & ex.Message)
            If Debugger.IsAttached Then Debugger.Break()
        End Try
    End Sub

    ''' <summary>
    ''' Envía una trama de cambio de Tipo Display Cabina
    ''' </summary>
    ''' <remarks>
    ''' Como la variable que almacena el estado de tipo de display es de solo Lectura,
    ''' es necesario que el usuario espere a que se confirme el cambio por parte del dispositivo
    ''' mediante recibiendo la trama de confirmación y si todo va bien
    ''' Se recibe estado de tipo de display</remarks>
    Public Sub CambiarTipoDisplayCabina(ByVal tipoDisplay As TipoDisplayCabina)
        Dim version As Single = Parent.ModuloInfo.cINFO_FIRMWARE_VER

        Dim funcion As Integer = Tramas.Api.Pantalla.cTipoDispCab

        ' Older firmware uses cConf_Disp_Cab: Sensores below 1.05 (1.04 does, 1.05 does not) and
        ' Minisensores up to 1.03 inclusive (1.03 does, 1.04 does not). Any other family keeps
        ' cTipoDispCab. SolicitarTipoDisplayCabina applies the same rule.
        Select Case Parent.ModuloInfo.cINFO_API_MENU_FAMILIA
            Case Tramas.Api.Info.InfoApiFamilia.Sensores
                If version < 1.05F Then
                    funcion = Tramas.Api.Pantalla.cConf_Disp_Cab
                End If
            Case Tramas.Api.Info.InfoApiFamilia.Minisensores
                If version <= 1.03F Then
                    funcion = Tramas.Api.Pantalla.cConf_Disp_Cab
                End If
        End Select
        ' The first byte is the enum value (Led 0, Incremental 1); the other four bytes are zero.
        Dim data() As Byte = {CByte(tipoDisplay), _
                              CByte(0), _
                              CByte(0), _
                              CByte(0), _
                              CByte(0)}
        ' This frame differs from the request frame only in the third Crear argument (0 here, 1
        ' there) and in the first data byte. The address is cINFO_DIR_COM narrowed to a Byte.
        Parent.EnviarTrama(Tramas.Trama.Crear(1, _
                                              CByte(Parent.ModuloInfo.cINFO_DIR_COM), _
                                              0, _
                                              1, _
                                              0, _
                                              CShort(funcion), _
                                              0, _
                                              String.Empty, _
                                              data, _
                                              True))
    End Sub
    ''' <summary>
    ''' Envia una trama de solicitud de Tipo de Display Cabina
    ''' </summary>
    ''' <remarks>Para Recibir el Tipo de Display, el Software debe realizar una llamada
    ''' al método específico y esperar que se active el Evento TipoDisplayCabinaChanged()
    ''' </remarks>
    Public Sub SolicitarTipoDisplayCabina()
        Dim version As Single = Parent.ModuloInfo.cINFO_FIRMWARE_VER

        Dim funcion As Integer = Tramas.Api.Pantalla.cTipoDispCab

        Select Case Parent.ModuloInfo.cINFO_API_MENU_FAMILIA
            Case Tramas.Api.Info.InfoApiFamilia.Sensores
                If version < 1.05F Then
                    funcion = Tramas.Api.Pantalla.cConf_Disp_Cab
                End If
            Case Tramas.Api.Info.InfoApiFamilia.Minisensores
                If version <= 1.03F Then
                    funcion = Tramas.Api.Pantalla.cConf_Disp_Cab
                End If
        End Select
        ' All five bytes are zero; the device's answer is what fills _tipoDisplayCabina.
        Dim data() As Byte = {CByte(0), _
                              CByte(0), _
                              CByte(0), _
                              CByte(0), _
                              CByte(0)}
        Parent.EnviarTrama(Tramas.Trama.Crear(1, _
                                              CByte(Parent.ModuloInfo.cINFO_DIR_COM), _
                                              1, _
                                              1, _
                                              0, _
                                              CShort(funcion), _
                                              0, _
                                              String.Empty, _
                                              data, _
                                              True))
    End Sub
End Class
End Namespace
