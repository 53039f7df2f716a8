Imports System.ComponentModel
Imports ProtocoloNG.Delegates
Imports ProtocoloNG.Dispositivos
Imports ProtocoloNG.Extensiones

''' <summary>
''' Módulo CAN del dispositivo: comandos Comando.Can (21-30), dentro del rango 20-39. Cada valor
''' se guarda al recibir su respuesta y se notifica con su evento.
''' </summary>
Public Class ModuloCan
    Inherits Modulo

#Region "Enumeraciones"
    ''' <summary>
    ''' Velocidad CAN en kbit/s; el valor es el que envía el dispositivo.
    ''' </summary>
    Public Enum CANBaudEnum
        ''' <summary>
        ''' The Description is the speed text, and the member value is the byte the device sends.
        ''' For example, byte 2 gives Baud500, described as "500".
        ''' </summary>
        <Description("125")> Baud125 = 0
        <Description("250")> Baud250 = 1
        <Description("500")> Baud500 = 2
        <Description("1000")> Baud1000 = 3
    End Enum

    ''' <summary>
    ''' Velocidad CAN en kbit/s del modelo MCE, que numera desde 1.
    ''' </summary>
    Public Enum CANBaudMCEEnum
        ''' <summary>
        ''' cCAN_BAUD always casts with CANBaudEnum, so an MCE byte must be read through this enum
        ''' instead. For example, byte 3 means 500 here but 1000 in CANBaudEnum.
        ''' </summary>
        <Description("125")> Baud125 = 1
        <Description("250")> Baud250 = 2
        <Description("500")> Baud500 = 3
        <Description("1000")> Baud1000 = 4
    End Enum

    ''' <summary>
    ''' cCAN_CHANGE_DET_toString shows these Descriptions. A byte outside 0 to 3 casts to an unnamed
    ''' value.
    ''' </summary>
    Public Enum CANChangeDetectionEnum
        <Description("No")> Desactivada = 0
        <Description("Baja")> Baja = 1
        <Description("Media")> Media = 2
        <Description("Alta")> Alta = 3
    End Enum

    Public Enum CANContact
        No = 0
        Si = 1
    End Enum
#End Region

#Region "Atributos"
    ''' <summary>
    ''' -1 marks "not received" for the fields that come from one byte. _nodeId starts at 0, so a
    ''' node id of 0 and a node id not yet received look the same.
    ''' </summary>
    Private _baud As Integer = -1
    Private _cambioDet As Integer = -1
    Private _contacto As Integer = -1
    Private _nodeId As Integer = 0
    ''' <summary>
    ''' Single.MinValue and Integer.MinValue mark "not received" for the values built from the whole
    ''' data array. The _toString properties test these same sentinels.
    ''' </summary>
    Private _version As Single = Single.MinValue
    Private _eventTimer As Integer = Integer.MinValue
    Private _carReference As Integer = Integer.MinValue
    Private _idTx As Integer = Integer.MinValue
    Private _idRx As Integer = Integer.MinValue
#End Region

#Region "Eventos"
    ''' <summary>
    ''' Each of these events carries the new value in its ComandoEventArgs. The ComandoRecibido
    ''' notification at the end carries Nothing instead.
    ''' </summary>
    Public Event BaudRateChanged As ComandoRecibidoEventHandler
    Public Event VersionCanChanged As ComandoRecibidoEventHandler
    Public Event CambioPesoDetChanged As ComandoRecibidoEventHandler
    Public Event NodeIdChanged As ComandoRecibidoEventHandler
    Public Event ContactChanged As ComandoRecibidoEventHandler
    Public Event CanCarReferenceChanged As ComandoRecibidoEventHandler
    Public Event EventTimerChanged As ComandoRecibidoEventHandler
    Public Event CanIdTxChanged As ComandoRecibidoEventHandler
    Public Event CanIdRxChanged As ComandoRecibidoEventHandler
#End Region

