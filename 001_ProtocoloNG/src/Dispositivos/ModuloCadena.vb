' Keeps a device's chain-compensation settings in step with the frames it receives, and sends the
' frame that changes the compensation mode. ProcesarComando is the entry point for incoming
' frames: it picks a field by command code (340 to 350), decodes the payload into that field,
' raises the matching change event and then marks the module as holding data. The compensation
' mode is a small index on the wire and a power-of-two TipoCompensacionEnum flag here.
' GestionarTipoCompensacion converts it inbound and CambiarModoCompensacion converts it outbound,
' and both depend on whether cINFO_API_MENU is 10307. CambiarModoCompensacion checks the requested
' mode against the mask last built by EstablecerCompensacionDisponiblePorApi.
Namespace Dispositivos

    Public Class ModuloCadena
        Inherits Modulo

        Friend Sub New(ByRef disp As Dispositivo)
            ' ProcesarComando handles codes 340 through 350, which lie between the two numbers
            ' passed here.
            MyBase.New(disp, 340, 359)
            ' ExistenDatos stays False until ProcesarComando handles one of its command codes.
            ExistenDatos = False

            ' The compensation logic reads the parent's ModuloInfo API values (menu, family and
            ' model).
            NeedsApi = True
        End Sub

#Region "Propiedades"
        ''' <summary>
        ''' Single.MinValue until assigned through the Friend setter; ProcesarComando has no case
        ''' that writes it.
        ''' </summary>
        Private _señalAdcHw As Single = Single.MinValue

        ''' <summary>
        ''' V_ADC_HW Señal que mide el sensor instalado
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property cCADE_SEÑAL_SENSOR_HARDWARE As Single
            Get
                Return _señalAdcHw
            End Get
            Friend Set(ByVal value As Single)
                _señalAdcHw = value
            End Set
        End Property

        Private _tipoCompenRecibida As Boolean = False
        Public ReadOnly Property TipoCompensacionRecibida As Boolean
            Get
                Return _tipoCompenRecibida
            End Get
        End Property

        ''' <summary>
        ''' -1 means no availability mask has been built yet; EstablecerCompensacionDisponiblePorApi
        ''' replaces it with an OR of TipoCompensacionEnum flags.
        ''' </summary>
        Private _compensacionDisponible As TipoCompensacionEnum = -1

#End Region

#Region " Eventos "

#Region " Constantes "

#End Region

        Private Events As New System.ComponentModel.EventHandlerList
        ''' <summary>
        ''' Written by command 340; it stays Single.MinValue until that frame is processed.
        ''' </summary>
        Private _maxPesoCadena As Single = Single.MinValue
        ''' <summary>
        ''' VALOR MAXIMO DE LA CADENA. La agencia de protección del medio ambiente requiere que se indique en
        ''' que escala son los pesos de la cadena, v_CADE_VALUE es para la fijación de la unidad de escala.
        ''' Una vez fijada la unidad de escala, se calculan los valores con relación al valor máx. cadena
        ''' (250 Kg(. El valor máx. de la cadena se indica en Kg, ug, ng, ...
        ''' </summary>
        Public ReadOnly Property cCADE_VALUE As Single
            Get
                Return _maxPesoCadena
            End Get
        End Property

        ''' <summary>
        ''' Each of the following fields keeps its starting sentinel (MinValue, -1 or False) until
        ''' its command is processed: 349 for COMP_HW, 350 for CELL_CH, 343 for COMP_SW, 341 for T1,
        ''' 342 for T2 and 344 for the mode.
        ''' </summary>
        Private _compensacionHw As Single = Single.MinValue
        '        COMP_HW Valor de compensación hardware. Se obtiene de la calibración del sensor si la compensación
        '	está actuando por hardware.

        Private _cellCelulaCompens As Single = Single.MinValue
        'CELL_CH REFERENCIA ENTRADA GAMMA 4 ADC Tensión introducida cuando calibramos ó verificamos el detector. La
        '                   referencia se introduce por pantalla y ha de coincidir con un valor digital que sale
        '                   de RAM-USART.
        Private _compensacionSw As Single = Single.MinValue
        'COMP_SW Es el valor de compensación calculado por software.

        Private _tiempoAdelantoHold As Integer = Integer.MinValue
        '	T1	TIEMPO DE ADELANTO TRAS ALARMAS


        Private _tiempoRetrasoHold As Integer = Integer.MinValue
        '		T2	TIEMPO DE RETRASO TRAS ALARMAS_TEST


        Private _seleccionCompensacion As TipoCompensacionEnum = -1

        ''' <summary>
        ''' Commands 347 and 348 set these to True, and only ResetFlags clears them, so they latch
        ''' that a zero event was seen.
        ''' </summary>
        Private _ceroCadenaPBaja As Boolean = False
        Private _ceroCadenaPAlta As Boolean = False

        Public ReadOnly Property cCADE_T1 As Integer
            Get
                Return _tiempoAdelantoHold
            End Get
        End Property

        Public ReadOnly Property cCADE_T2 As Integer
            Get
                Return _tiempoRetrasoHold
            End Get
        End Property

        Public ReadOnly Property cCADE_T1_InSeconds As Single
            Get
                ' The raw count is scaled by 10 to give seconds, so a stored 3 reads as 30. Before
                ' command 341 arrives, the sentinel gives Integer.MinValue * 10.
                Return CSng(_tiempoAdelantoHold) * 10
            End Get
        End Property

        Public ReadOnly Property cCADE_T2_InSeconds As Single
            Get
                Return CSng(_tiempoRetrasoHold) * 10
            End Get
        End Property

        Public ReadOnly Property cCADE_COMP_SW As Single
            Get
                Return _compensacionSw
            End Get
        End Property

        Public ReadOnly Property cCADE_MODE_ToString As String
            Get
                ' GetName returns Nothing while the mode is still -1, or for any value that is not
                ' exactly one enum member.
                Return [Enum].GetName(GetType(TipoCompensacionEnum), _seleccionCompensacion)
            End Get
        End Property

        Public ReadOnly Property cCADE_MODE As TipoCompensacionEnum
            Get
                Return _seleccionCompensacion
            End Get
        End Property

        Public ReadOnly Property cCADE_CERO_DOWN As Boolean
            Get
                Return _ceroCadenaPBaja
            End Get

        End Property

        Public ReadOnly Property cCADE_CERO_UP As Boolean
            Get
                Return _ceroCadenaPAlta
            End Get

        End Property

        Public ReadOnly Property cCADE_COMP_HW As Single
            Get
                Return _compensacionHw
            End Get
        End Property

        Public ReadOnly Property cCADE_CELL_CH As Single
            Get
                Return _cellCelulaCompens
            End Get
        End Property

        Public ReadOnly Property cCADE_MODE_DISPONIBLE As TipoCompensacionEnum
            Get
                Return _compensacionDisponible
            End Get
        End Property

        ''' <summary>
        ''' Each event passes the new value as the payload of ComandoEventArgs.
        ''' TipoCompensacionDisponibleChanged is the only one raised with no frame.
        ''' </summary>
        Public Event TipoCompensacionChanged As Delegates.ComandoRecibidoEventHandler

        Public Event TipoCompensacionDisponibleChanged As Delegates.ComandoRecibidoEventHandler

        Public Event TiempoAdelantoChanged As Delegates.ComandoRecibidoEventHandler

        Public Event TiempoRetrasoChanged As Delegates.ComandoRecibidoEventHandler

        Public Event ValorMaxCadenaChanged As Delegates.ComandoRecibidoEventHandler

        Public Event ValorCompSwChanged As Delegates.ComandoRecibidoEventHandler

        Public Event ValorCompHwChanged As Delegates.ComandoRecibidoEventHandler

        Public Event CeroCadenaAbajo As Delegates.ComandoRecibidoEventHandler
        Public Event CeroCadenaArriba As Delegates.ComandoRecibidoEventHandler

        Public Event CellCelulaCompChanged As Delegates.ComandoRecibidoEventHandler

#End Region

        ''' <summary>
        ''' Holds the last frame passed to ProcesarComando.
        ''' </summary>
        Private tramaNG As Tramas.Trama

        Friend Overrides Sub ProcesarComando(ByVal trama As Tramas.Trama)

            Try
                tramaNG = trama
                Dim hayDatos As Boolean = False

                Dim Datos() As Byte = tramaNG.CapaAplicacion.ObtenerDatos(True)
                Dim nIndice As Integer = CInt(tramaNG.CapaAplicacion.Indice)
                ' A frame flagged Err is reported as not recognised, and nothing is stored.
                If trama.CapaAplicacion.CodigoOperacion.Estado = Tramas.CodigoOperacion.EstadoCodigoOperacionEnum.Err Then
                    OnComandoNoReconocido(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Nothing))
                    Exit Sub
                End If

                ' Only the listed codes touch state. Any other code leaves hayDatos False, so
                ' OnComandoRecibido is not called.
                Select Case trama.CapaAplicacion.Comando

                    Case 350

                        hayDatos = True
                        ' Or, not OrElse, evaluates both sides, so IsComandoPteRecibir is
                        ' consulted even when SetSingleValue returns True, and the event fires if
                        ' either is True. The same pattern repeats for 349, 343, 341, 342 and 340.
                        If SetSingleValue(_cellCelulaCompens, Datos) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent CellCelulaCompChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, _cellCelulaCompens))
                        End If

                    Case 347

                        hayDatos = True
                        ' Command 347 carries no value to decode. Receiving it sets the flag, and
                        ' the event fires only if the command is pending.
                        _ceroCadenaPBaja = True
                        If IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent CeroCadenaAbajo(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, _ceroCadenaPBaja))
                        End If

                    Case 348

                        hayDatos = True
                        _ceroCadenaPAlta = True
                        If IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent CeroCadenaArriba(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, _ceroCadenaPAlta))
                        End If

                    Case 349

                        hayDatos = True
                        If SetSingleValue(_compensacionHw, Datos) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent ValorCompHwChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, _compensacionHw))
                        End If

                    Case 343

                        hayDatos = True
                        If SetSingleValue(_compensacionSw, Datos) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent ValorCompSwChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, _compensacionSw))
                        End If

                    Case 344

                        hayDatos = True
                        ' Only the first payload byte is used; an empty payload throws and ends in
                        ' the Catch.
                        GestionarTipoCompensacion(Datos(0), trama)

                    Case 341

                        hayDatos = True
                        If SetIntegerValue(_tiempoAdelantoHold, Datos) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent TiempoAdelantoChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, _tiempoAdelantoHold))
                        End If

                    Case 342

                        hayDatos = True
                        If SetIntegerValue(_tiempoRetrasoHold, Datos) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent TiempoRetrasoChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, _tiempoRetrasoHold))
                        End If

                    Case 340

                        hayDatos = True
                        If SetSingleValue(_maxPesoCadena, Datos) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent ValorMaxCadenaChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, _maxPesoCadena))
                        End If

                End Select

                ' This runs after the specific event, so handlers of the general notification see
                ' the field already updated.
                If hayDatos Then
                    Me.ExistenDatos = True
                    OnComandoRecibido(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, Nothing))
                End If

            Catch ex As Exception
                ' Exceptions are logged and swallowed; a failure inside a case leaves the events
                ' for that frame unraised.
                Debug.WriteLine("AsignarTrama ModuloCadena: " & ex.Message)
                If Debugger.IsAttached Then
                    Debugger.Break()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Turns the raw mode byte into a TipoCompensacionEnum flag. On most APIs the byte is an
        ''' exponent: 0 gives 1 Hardware, 1 gives 2 Software, 2 gives 4 None and 3 gives 8
        ''' VolumenMaximoDeCarga. On API 10307 only 0 (Hardware) and 1 (None) are remapped; other
        ''' bytes pass through unchanged.
        ''' </summary>
        Private Sub GestionarTipoCompensacion(ByVal valor As Int64, ByVal trama As Tramas.Trama)
            If Me.Parent.ModuloInfo.cINFO_API_MENU <> 10307 Then
                ' The ^ operator yields a Double, which is converted back to Int64; valor 2 gives
                ' 4.0, then 4.
                valor = 2 ^ valor
            Else
                If valor = 1 Then
                    valor = 4
                ElseIf valor = 0 Then
                    valor = 1
                End If
            End If

            ' The mode is stored only when the command is pending, so an unsolicited 344 frame
            ' changes nothing.
            If IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                _seleccionCompensacion = valor
                RaiseEvent TipoCompensacionChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, trama, _seleccionCompensacion))
            End If
        End Sub

        ''' <summary>
        ''' The values are powers of two so several can be ORed into the availability mask; for
        ''' example, Hardware Or None is 5.
        ''' </summary>
        Public Enum TipoCompensacionEnum As Integer
            Hardware = 1
            Software = 2
            None = 4
            ' Modos 3, 4 y 5 del equipo (2 ^ índice), que distinguen el asistente de cadena y el informe.
            VolumenMaximoDeCarga = 8
            FinalCarrera = 16
            TC_un_cable_y_contrapeso = 32
        End Enum

        ''' <summary>
        ''' Establece la motivación disponible de la compensacion de la cadena para este tipo de dispositivo
        ''' </summary>
        Public Sub EstablecerCompensacionDisponiblePorApi()
            ' Families 101, 103 and 105 depend on the chain module and the model. Families 102,
            ' 104 and 106 always get Software and None. Every other family depends on
            ' PoseeCadenaHW.
            Select Case Me.Parent.ModuloInfo.cINFO_API_MENU_FAMILIA

                Case 101, 103, 105

                    If Me.Parent.PoseeModuloCadena Then
                        If Me.Parent.ModuloInfo.cINFO_API_MENU_MODELO = 7 Then
                            ' Model 7 leaves out Software, so the mask is 1 Or 4 = 5.
                            _compensacionDisponible = TipoCompensacionEnum.Hardware Or TipoCompensacionEnum.None
                        Else
                            ' 1 Or 2 Or 4 = 7.
                            _compensacionDisponible = TipoCompensacionEnum.Hardware Or TipoCompensacionEnum.Software Or TipoCompensacionEnum.None
                        End If
                    Else
                        _compensacionDisponible = TipoCompensacionEnum.None
                    End If

                Case 102, 104, 106
                    _compensacionDisponible = TipoCompensacionEnum.Software Or TipoCompensacionEnum.None

                Case Else
                    If Me.Parent.PoseeCadenaHW Then
                        _compensacionDisponible = TipoCompensacionEnum.Hardware Or TipoCompensacionEnum.Software Or TipoCompensacionEnum.None
                    Else
                        _compensacionDisponible = TipoCompensacionEnum.Software Or TipoCompensacionEnum.None
                    End If

            End Select

            If _compensacionDisponible <> -1 Then
                RaiseEvent TipoCompensacionDisponibleChanged(Me, New Delegates.ComandoEventArgs(Me.Parent, Nothing, _compensacionDisponible))
            End If
        End Sub


        ''' <summary>
        ''' Validates tipo against the availability mask, encodes it as the device's mode byte and
        ''' sends it as command 344. The encoding mirrors GestionarTipoCompensacion: Hardware is 0,
        ''' Software is 1 and None is 2, read back as 2^2 = 4. On API 10307, None is 1, which is
        ''' also read back as 4.
        ''' </summary>
        Public Sub CambiarModoCompensacion(ByVal tipo As TipoCompensacionEnum)
            ' HasFlag requires every bit of tipo to be set in the mask, so with mask 5, Software
            ' (2) throws.
            If Not _compensacionDisponible.HasFlag(tipo) Then Throw New Exception("El valor de compensación seleccionado no es válido para este dispositivo")

            Dim valor As Integer = 0

            ' Select Case True takes the first Case whose condition is True. The None rows split
            ' on the API value.
            Select Case True
                Case tipo = TipoCompensacionEnum.None And Not Me.Parent.ModuloInfo.cINFO_API_MENU = 10307 : valor = 2
                Case tipo = TipoCompensacionEnum.None And Me.Parent.ModuloInfo.cINFO_API_MENU = 10307 : valor = 1
                Case tipo = TipoCompensacionEnum.Software : valor = 1
                Case tipo = TipoCompensacionEnum.Hardware : valor = 0
            End Select

            ' The mode byte leads a five-byte payload padded with zeros. ProcesarComando updates
            ' cCADE_MODE only when a 344 frame arrives while that command is pending.
            Me.Parent.EnviarTrama(Tramas.Trama.Crear(&H1, Me.Parent.ModuloInfo.cINFO_DIR_COM, &H0, &H1, &H0, 344, 0, "", {valor, &H0, &H0, &H0, &H0}, True))

        End Sub

        ''' <summary>
        ''' Clears the zero latches so the next 347 or 348 frame can be told apart as new.
        ''' </summary>
        Public Sub ResetFlags()
            _ceroCadenaPAlta = False
            _ceroCadenaPBaja = False
        End Sub
    End Class

End Namespace
