Namespace Dispositivos
    ''' <summary>
    ''' Each STA word is decoded with a one-place shift: wire bit 0 becomes enum value 2, bit 1
    ''' becomes 4, and so on. Value 1 in STAAvisosEnum and STAErroresEnum is set only when the whole
    ''' word is zero. A decoded nonzero word is always even.
    ''' </summary>
    Public Class ModuloInfo
        Inherits Modulo

#Region "Enumderaciones"
        ''' <summary>
        ''' Valor de la palabra de; STA_AVISOS
        ''' </summary>
        Public Enum STAAvisosEnum
            ''' <summary>
            ''' Sin advertencias.
            ''' </summary>
            SinAdvertencias = 1
            ''' <summary>
            ''' Bit = 2 Alarma de tension baja. Funcionando en la tension de alimentacion mínima.
            ''' </summary>
            TensionBaja = 2
            ''' <summary>
            ''' Bit = 4 Indica Hold activo.
            ''' </summary>
            HoldActivo = 4
            ''' <summary>
            ''' Bit = 8 Indica tara activa.
            ''' </summary>
            TaraActiva = 8
            ''' <summary>
            ''' Bit = 16 Irmax o Irext solapada.
            ''' </summary>
            IrefSolapado = 16
            ''' <summary>
            ''' Bit = 32 Advertencia desconocida.
            ''' </summary>
            AdvertenciaDesconocida = 32
            ' Bits que consulta el panel de advertencias de ToolsNG.
            FaseReferencia = 64
            HayAdvertenciasCorregidas = 128
        End Enum
        ''' <summary>
        ''' Valor de la palabra de; STA_ERRORES
        ''' </summary>
        Public Enum STAErroresEnum
            ''' <summary>
            ''' Sin errores.
            ''' </summary>
            SinErrores = 1
            ''' <summary>
            ''' Bit = 2 . Sensor o célula rota.
            ''' </summary>
            SensorOCelulaRota = 2
            ''' <summary>
            ''' Bit = 4 Desbordamiento por la parte negativa del 24 bits.
            ''' </summary>
            DesbordamientoNegativo = 4
            ''' <summary>
            ''' Bit = 8 Desbordamiento por la parte positiva del 24 bits.
            ''' </summary>
            DesbordamientoPositivo = 8
            ''' <summary>
            ''' Bit = 16 Pendiente negativa o e &lt; 5uV/Veµ.
            ''' </summary>
            PendienteNegativa = 16
            ''' <summary>
            ''' Bit = 32 Error cabina.
            ''' </summary>
            ErrorCabina = 32
            ''' <summary>
            ''' Bit = 64 Error eeProm.
            ''' </summary>
            ErrorEeprom = 64
            ''' <summary>
            ''' Bit = 128 Pendiente saturada.
            ''' </summary>
            PedienteSaturada = 128
            ''' <summary>
            ''' Bit = 256 Lazo abierto.
            ''' </summary>
            LazoAbierto = 256
            ''' <summary>
            ''' Bit = 512 Error comando.
            ''' </summary>
            ErrorComando = 512
            ''' <summary>
            ''' Bit = 1024 Comando no existe.
            ''' </summary>
            ComandoNoExiste = 1024
            ''' <summary>
            ''' Bit = 2048 Sensor cadena rota.
            ''' </summary>
            SensorCadenaRota = 2048
            ''' <summary>
            ''' Bit = 4096 Error HB.
            ''' </summary>
            ErrorHB = 4096
            ''' <summary>
            ''' Bit = 8192 Comando desconocido.
            ''' </summary>
            ComandoDesconocido = 8192
            ' Bits con que ToolsNG habilita cero, load, IRef, asistente de cadena y ajuste de sensores.
            NO_ZERO_VALUE_RECEIVED = 16384
            TEMPERATURE_SENSOR_ERROR = 32768
            SYSTEM_NOT_OK = 65536

        End Enum
        ''' <summary>
        ''' Enumeraciones del valor del comando INFO_COMANDOS_PUBLICOS
        ''' </summary>
        Public Enum ComandosPublicosEnum
            ''' <summary>
            ''' 0
            ''' </summary>
            Ninguno = 1
            ''' <summary>
            ''' 1
            ''' </summary>
            Avisos = 2
            ''' <summary>
            ''' 2
            ''' </summary>
            Alarmas = 4
            ''' <summary>
            ''' 3
            ''' </summary>
            Reles = 8
            ''' <summary>
            ''' 4
            ''' </summary>
            Pesaje = 16
            ''' <summary>
            ''' 5
            ''' </summary>
            Display = 32
            ''' <summary>
            ''' 6
            ''' </summary>
            Hora = 64


        End Enum
        ''' <summary>
        ''' Enumeraciones del valor del comanod INFO_MENUS_EQUIPO
        ''' </summary>
        Public Enum InfoMenusEnum
            ''' <summary>
            ''' Valor hexadecimal=1 Menú no recibido.
            ''' </summary>
            NoRecibido = 1
            ''' <summary>
            ''' Valor hexadecimal=2 Menú de alarmas disponible.
            ''' </summary>
            Alarmas = 2
            ''' <summary>
            ''' Valor hexadecimal=4 Menú de relés disponible.
            ''' </summary>
            Reles = 4
            ''' <summary>
            ''' Valor hexadecimal=8 Menú Can disponible.
            ''' </summary>
            Can = 8
            ''' <summary>
            ''' Valor hexadecimal=16 Salida analógica en mA disponible.
            ''' </summary>
            Analogica_mA = 16
            ''' <summary>
            ''' Valor hexadecimal=32 Display de cabina incluido.
            ''' </summary>
            Display_Cabina = 32
            ''' <summary>
            ''' Valor hexadecimal=64 Hold incluido.
            ''' </summary>
            Hold = 64
            ''' <summary>
            ''' Valor hexadecimal=128 Cadena Sensor Hardware.
            ''' </summary>
            Cadena_HW = 128
            ''' <summary>
            ''' Valor hexadecimal=256 Salida analógica en voltaje disponible.
            ''' </summary>
            Analogica_V = 256
        End Enum
#End Region

#Region "Variables Privadas"
        Private tramaNG As Tramas.Trama

        ''' <summary>
        ''' Starts at 0, a value TratarErrores never produces because its minimum is SinErrores = 1.
        ''' The first comparison therefore always sees a difference.
        ''' </summary>
        Private _ultimoErrorRecibido As ModuloInfo.STAErroresEnum
        Private _firstTimeDirComRx As Boolean = True
        'Lista de eventos de este módulo
        Private Events As New ComponentModel.EventHandlerList
        'Variables de esta clase
        Dim _dirComunicaciones As Integer = Integer.MinValue
        ''' <summary>
        ''' The sentinels Integer.MinValue, Single.MinValue, -1 and String.Empty mean the command
        ''' has not been received yet. APIRecibida and HasSerialNumber test for them.
        ''' </summary>
        Dim _pass As Integer = Integer.MinValue
        Dim _voltaje As Single = Single.MinValue
        Dim _idEquipo As String = String.Empty
        Dim _numSerie As Integer = Integer.MinValue
        Dim _versionFirmware As Single = Single.MinValue
        Dim _advertencias As STAAvisosEnum = -1
        Dim _contadorHeartBeat As Integer = 0
        Dim _errores As STAErroresEnum = -1
        ''' <summary>
        ''' Starts as an empty array with UBound -1, so cINFO_ETIQUETA_LARGA returns an empty string
        ''' until a part arrives.
        ''' </summary>
        Dim _arrayEtiquetaLarga(-1) As String
        Dim _dirSerialCom As String = String.Empty
        Dim _apiMenu As Integer = Integer.MinValue
        Dim _familiaApiConocida As Boolean = False
        Dim _modeloApiConocido As Boolean = False
        Dim _hardwareVer As Single = Single.MinValue
        Dim _apiConocida As Boolean = False
        Dim _modeloApi As Integer = Integer.MinValue
        Dim _familiaApi As Integer = Integer.MinValue
        Dim _modeloMarino As Integer = Integer.MinValue
        Dim _infoMenus As InfoMenusEnum = -1
        Dim _etiquetaCorta As String = String.Empty
        Dim _comandosPublicos As ComandosPublicosEnum = -1
        Dim _tiempoApagado As Integer = Integer.MinValue
        Dim _valoresIntermitentes As Boolean = True
        Dim _recibidoSinErr As Boolean = False
        Dim _recibidoOtroErr As Boolean = False
        ''' <summary>
        ''' Set at construction and refreshed on every STA_ERRORES frame, with or without errors. It
        ''' is the time of the previous error frame, not of the last error-free one.
        ''' </summary>
        Dim _tiempoTranscurridoUltimoSinErrRx As DateTime = DateTime.Now

#End Region
#Region "Constructor"
        Friend Sub New(ByRef disp As Dispositivo)

            MyBase.New(disp, 0, 19)
            ' Stays False until ProcesarComando handles a non-null frame without an exception.
            ExistenDatos = False
        End Sub

#End Region
#Region "Propiedades"
        Public ReadOnly Property APIRecibida As Boolean
            Get
                Return Not _apiMenu = Integer.MinValue
            End Get
        End Property

        ''' <summary>
        ''' Devuelve el valor del comando FIRMWARE_VER con sus dos posiciones decimales separadas por un punto.
        ''' </summary>
        ''' <value>Devuelve una cadena con la versión del firmware.</value>
        Public ReadOnly Property cINFO_FIRMWARE_VER_toString() As String
            Get
                ' ToString uses the current culture, so a comma separator is turned into a dot.
                ' For example, 1,2 gives "1.2" and 3 gives "3.00". A single decimal such as 2.5
                ' stays "2.5".
                Dim tmp = Me._versionFirmware.ToString
                tmp = tmp.Replace(","c, "."c)
                If tmp.Length = 1 Or Not tmp.Contains(".") Then
                    tmp &= ".00"
                End If
                Return tmp.ToString
            End Get
        End Property

        Public ReadOnly Property IsHoldActivo() As Boolean
            Get
                ' -1 has every bit set, so without this guard HasFlag would report Hold before any
                ' STA_AVISOS frame.
                If _advertencias = -1 Then
                    Return False
                Else
                    Return _advertencias.HasFlag(STAAvisosEnum.HoldActivo)
                End If
            End Get
        End Property

        Public ReadOnly Property ExistenAdvertencias() As Boolean
            Get

                ' SinAdvertencias is set only for an all-zero word. The -1 initial value also
                ' contains that flag, so this returns False before the first frame.
                Return Not (_advertencias.HasFlag(STAAvisosEnum.SinAdvertencias))
            End Get
        End Property

        Public ReadOnly Property ExistenErrores() As Boolean
            Get

                Return Not (_errores.HasFlag(STAErroresEnum.SinErrores))
            End Get
        End Property

        Public ReadOnly Property IRefSolapado() As Boolean
            Get

                Return _advertencias <> -1 AndAlso _advertencias.HasFlag(STAAvisosEnum.IrefSolapado)
            End Get
        End Property


        Public ReadOnly Property ApiConocida() As Boolean
            Get

                Return _apiConocida
            End Get
        End Property

        Public ReadOnly Property cINFO_API_MENU_MODELO() As Integer
            Get
                Return _modeloApi
            End Get
        End Property

        Public ReadOnly Property cINFO_API_MENU_FAMILIA() As Integer
            Get
                Return _familiaApi
            End Get
        End Property
        Public ReadOnly Property ApiModeloConocido() As Boolean
            Get
                Return _modeloApiConocido
            End Get
        End Property
        Public ReadOnly Property ApiFamiliaConocida() As Boolean
            Get
                Return _familiaApiConocida
            End Get
        End Property
        Public ReadOnly Property cINFO_MENUS_EQUIPO_RECIBIDO() As Boolean
            Get
                ' Same -1 guard as IsHoldActivo. The decoder never sets NoRecibido because it only
                ' yields even values, so any INFO_MENUS_EQUIPO frame, even an all-zero one, counts
                ' as received.
                If _infoMenus = -1 Then
                    Return False
                Else
                    Return Not _infoMenus.HasFlag(InfoMenusEnum.NoRecibido)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Devuelve el número de latidos del heartBeat recibidos
        ''' </summary>
        ''' <value>Entero con el dato del HeartBeat.</value>
        Public ReadOnly Property cINFO_HEARTBEAT() As Integer
            Get
                Return Me._contadorHeartBeat
            End Get
        End Property
        ''' <summary>
        ''' Devuelve o establece el valor del comando DIR_COM
        ''' </summary>
        ''' <value>Devuelve o establece un valor entero con la información del dispositivo.</value>
        ''' <returns>Devuelve un entero de 0 a 255.</returns>
        Public Property cINFO_DIR_COM() As Integer
            Get
                Return Me._dirComunicaciones

            End Get
            Friend Set(ByVal value As Integer)
                Dim valorPrev = Me._dirComunicaciones
                Me._dirComunicaciones = value

                ' This setter does not compare with the previous value. It raises DirComChanged
                ' only while the command is pending, and passes Nothing as the frame.
                If IsComandoPteRecibir(DireccionesComandosEnum.INFO_DIR_COM) Then
                    RaiseEvent DirComChanged(Me, New Delegates.ComandoEventArgs(Parent, Nothing, Me._dirComunicaciones))
                End If

            End Set
        End Property
        ''' <summary>
        ''' Devuelve el valor del comando PASSWORD.
        ''' </summary>
        ''' <value>Devuelve un entero de 15 dígitos con los valores de la contraseña.</value>
        ''' <returns>Devuelve un entero de 15 dígitos con los valores de la contraseña.</returns>
        Public ReadOnly Property cINFO_PASS() As Integer
            Get
                Return Me._pass
            End Get
        End Property


        Public ReadOnly Property cINFO_POWER_VOLT() As Single
            Get
                Return Me._voltaje
            End Get

        End Property
        ''' <summary>
        ''' Devuelve el valor del comando ID_EQUIPO.
        ''' </summary>
        ''' <value>Devuelve en una cadena de 9 caracteres con información del equipo.</value>
        ''' <returns>® = 169.  TC23-2 = 84;67;50;51;45;50</returns>
        Public ReadOnly Property cINFO_ID_EQUIPO() As String
            Get
                Return Me._idEquipo
            End Get
        End Property

        ''' <summary>
        ''' Devuelve el valor del comando SERIAL_NUMBER
        ''' </summary>
        ''' <value>Devuelve un valor entero.</value>
        Public ReadOnly Property cINFO_SERIAL_NUMBER() As Integer
            Get
                Return Me._numSerie
            End Get
        End Property

        Public ReadOnly Property cINFO_FIRMWARE_VER() As Single
            Get
                Return Me._versionFirmware
            End Get
        End Property

        ''' <summary>
        ''' Devuelve el valor del comando STA_AVISOS.
        ''' </summary>
        ''' <value>Devuelve un valor de STAAvisosEnum con las advertencias del dispositivo.</value>
        ''' <returns>Devuelve una enumeración.</returns>
        Public ReadOnly Property cINFO_STA_AVISOS() As STAAvisosEnum
            Get
                Return Me._advertencias
            End Get
        End Property
        ''' <summary>
        ''' Devuelve el valor del comando ETIQUETA_LARGA.
        ''' </summary>
        ''' <value>Devuelve una cadena de hasta 16 caracteres</value>
        Public ReadOnly Property cINFO_ETIQUETA_LARGA() As String
            Get
                Dim tmp As String = String.Empty
                ' The loop stops one short of UBound because ObtenerEtiquetaLarga always grows the
                ' array one slot past the highest index. For example, after index 4 arrives UBound
                ' is 5 and slots 0 to 4 are joined.
                For i = 0 To UBound(_arrayEtiquetaLarga) - 1
                    tmp &= _arrayEtiquetaLarga(i)
                Next
                Return tmp
            End Get
        End Property
        ''' <summary>
        ''' Devuelve el valor del STA_ERRORES.
        ''' </summary>
        ''' <value>Devuelve una enumeración.</value>
        ''' <returns>Devuelve una valor de la enumeración.</returns>
        Public ReadOnly Property cINFO_STA_ERRORES() As STAErroresEnum
            Get
                Return Me._errores
            End Get
        End Property

        ''' <summary>
        ''' Devuelve el valor del comando DIR_SERIAL_COM.
        ''' </summary>
        ''' <value>Devuelve una cadena.</value>
        Public ReadOnly Property cINFO_DIR_SERIAL_COM() As String
            Get
                Return Me._dirSerialCom
            End Get
        End Property
        ''' <summary>
        ''' Devuelve el valor del comando API_MENU
        ''' </summary>
        ''' <value>Devuelve un entero con un valor determinado</value>
        Public ReadOnly Property cINFO_API_MENU() As Integer
            Get
                Return Me._apiMenu
            End Get
        End Property


        ''' <summary>
        ''' Devuelve el valor del comando VERSION_HW
        ''' </summary>
        ''' <value>Devuelve el valor en punto flotante.</value>
        Public ReadOnly Property cINFO_HARDWARE_VER() As Single
            Get
                Return Me._hardwareVer
            End Get
        End Property
        ''' <summary>
        ''' Devuelve el valor del comando MODELO_EQUIPO.
        ''' </summary>
        Public ReadOnly Property cINFO_MODELO_EQUIPO() As Integer
            Get
                Return Me._modeloMarino
            End Get
        End Property
        ''' <summary>
        ''' Devuelve los menus disponibles del equipo.
        ''' </summary>
        ''' <value>Devuelve una enumeración con los menus disponibles.</value>
        Public ReadOnly Property cINFO_MENUS_EQUIPO() As InfoMenusEnum
            Get
                Return Me._infoMenus
            End Get
        End Property
        ''' <summary>
        ''' Devuelve el valor del comando ETIQUETA
        ''' </summary>
        ''' <value>Devuelve una cadena de 3 caracteres.</value>
        Public ReadOnly Property cINFO_ETIQUETA() As String
            Get
                Return Me._etiquetaCorta
            End Get
        End Property
        ''' <summary>
        ''' Devuelve el valor del comando TIEMPO_APAGADO
        ''' </summary>
        ''' <value>Devuelve un valor entero con los segundos de apagado.</value>
        Public ReadOnly Property cINFO_TIEMPO_APAGADO() As Integer
            Get
                Return Me._tiempoApagado
            End Get
        End Property
#End Region
#Region "Eventos"
        ''' <summary>
        ''' Este evento notifica cuando se ha actualizado el heartbeat
        ''' </summary>
        Public Event HeartBeatReceived As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        ''' <summary>
        ''' Este evento notifica cuando ha llegado información de un comando y este ha cambiado
        ''' </summary>
        Public Event DirComChanged As Delegates.ComandoRecibidoEventHandler
        ''' <summary>
        ''' Este evento notifica cuando ha llegado información de un comando y este ha cambiado
        ''' </summary>
        Public Event PasswordChanged As Delegates.ComandoRecibidoEventHandler
        ''' <summary>
        ''' Este evento notifica cuando ha llegado información de un comando y este ha cambiado
        ''' </summary>
        Public Event VoltajeChanged As Delegates.ComandoRecibidoEventHandler
        ''' <summary>
        ''' Este evento notifica cuando ha llegado información de un comando y este ha cambiado
        ''' </summary>
        Public Event IdEquipoChanged As Delegates.ComandoRecibidoEventHandler
        ''' <summary>
        ''' Este evento notifica cuando ha llegado información de un comando y este ha cambiado
        ''' </summary>
        Public Event NumSerieChanged As Delegates.ComandoRecibidoEventHandler
        ''' <summary>
        ''' Este evento notifica cuando ha llegado información de un comando y este ha cambiado
        ''' </summary>
        Public Event FirmwareChanged As Delegates.ComandoRecibidoEventHandler
        ''' <summary>
        ''' Este evento notifica cuando ha llegado información de un comando y este ha cambiado
        ''' </summary>
        Public Event STAAvisosChanged As Delegates.ComandoRecibidoEventHandler
        ''' <summary>
        ''' Este evento notifica cuando ha llegado información de un comando y este ha cambiado
        ''' </summary>
        Public Event STAErroresChanged As Delegates.ComandoRecibidoEventHandler
        ''' <summary>
        ''' Este evento notifica cuando ha llegado información de un comando y este ha cambiado
        ''' </summary>
        Public Event EtiquetaLargaChanged As Delegates.ComandoRecibidoEventHandler
        ''' <summary>
        ''' Este evento notifica cuando ha llegado información de un comando y este ha cambiado
        ''' </summary>
        Public Event DirSerialComChanged As Delegates.ComandoRecibidoEventHandler
        ''' <summary>
        ''' Este evento notifica cuando ha llegado información de un comando y este ha cambiado
        ''' </summary>
        Public Event ApiChanged As Delegates.ComandoRecibidoEventHandler
        ''' <summary>
        ''' Este evento notifica cuando ha llegado información de un comando y este ha cambiado
        ''' </summary>
        Public Event VersionHwChanged As Delegates.ComandoRecibidoEventHandler
        ''' <summary>
        ''' Este evento notifica cuando ha llegado información de un comando y este ha cambiado
        ''' </summary>
        Public Event ModeloMarinoEquipoChanged As Delegates.ComandoRecibidoEventHandler
        ''' <summary>
        ''' Este evento notifica cuando ha llegado información de un comando y este ha cambiado.
        ''' </summary>
        Public Event InfoMenusChanged As Delegates.ComandoRecibidoEventHandler
        ''' <summary>
        ''' Este evento notifica cuando ha llegado información de un comando y este ha cambiado.
        ''' </summary>
        Public Event DescripEtiquetaChanged As Delegates.ComandoRecibidoEventHandler
        ''' <summary>
        ''' Este evento notifica cuando ha llegado información de un comando y este ha cambiado.
        ''' </summary>
        Public Event ComandosPublicosChanged As Delegates.ComandoRecibidoEventHandler
        ''' <summary>
        ''' Este evento notifica cuando ha llegado un valor de tiempo de apagado.
        ''' </summary>
        Public Event TiempoApagadoChanged As Delegates.ComandoRecibidoEventHandler

#End Region


        ''' <summary>
        ''' Funcion/Subrutina que asigna el valor de la trama
        ''' </summary>
        ''' <param name="trama"></param>
        Friend Overrides Sub ProcesarComando(ByVal trama As Tramas.Trama)

            Try
                ' A null frame is ignored entirely: no flag is set and OnComandoRecibido is not
                ' raised.
                If Not IsNothing(trama) Then
                    ' Must be assigned before the Select, because ObtenerInfoHeartBeat reads the
                    ' frame from this field instead of taking a parameter.
                    tramaNG = trama

                    Dim vOK As Boolean = True
                    Dim indice As Integer = tramaNG.CapaAplicacion.Indice
                    Dim datos() As Byte = tramaNG.CapaAplicacion.ObtenerDatos(True)
                    If trama.CapaAplicacion.CodigoOperacion.Estado = Tramas.CodigoOperacion.EstadoCodigoOperacionEnum.Err Then
                        OnComandoNoReconocido(Me, New Delegates.ComandoEventArgs(Parent, trama, Nothing))
                        Exit Sub
                    End If


                    Select Case trama.CapaAplicacion.Comando
                        Case DireccionesComandosEnum.INFO_HEARTBEAT
                            'El valor del info_heartbeat no be asignado.
                            vOK = True
                            ObtenerInfoHeartBeat()
                        Case DireccionesComandosEnum.INFO_PASSWORD
                            vOK = True
                            ' Or is used instead of OrElse, so both sides always run.
                            ' IsComandoPteRecibir is called even when the value changed. The event
                            ' fires when the value changed or the command is pending, so a
                            ' requested command notifies even when its value is unchanged.
                            If Modulo.SetIntegerValue(_pass, datos) Or Me.IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                                RaiseEvent PasswordChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Me._pass))
                            End If
                        Case DireccionesComandosEnum.INFO_DIR_COM
                            vOK = True
                            ' Only the first data byte is used, so the address is 0 to 255.
                            If Modulo.SetIntegerValue(_dirComunicaciones, CInt(datos(0))) Or Me.IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                                RaiseEvent DirComChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Me._dirComunicaciones))
                            End If

                        Case DireccionesComandosEnum.INFO_POWER_VOLT
                            vOK = True
                            If Modulo.SetSingleValue(_voltaje, datos) Or Me.IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                                RaiseEvent VoltajeChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Me._voltaje))
                            End If
                        Case DireccionesComandosEnum.INFO_ID_EQUIPO
                            vOK = True
                            ' Only the first three bytes form the identifier, so datos needs at
                            ' least three elements or the Catch below drops the frame.
                            If Modulo.SetStringValue(Me._idEquipo, New Byte() {datos(0), datos(1), datos(2)}) Or Me.IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                                RaiseEvent IdEquipoChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Me._idEquipo))
                            End If
                        Case DireccionesComandosEnum.INFO_SERIAL_NUMBER
                            vOK = True
                            If Modulo.SetIntegerValue(_numSerie, datos) Or Me.IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                                RaiseEvent NumSerieChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Me._numSerie))
                            End If
                        Case DireccionesComandosEnum.INFO_FIRMWARE_VER
                            vOK = True
                            If Modulo.SetSingleValue(_versionFirmware, datos) Or Me.IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                                RaiseEvent FirmwareChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Me._versionFirmware))
                            End If
                        Case DireccionesComandosEnum.INFO_STA_AVISOS
                            vOK = True
                            Dim suma As Integer = 0

                            ' BitConverter.ToInt32 needs four bytes from index 0 and throws
                            ' otherwise. The word is read in machine byte order. StrReverse puts
                            ' bit 0 first in the string so that character i is wire bit i.
                            Dim resultInt As Integer = BitConverter.ToInt32(datos, 0)
                            Dim resultString As String = StrReverse(Convert.ToString(resultInt, 2))

                            For i As Integer = 0 To resultString.Length - 1
                                If resultString(i) = "1" Then
                                    ' Wire bit i is stored as 2^(i+1). For example, a raw word 5
                                    ' (bits 0 and 2) gives 2 + 8 = 10, which is TensionBaja Or
                                    ' TaraActiva.
                                    suma += (2 ^ (i + 1))
                                End If
                            Next
                            If suma <> 0 Then
                                Me._advertencias = suma
                                ' Wire bit 4 or any higher bit gives 32 or more, and all of these
                                ' are reported as AdvertenciaDesconocida.
                                If suma >= &H20 Then _
                                Me._advertencias = Me._advertencias Or STAAvisosEnum.AdvertenciaDesconocida
                            Else
                                Me._advertencias = STAAvisosEnum.SinAdvertencias
                            End If
                            ' Unlike most cases, this event fires on every STA_AVISOS frame,
                            ' whether or not the value changed.
                            RaiseEvent STAAvisosChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Me._advertencias))


                        Case DireccionesComandosEnum.INFO_STA_ERRORES
                            vOK = True

                            TratarErrores(datos, trama)


                        Case DireccionesComandosEnum.INFO_ETIQUETA_LARGA
                            vOK = True
                            ObtenerEtiquetaLarga(trama)
                        Case DireccionesComandosEnum.INFO_DIR_SERIAL_COM
                            vOK = True
                            If Modulo.SetStringValue(_dirSerialCom, datos) Or Me.IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                                RaiseEvent DirSerialComChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Me._dirSerialCom))
                            End If
                        Case DireccionesComandosEnum.INFO_API_MENU
                            vOK = True
                            If Modulo.SetIntegerValue(_apiMenu, datos) Or Me.IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                                _apiConocida = ComprobarApi(_apiMenu)
                                RaiseEvent ApiChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Me._apiMenu))
                            End If


                        Case DireccionesComandosEnum.INFO_VERSION_HW
                            vOK = True
                            If Modulo.SetSingleValue(_hardwareVer, datos) Or Me.IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                                RaiseEvent VersionHwChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Me._hardwareVer))
                            End If
                        Case DireccionesComandosEnum.INFO_MODELO_EQUIPO
                            vOK = True
                            If Modulo.SetIntegerValue(_modeloMarino, datos) Or Me.IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                                RaiseEvent ModeloMarinoEquipoChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Me._modeloMarino))
                            End If
                        Case DireccionesComandosEnum.INFO_MENUS_EQUIPO
                            vOK = True
                            Dim suma As Integer = 0

                            Dim resultInt As Integer = BitConverter.ToInt32(datos, 0)
                            Dim resultString As String = StrReverse(Convert.ToString(resultInt, 2))

                            For i As Integer = 0 To resultString.Length - 1
                                If resultString(i) = "1" Then
                                    suma += (2 ^ (i + 1))
                                End If
                            Next

                            ' There is no zero special case here, so an all-zero word stores 0
                            ' rather than NoRecibido. Raw bit 0 maps to Alarmas (2).
                            Me._infoMenus = suma
                            RaiseEvent InfoMenusChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Me._infoMenus))

                        Case DireccionesComandosEnum.INFO_TIEMPO_APAGADO
                            Modulo.SetIntegerValue(_tiempoApagado, datos)
                            ' This event fires on every frame, with no change or pending check.
                            ' vOK keeps its initial True.
                            RaiseEvent TiempoApagadoChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Me._tiempoApagado))
                    End Select

                    ' vOK is True for every command, including those no Case matches. Any frame
                    ' that reaches this point sets ExistenDatos and raises OnComandoRecibido.
                    If vOK Then
                        ExistenDatos = True
                        OnComandoRecibido(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Nothing))
                    End If
                End If
            Catch ex As Exception
                ' Any exception, such as a data array too short for indexing or BitConverter,
                ' skips the rest of the handling, including ExistenDatos and OnComandoRecibido.
                ' The frame is only logged.
                Debug.WriteLine("AsignarTrama ModuloInfo: " & ex.Message)
                If Debugger.IsAttached Then
                    Debugger.Break()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Decodes STA_ERRORES with the same one-place shift as STA_AVISOS. STAErroresChanged is
        ''' raised only when the value is not judged intermittent.
        ''' </summary>
        Private Sub TratarErrores(ByVal datos() As Byte, ByVal trama As ProtocoloNG.Tramas.Trama)

            'STA_ERRORES
            Dim suma As Integer = 0


            Dim resultInt As Integer = BitConverter.ToInt32(datos, 0)
            Dim resultString As String = StrReverse(Convert.ToString(resultInt, 2))

            For i As Integer = 0 To resultString.Length - 1
                If resultString(i) = "1" Then
                    suma += (2 ^ (i + 1))
                End If
            Next
            If suma <> 0 Then
                Me._errores = suma
                ' Wire bit 12 or higher gives 8192 or more, which is reported as
                ' ComandoDesconocido.
                If suma >= &H2000 Then _
                    Me._errores = Me._errores Or STAErroresEnum.ComandoDesconocido
            Else
                Me._errores = STAErroresEnum.SinErrores
            End If

            ' This is the number of seconds since the previous STA_ERRORES frame, whatever that
            ' frame held.
            Dim timeDiff As Long = DateDiff(DateInterval.Second, _tiempoTranscurridoUltimoSinErrRx, DateTime.Now)

            ' Within one second, a value that differs from the previous one is treated as
            ' intermittent and its event is withheld. A repeated value is still reported. The
            ' first frame within a second of construction always differs from the initial 0, so it
            ' is withheld.
            If timeDiff <= 1 Then
                'Está llegando de forma intermitente
                'no_error, error B , no-error
                _valoresIntermitentes = Not (Me._ultimoErrorRecibido = Me._errores) And _
                                        Not ((Me._ultimoErrorRecibido = STAErroresEnum.SensorOCelulaRota And Me._errores = STAErroresEnum.SensorCadenaRota) Or _
                                        (Me._ultimoErrorRecibido = STAErroresEnum.SensorCadenaRota And Me._errores = STAErroresEnum.SensorOCelulaRota))
                ' The two sensor errors alternating within a second are not treated as
                ' intermittent and are reported together. For example, a previous 2 and a current
                ' 2048 store 2050.
                If (Me._ultimoErrorRecibido = STAErroresEnum.SensorOCelulaRota And Me._errores = STAErroresEnum.SensorCadenaRota) Or _
                            (Me._ultimoErrorRecibido = STAErroresEnum.SensorCadenaRota And Me._errores = STAErroresEnum.SensorOCelulaRota) Then
                    Me._errores = STAErroresEnum.SensorOCelulaRota Or STAErroresEnum.SensorCadenaRota
                End If


            Else
                ' After a gap of more than a second, the new value is always reported.
                _valoresIntermitentes = False

            End If
            _tiempoTranscurridoUltimoSinErrRx = DateTime.Now

            If Not _valoresIntermitentes Then

                RaiseEvent STAErroresChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Me._errores))
            Else
                Debug.WriteLine("Protocolo.dll-> Se estan recibiendo errores de forma intermitente.")

            End If



            ' This is saved even when the event was withheld, so the next frame is compared with
            ' the last frame received, not the last one reported.
            Me._ultimoErrorRecibido = Me._errores
        End Sub

        ''' <summary>
        ''' Splits the API number into family and model, marks each as known or not, and returns
        ''' True only when both are known. Otherwise it queries the device again and returns False.
        ''' </summary>
        Private Function ComprobarApi(ByRef api As Integer) As Boolean

            Dim aux As Boolean = True
            Dim numDigitosPrimeraCifra As Integer = 3

            ' The first three decimal digits are the family and the rest are the model. For
            ' example, 103005 gives family 103 and model 5, and 101 gives model -1. With fewer
            ' than three digits, both keep their previous values, which start at Integer.MinValue.
            If api.ToString.Length >= numDigitosPrimeraCifra Then
                'La primera cifra son las familias
                _familiaApi = api.ToString.Substring(0, numDigitosPrimeraCifra)
                'la 2 son los modelos
                If api.ToString.Length > numDigitosPrimeraCifra Then
                    _modeloApi = api.ToString.Substring(numDigitosPrimeraCifra)
                Else
                    _modeloApi = -1
                End If
            End If

            ' Every branch jumps to the same label, so this Select only sets the family flag.
            Select Case _familiaApi
                Case 101
                    _familiaApiConocida = True
                    GoTo COMPROBAR_MODELO
                Case 102
                    _familiaApiConocida = True
                    GoTo COMPROBAR_MODELO
                Case 103
                    _familiaApiConocida = True
                    GoTo COMPROBAR_MODELO
                Case 104
                    _familiaApiConocida = True
                    GoTo COMPROBAR_MODELO
                Case 105
                    _familiaApiConocida = True
                    GoTo COMPROBAR_MODELO
                Case 106
                    _familiaApiConocida = True
                    GoTo COMPROBAR_MODELO

                Case Else
                    _familiaApiConocida = False
                    GoTo COMPROBAR_MODELO
            End Select


COMPROBAR_MODELO:
            ' Families 101 and 102 accept any model. A family not listed leaves _modeloApiConocido
            ' as it was, but the unknown family still triggers the queries below.
            Select Case _familiaApi
                Case 101
                    _modeloApiConocido = True
                Case 102
                    _modeloApiConocido = True
                Case 103
                    Select Case _modeloApi
                        Case 0, 1, 2, 3, 4, 99, 5, 6, 8, 10
                            _modeloApiConocido = True
                        Case Else
                            _modeloApiConocido = False
                    End Select
                Case 104, 106
                    Select Case _modeloApi
                        Case 0, 1, 2, 3, 4, 99
                            _modeloApiConocido = True
                        Case Else
                            _modeloApiConocido = False
                    End Select
                Case 105
                    Select Case _modeloApi
                        Case 0, 1, 2, 3, 4, 5, 99
                            _modeloApiConocido = True
                        Case Else
                            _modeloApiConocido = False
                    End Select
            End Select
            If Not _familiaApiConocida Or Not _modeloApiConocido Then
                Dim numIntentos As Byte = 0

                ' Three queries are sent with 5 ms pauses between them. This blocks the thread
                ' that is processing frames for about 15 ms. The replies arrive later through
                ' ProcesarComando.
                Me.Parent.EnviarTrama(1, 1, 1, 0, DireccionesComandosEnum.INFO_MENUS_EQUIPO, 0, New Byte() {0, 0, 0, 0, 0}, True)
                System.Threading.Thread.Sleep(5)
                Me.Parent.EnviarTrama(1, 1, 1, 0, Comando.Alarma.cALARM_RELES_NUMERO, 0, New Byte() {0, 0, 0, 0, 0}, True)
                System.Threading.Thread.Sleep(5)
                Me.Parent.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cPESAJE_NUM_MAX_SENSORES, 0, New Byte() {0, 0, 0, 0, 0}, True)
                System.Threading.Thread.Sleep(5)
                numIntentos += 1
                ' After this, cINFO_API_MENU_MODELO reports 99 instead of the -1 set for a
                ' three-digit API.
                If _modeloApi = -1 Then
                    _modeloApi = 99
                End If
                aux = False
            End If
            Return aux
        End Function
        ''' <summary>
        ''' Obtiene los datos de información contenido en un latido en la variable local
        ''' </summary>
        Private Sub ObtenerInfoHeartBeat()
            Try
                Dim datos() As Byte = tramaNG.CapaAplicacion.ObtenerDatos(True)
                Dim indice As Int16 = tramaNG.CapaAplicacion.Indice
                ' Index 0 carries the short label and the public-command word, and index 2 carries
                ' the serial number.
                If indice = 0 Then
                    Dim contador As Integer = 0
                    For i = 0 To datos.Length - 1
                        If datos(i) = 0 Then
                            contador = contador + 1
                        End If
                    Next
                    ' When three or more data bytes are zero, the frame counts as empty and the
                    ' stored label and public commands are left unchanged.
                    If contador < 3 Then
                        If Modulo.SetStringValue(Me._etiquetaCorta, New Byte() {datos(0), datos(1), datos(2)}) Then
                            'info_etiqueta corta.

                            RaiseEvent DescripEtiquetaChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, tramaNG, Me._etiquetaCorta))
                        End If
                        ' Bytes 3 and 4 are taken as the low bytes as they are, without the
                        ' one-place bit shift used for the STA words.
                        If Modulo.SetIntegerValue(Me._comandosPublicos, New Byte() {datos(3), datos(4), 0, 0, 0}) Then
                            RaiseEvent ComandosPublicosChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, tramaNG, Me._comandosPublicos))
                        End If
                    End If

                ElseIf indice = 2 Then
                    'Numero de serie, solo se recibe una vez
                    If Modulo.SetIntegerValue(Me._numSerie, datos) Then
                        RaiseEvent NumSerieChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, tramaNG, Me._numSerie))
                    End If
                End If
                ' This counts every heartbeat, whatever its index. It is not reached if an
                ' exception occurs above.
                Me._contadorHeartBeat = Me._contadorHeartBeat + 1

                RaiseEvent HeartBeatReceived(Me, New Delegates.ComandoEventArgs(Me.Parent, tramaNG, Me._contadorHeartBeat))
            Catch ex As Exception
                Debug.WriteLine("InfoHeartBeat: " & ex.Message)
                If Debugger.IsAttached Then
                    Debugger.Break()
                End If
            End Try
        End Sub
        ''' <summary>
        ''' Esta función se encarga de ir obteniendo la etiqueta larga
        ''' </summary>
        ''' <param name="trama">Parámetro que tiene la capa de aplicación con la información necesaria</param>
        Protected Sub ObtenerEtiquetaLarga(ByVal trama As Tramas.Trama)
            Try
                Dim ultimoIndice As Integer = UBound(Me._arrayEtiquetaLarga)
                Dim indice As Integer = trama.CapaAplicacion.Indice

                ' The array grows to indice + 1, one slot beyond the part just received, and ReDim
                ' Preserve keeps the parts already stored. Parts that have not arrived stay
                ' Nothing and join as empty text.
                If ultimoIndice < indice + 1 Then
                    ReDim Preserve Me._arrayEtiquetaLarga(indice + 1)
                End If
                Dim dat() As Byte = trama.CapaAplicacion.ObtenerDatos(True)
                ' Each part supplies four ASCII characters, so dat needs at least four bytes.
                Me._arrayEtiquetaLarga(indice) = System.Text.Encoding.ASCII.GetString(New Byte() {dat(0), dat(1), dat(2), dat(3)})

                ' The event fires as soon as index 4 arrives, even if earlier parts are missing.
                ' It carries slots 0 to 3 only, which is 16 characters, while slot 4 is stored for
                ' cINFO_ETIQUETA_LARGA.
                If indice = 4 Then
                    Dim aux As String = String.Empty
                    For i = 0 To indice - 1
                        aux &= Me._arrayEtiquetaLarga(i)
                    Next
                    RaiseEvent EtiquetaLargaChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, aux))
                End If
            Catch ex As Exception
                Debug.WriteLine("ObtenerEtiquetaLarga: " & ex.Message)
                If Debugger.IsAttached Then
                    Debugger.Break()
                End If
            End Try
        End Sub

        Friend Function HasSerialNumber() As Boolean

            Return Not Me._numSerie = Integer.MinValue

        End Function

    End Class

End Namespace