#Region "Propiedades"
    Public ReadOnly Property cCAN_BAUD As CANBaudEnum
        Get
            Return CType(_baud, CANBaudEnum)
        End Get
    End Property

    ''' <summary>
    ''' While _baud is still -1 this returns an empty string, and otherwise it returns the enum
    ''' member's Description.
    ''' </summary>
    Public ReadOnly Property cCAN_BAUD_toString As String
        Get
            Return If(_baud = -1, String.Empty, cCAN_BAUD.GetDescription())
        End Get
    End Property

    Public ReadOnly Property cCAN_CHANGE_DET As CANChangeDetectionEnum
        Get
            Return CType(_cambioDet, CANChangeDetectionEnum)
        End Get
    End Property

    Public ReadOnly Property cCAN_CHANGE_DET_toString As String
        Get
            Return If(_cambioDet = -1, String.Empty, cCAN_CHANGE_DET.GetDescription())
        End Get
    End Property

    ''' <summary>
    ''' Before any frame, -1 casts to an unnamed value and not to No.
    ''' </summary>
    Public ReadOnly Property cCAN_CONTACT As CANContact
        Get
            Return CType(_contacto, CANContact)
        End Get
    End Property

    ''' <summary>
    ''' The value comes from one data byte, so it always fits CByte. Before any frame it is 0.
    ''' </summary>
    Public ReadOnly Property cCAN_NODE_ID As Byte
        Get
            Return CByte(_nodeId)
        End Get
    End Property

    Public ReadOnly Property cCAN_VERSION As Single
        Get
            Return _version
        End Get
    End Property

    ''' <summary>
    ''' La versión con dos decimales y punto, por ejemplo "1.20"; vacía si no se ha recibido.
    ''' </summary>
    Public ReadOnly Property cCAN_VERSION_ToString As String
        Get
            If _version = Single.MinValue Then Return String.Empty
            ' InvariantCulture keeps the decimal point in every culture. A Spanish culture, for
            ' example, would otherwise give "1,20" for 1.2.
            Return _version.ToString("0.00", Globalization.CultureInfo.InvariantCulture)
        End Get
    End Property

    Public ReadOnly Property cCAN_EVENT_TIMER As Integer
        Get
            Return _eventTimer
        End Get
    End Property

    Public ReadOnly Property cCAN_CAR_REFERENCE As Integer
        Get
            Return _carReference
        End Get
    End Property

    Public ReadOnly Property cCAN_ID_TX As Integer
        Get
            Return _idTx
        End Get
    End Property

    Public ReadOnly Property cCAN_ID_RX As Integer
        Get
            Return _idRx
        End Get
    End Property

    ''' <summary>
    ''' Identificador CAN en hexadecimal, por ejemplo "0x181"; vacío si no se ha recibido.
    ''' </summary>
    Public ReadOnly Property cCAN_ID_TX_toString As String
        Get
            ' X3 pads to at least three hex digits: 385 gives "0x181" and 5 gives "0x005". Values
            ' above &HFFF show more digits.
            Return If(_idTx = Integer.MinValue, String.Empty, "0x" & _idTx.ToString("X3"))
        End Get
    End Property

    Public ReadOnly Property cCAN_ID_RX_toString As String
        Get
            Return If(_idRx = Integer.MinValue, String.Empty, "0x" & _idRx.ToString("X3"))
        End Get
    End Property
#End Region

    Friend Sub New(ByVal disp As Dispositivo)
        ' The bounds are the numbers 20 and 39. Any code in that range not matched by the Select
        ' below reaches Case Else.
        MyBase.New(disp, 20, 39)
        ExistenDatos = False
    End Sub

    Friend Overrides Sub ProcesarComando(ByVal trama As Tramas.Trama)
        Try
            ' The data are read before the error check, so an error frame is still decoded.
            Dim datos() As Byte = trama.CapaAplicacion.ObtenerDatos(True)
            ' args carries Nothing as its value and is reused for both the not-recognized and the
            ' received notification. The per-value events build their own args holding the value.
            Dim args As New ComandoEventArgs(Parent, trama, Nothing)

            If trama.CapaAplicacion.CodigoOperacion.Estado = Tramas.CodigoOperacion.EstadoCodigoOperacionEnum.Err Then
                OnComandoNoReconocido(Me, args)
                Exit Sub
            End If

            Select Case trama.CapaAplicacion.Comando
                Case Comando.Can.cCAN_BAUD
                    ' Baud, change detection, node id and contact come from the first byte only.
                    ' The event timer, car reference and both ids are passed the whole data array.
                    SetIntegerValue(_baud, CInt(datos(0)))
                    RaiseEvent BaudRateChanged(Me, New ComandoEventArgs(Parent, trama, _baud))
                Case Comando.Can.cCAN_VERSION
                    SetSingleValue(_version, datos)
                    RaiseEvent VersionCanChanged(Me, New ComandoEventArgs(Parent, trama, _version))
                Case Comando.Can.cCAN_CHANGE_DET
                    SetIntegerValue(_cambioDet, CInt(datos(0)))
                    RaiseEvent CambioPesoDetChanged(Me, New ComandoEventArgs(Parent, trama, _cambioDet))
                Case Comando.Can.cCAN_NODE_ID
                    SetIntegerValue(_nodeId, CInt(datos(0)))
                    RaiseEvent NodeIdChanged(Me, New ComandoEventArgs(Parent, trama, _nodeId))
                Case Comando.Can.cCAN_CONTACT
                    SetIntegerValue(_contacto, CInt(datos(0)))
                    RaiseEvent ContactChanged(Me, New ComandoEventArgs(Parent, trama, _contacto))
                Case Comando.Can.cCAN_EVENT_TIMER
                    SetIntegerValue(_eventTimer, datos)
                    RaiseEvent EventTimerChanged(Me, New ComandoEventArgs(Parent, trama, _eventTimer))
                Case Comando.Can.cCAN_CAR_REFERENCE
                    SetIntegerValue(_carReference, datos)
                    RaiseEvent CanCarReferenceChanged(Me, New ComandoEventArgs(Parent, trama, _carReference))
                Case Comando.Can.cCAN_ID_TX
                    SetIntegerValue(_idTx, datos)
                    RaiseEvent CanIdTxChanged(Me, New ComandoEventArgs(Parent, trama, _idTx))
                Case Comando.Can.cCAN_ID_RX
                    SetIntegerValue(_idRx, datos)
                    RaiseEvent CanIdRxChanged(Me, New ComandoEventArgs(Parent, trama, _idRx))
                ' Unmatched codes leave without setting ExistenDatos or raising ComandoRecibido.
                Case Else
                    Exit Sub
            End Select
            ' ExistenDatos is set after the value event. So on the first frame, a handler of
            ' BaudRateChanged or the other value events still sees False.
            ExistenDatos = True
            OnComandoRecibido(Me, args)
        Catch ex As Exception
            ' Exceptions are only logged, and no notification follows them.
            Debug.WriteLine("AsignarTrama ModuloCan: " & ex.Message)
        End Try
    End Sub

End Class
