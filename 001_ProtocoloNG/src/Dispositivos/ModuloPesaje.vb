' Keeps the weighing state of one device and turns incoming protocol frames into typed values and
' change events. Frames arrive through ProcesarComando, which reads the command number and decodes
' the data bytes into the matching field. It then raises that field's event and finally the shared
' ComandoRecibido notification, while per-sensor commands write into the Sensor objects held by
' the parent device, whose list IniciarSensores resizes. Public methods such as CambiarTipoCable,
' SolicitarLecturaDiametros and SolicitarPesosIndividuales send request frames through the parent,
' and the device's answers come back later through ProcesarComando. The methods ending in PorApi
' fill defaults from the family and model numbers in the parent's ModuloInfo, and most fields
' start at MinValue or -1 to mark "not received yet".
Imports ProtocoloNG.Extensiones
Namespace Dispositivos
    ''' <summary>
    ''' Representa el módulo de pesaje del equipo
    ''' </summary>
    Public Class ModuloPesaje
        Inherits Modulo

        ''' <summary>
        ''' AsignarTipoSensor ignores cable indices at or above this bound, so a value of 30 or more
        ''' leaves the sensor type untouched and raises no event.
        ''' </summary>
        Private Const MAYOR_VALOR_PERMITIDO As Integer = 30

        ''' <summary>
        ''' Holds the units seen before the latest update so that command 124 can raise
        ''' UnidadesChanged only when the unit really changes.
        ''' </summary>
        Private _unidadesAnteriores As Unidades = CType(-1, Unidades)

        ''' <summary>
        ''' Next number handed to a Sensor created in IniciarSensores; it rises on each add and
        ''' falls on each removal there, so with a list built only by that method it follows the
        ''' list length.
        ''' </summary>
        Private _cantSensores As Integer = 0
        ' El tipo de diámetro seleccionado para el cable RTM1
        Private _tipoDiamRTM1 As DiametrosRTM1Enum = CType(-1, DiametrosRTM1Enum)
        ' El tipo de diámetro seleccionado para el cable RTM2
        Private _tipoDiamRTM2 As DiametrosRTM2Enum = CType(-1, DiametrosRTM2Enum)
        ' El tipo de diámetro seleccionado para el cable SWK
        Private _tipoDiamSWK As DiametrosSWKEnum = CType(-1, DiametrosSWKEnum)
        ' El tipo de diámetro seleccionado para el cable SWR
        Private _tipoDiametroSWR As DiametrosSWREnum = CType(-1, DiametrosSWREnum)
        ' El tipo de diámetro seleccionado para el cable LCA
        Private _tipoDiametroLCA As DiametrosLCAEnum = CType(-1, DiametrosLCAEnum)

        ' Los cables que el cliente ha adquirido o posee
        Private _cablesDisponibles As TipoDeSensorEnum = CType(-1, TipoDeSensorEnum)

        ' Contiene el valor del peso cero
        Private _pesoCero As Single = Single.MinValue
        '  Contiene el valor del punto 2
        Private _peso2 As Single = Single.MinValue
        ' Contiene el valor del punto 1
        Private _peso1 As Single = Single.MinValue
        ' Contiene la frecuencia del envío del peso actual
        Private _frecEnvioPeso As Integer = Integer.MinValue
        ' Contiene el valor de la Celda de carga
        Private _cell As Single = Single.MinValue
        ' Contiene el valor del punto 2 en mVV
        Private _peso2MVV As Single = Single.MinValue
        ' Contiene el valor del cero en mVV
        Private _pesoCeroMVV As Single = Single.MinValue
        ' Contiene el valor del punto 1 en MVV
        Private _peso1MVV As Single = Single.MinValue

        ' Si se ha realizado el proceso de IREF hecho. Será útil para realizar el proceso de señal relativa.
        Private _irefRealizado As Boolean = False

        ' Almacena el peso de la cabina 
        Private _pesoCabina As Single = Single.MinValue

        ' Será útil para almacenar el estado si se ha realizado o no un LOAD hecho. 
        Private _loadRealizado As Boolean = False

        ' Será útil para determinar si el cero ha sido realizado o no.
        Private _ceroRealizado As Boolean = False
        ''' <summary>
        ''' The fields below start at sentinel values (MinValue, or -1 cast to an enum) that match
        ''' no real reading; PoseeVariosSensores, IniciarSensores and both PorApi methods for the
        ''' sensor maximum test for Integer.MinValue before trusting _numMaxSensores or
        ''' _numSensores.
        ''' </summary>
        Private _pesoActual As Single = Single.MinValue
        Private _pesajeTara As Single = Single.MinValue
        Private _numSensores As Integer = Integer.MinValue
        Private _nominalLoad As Integer = Integer.MinValue
        Private _nominalSignal As Single = Single.MinValue
        Private _unidades As Unidades = CType(-1, Unidades)
        ''' <summary>
        ''' Byte fields set to Nothing start at 0, not at a sentinel, so an initial 0 here cannot be
        ''' told apart from a device reply of 0.
        ''' </summary>
        Private _numPuntos As Byte = Nothing
        Private _suspension As SuspensionEnum = CType(-1, SuspensionEnum)
        Private _enviarSensores As Byte = Nothing
        Private _pesajeSinComp As Single = Single.MinValue
        Private _numMaxSensores As Integer = Integer.MinValue
        Private _pesajePendiente As Single = Single.MinValue
        Private _tipoSensor As TipoDeSensorEnum = CType(-1, TipoDeSensorEnum)
        ''' <summary>
        ''' Remembers which per-sensor value SolicitarPesosIndividuales last requested, so that
        ''' PararPesosIndividuales can send the matching stop frame.
        ''' </summary>
        Private _valorIndividualPedido As PesosIndividualesEnum = PesosIndividualesEnum.Ninguno
        Private _unidadesCompatibles As Unidades = CType(-1, Unidades)
        ''' <summary>
        ''' Last frame passed to ProcesarComando; each call overwrites it.
        ''' </summary>
        Private tramaNG As ProtocoloNG.Tramas.Trama = Nothing

        Private Events As System.ComponentModel.EventHandlerList = New System.ComponentModel.EventHandlerList()

        ''' <summary>
        ''' Becomes True once any diameter reply (command 143, 149 or 150) has been processed;
        ''' nothing in this class sets it back to False.
        ''' </summary>
        Private _diametroDisponible As Boolean = False

        ''' <summary>
        ''' The events below carry a ComandoEventArgs with the parent device, the frame and the new
        ''' value; TipoDiametroChanged may carry a value from any of the five diameter enumerations,
        ''' or Integer.MinValue when the current cable has no diameter field.
        ''' </summary>
        Public Event TipoDiametroChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event UnidadesDisponiblesChanged As ProtocoloNG.Delegates.DispositivoEventHandler

        Public Event PesajeCellChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event PesajePendienteChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event FrecuenciaEnvioPesoChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event PesajePeso1Changed As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event PesajePeso2Changed As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event PesajePeso2MVVChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event PesajePeso1MVVChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event PesajeCeroMVVChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event PesajeCeroChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event SensoresNumMaxChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event IrefRealizadoChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event PesoCabinaChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event PesoActualChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event SuspensionChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event UnidadesChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event NumSensoresChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event PesajeNomSignalChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event PesajeNomLoadChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event PesajeNumPuntosChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event PesajeSinCompChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event PesajeTaraChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event TipoSensorChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event TipoSensorDisponibleChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event DiametroSWKChanged As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event DiametroRTM2Changed As ProtocoloNG.Delegates.ComandoRecibidoEventHandler
        Public Event DiametroRTM1Changed As ProtocoloNG.Delegates.ComandoRecibidoEventHandler

        ''' <summary>
        ''' Friend, so only code in this assembly creates the module; the device and the two fixed
        ''' numbers go straight to the Modulo constructor.
        ''' </summary>
        Friend Sub New(ByRef disp As ProtocoloNG.Dispositivos.Dispositivo)
            MyBase.New(disp, 120, 159)

            ' Stays False until ProcesarComando handles a recognised command, so callers can tell
            ' whether any weighing data has arrived yet.
            ExistenDatos = False
        End Sub

        ''' <summary>
        ''' True after the first diameter reply; until then the diameter getters still return their
        ''' -1 sentinels.
        ''' </summary>
        Public ReadOnly Property IsDiametroDisponible As Boolean
            Get
                Return _diametroDisponible
            End Get
        End Property

        ''' <summary>
        ''' Indica si el cliente ha adquirido más de una celda de carga para pesaje.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        Public ReadOnly Property PoseeVariosSensores() As Boolean
            Get
                ' Uses the device-reported maximum when there is one; otherwise derives the same
                ' default table as EstablecerCantidadMaximaSensoresPorApi without storing it. For
                ' example family 103 with model 2 gives 6, so the result is True; family 101 gives
                ' 1, so False; a family outside the table leaves 0, also False.
                Dim cantidadMax As Integer = 0

                If _numMaxSensores = Integer.MinValue Then
                    Select Case Parent.ModuloInfo.cINFO_API_MENU_FAMILIA
                        Case 101, 102, 104, 106
                            cantidadMax = 1
                        Case 105
                            cantidadMax = 2
                        Case 103
                            Select Case Parent.ModuloInfo.cINFO_API_MENU_MODELO
                                Case 0, 1, 4, 5, 8, 99
                                    cantidadMax = 12
                                Case 2, 3, 6
                                    cantidadMax = 6
                                Case Else
                                    cantidadMax = 6
                            End Select
                    End Select
                Else
                    cantidadMax = _numMaxSensores
                End If

                ' Strictly greater than one, so a single sensor and an unknown count both report
                ' False.
                Return cantidadMax > 1
            End Get
        End Property

        ''' <summary>
        ''' When True, a change of cable type reported by command 142 triggers
        ''' SolicitarLecturaDiametros, so the diameter of the new cable is read right away.
        ''' </summary>
        Public Property ActivarSolicitudEnvioDiametros As Boolean = False

        Public ReadOnly Property cPESAJE_TIPO_SENS_ToString() As String
            Get
                ' Parses the stored value back into the enumeration and returns its member name,
                ' such as "LCA" for 4; a value that matches no single member, such as the initial
                ' -1 or the combination 384, comes out as its number because the enum has no Flags
                ' attribute.
                Return CType([Enum].Parse(GetType(TipoDeSensorEnum), _tipoSensor), TipoDeSensorEnum).ToString()
            End Get
        End Property

        ''' <summary>
        ''' Bit set of the cable types this device accepts, filled by EstablecerTiposCablePorApi;
        ''' CambiarTipoCable checks each request against it.
        ''' </summary>
        Public ReadOnly Property cPESAJE_TIPO_SENS_DISPONIBLE() As TipoDeSensorEnum
            Get
                Return _cablesDisponibles
            End Get
        End Property

        ''' <summary>
        ''' Integer.MinValue until a reply to command 148 or one of the PorApi methods supplies a
        ''' count.
        ''' </summary>
        Public ReadOnly Property cPESAJE_NUM_MAX_SENSORES As Integer
            Get
                Return _numMaxSensores
            End Get
        End Property

        ''' <summary>
        ''' Without an As clause the property is typed Object; the value inside is the
        ''' PesosIndividualesEnum last requested, or Ninguno when none is active.
        ''' </summary>
        Public ReadOnly Property PesosIndividualesSolicitado()
            Get
                Return _valorIndividualPedido
            End Get
        End Property

        Public Property cPESAJE_CERO_MV_V() As Single
            Get
                Return _pesoCeroMVV
            End Get
            Friend Set(ByVal value As Single)
                ' Ignores a value that rounds to the same whole number as the stored one: with
                ' 10.2 stored, 10.4 is dropped, while 10.6 rounds to 11 and replaces it. The same
                ' test guards the other setters below except cPESAJE_CERO.
                If Math.Round(value, 0) = Math.Round(_pesoCeroMVV, 0) Then Exit Property
                _pesoCeroMVV = value
            End Set
        End Property

        Public Property cPESAJE_PESO1_MV_V() As Single
            Get
                Return _peso1MVV
            End Get
            Friend Set(ByVal value As Single)
                If Math.Round(value, 0) = Math.Round(_peso1MVV, 0) Then Exit Property
                _peso1MVV = value
            End Set
        End Property

        Public Property cPESAJE_PESO2_MV_V() As Single
            Get
                Return _peso2MVV
            End Get
            Set(ByVal value As Single)
                If Math.Round(value, 0) = Math.Round(_peso2MVV, 0) Then Exit Property
                _peso2MVV = value
            End Set
        End Property


        Public Property cPESAJE_CELL() As Single
            Get
                Return _cell
            End Get
            Friend Set(ByVal value As Single)
                If Math.Round(value, 0) = Math.Round(_cell, 0) Then Exit Property
                _cell = value
            End Set
        End Property

        Public Property cPESAJE_FRE_PESO_ACT() As Integer
            Get
                Return _frecEnvioPeso
            End Get
            Friend Set(ByVal value As Integer)
                ' Both sides are already whole numbers, so the rounding has no effect and this is
                ' a plain equality test.
                If Math.Round(value, 0) = Math.Round(_frecEnvioPeso, 0) Then Exit Property
                _frecEnvioPeso = value
            End Set
        End Property

        Public Property cPESAJE_PESO1() As Single
            Get
                Return _peso1
            End Get
            Friend Set(ByVal value As Single)
                If Math.Round(value, 0) = Math.Round(_peso1, 0) Then Exit Property
                _peso1 = value
            End Set
        End Property

        Public Property cPESAJE_PESO2() As Single
            Get
                Return _peso2
            End Get
            Friend Set(ByVal value As Single)
                If Math.Round(value, 0) = Math.Round(_peso2, 0) Then Exit Property
                _peso2 = value
            End Set
        End Property

        Public Property cPESAJE_CERO() As Single
            Get
                Return _pesoCero
            End Get
            Friend Set(ByVal value As Single)
                ' No rounding test here: every assignment is stored, even one equal to the current
                ' value.
                _pesoCero = value
            End Set
        End Property

        ''' <summary>
        ''' Set to True by a write of command 144 in ProcesarComando; the Friend setter lets other
        ''' code in the assembly reset it.
        ''' </summary>
        Public Property IRefRealizado As Boolean
            Get
                Return _irefRealizado
            End Get
            Friend Set(ByVal value As Boolean)
                _irefRealizado = value
            End Set
        End Property

        Public ReadOnly Property cPESAJE_PESO_CABINA As Single
            Get
                Return _pesoCabina
            End Get
        End Property

        Public ReadOnly Property LoadRealizado As Boolean
            Get
                Return _loadRealizado
            End Get
        End Property

        ''' <summary>
        ''' ProcesarComando sets this when command 121 arrives from the device's own communication
        ''' address.
        ''' </summary>
        Public Property CeroRealizado As Boolean
            Get
                Return _ceroRealizado
            End Get
            Friend Set(ByVal value As Boolean)
                _ceroRealizado = value
            End Set
        End Property

        Public Property PrecisionNotificacionCambioPesoSensor As Integer = 0

#Region "Propiedades para la app WinCE"

        Public Property cPESAJE_PESO_ACTUAL() As Single
            Get
                Return _pesoActual
            End Get
            Set(ByVal value As Single)
                _pesoActual = value
            End Set
        End Property

        Public ReadOnly Property cPESAJE_PENDIENTE() As Single
            Get
                Return _pesajePendiente
            End Get
        End Property

        Public ReadOnly Property cPESAJE_TARA() As Single
            Get
                Return _pesajeTara
            End Get
        End Property

        Public ReadOnly Property cPESAJE_N_SENSORES() As Integer
            Get
                Return _numSensores
            End Get
        End Property

        Public ReadOnly Property cPESAJE_NOM_LOAD() As Integer
            Get
                Return _nominalLoad
            End Get
        End Property

        Public ReadOnly Property cPESAJE_NOM_SIGNAL() As Single
            Get
                Return _nominalSignal
            End Get
        End Property

        Public ReadOnly Property cUNIDADES() As Unidades
            Get
                Return _unidades
            End Get
        End Property

        ''' <summary>
        ''' Returns the member name, such as "kg"; while still at the -1 sentinel it returns "-1".
        ''' </summary>
        Public ReadOnly Property cUNIDADES_toString() As String
            Get
                Return _unidades.ToString
            End Get
        End Property

        ''' <summary>
        ''' Units the device supports; in this class only EstablecerUnidadesPorApi writes it.
        ''' </summary>
        Public ReadOnly Property cUNIDADES_DISPONIBLES() As Unidades
            Get
                Return _unidadesCompatibles
            End Get
        End Property

        Public ReadOnly Property cPESAJE_NUM_PUNTOS() As Byte
            Get
                Return _numPuntos
            End Get
        End Property

        Public ReadOnly Property cSUSPENSION() As SuspensionEnum
            Get
                Return _suspension
            End Get
        End Property

        Public ReadOnly Property cSUSPENSION_toString() As String
            Get
                If Not IsNothing(_suspension) Then
                    ' Maps each suspension member to its ratio text; the -1 sentinel or any other
                    ' value falls through to an empty string.
                    Select Case True
                        Case _suspension = SuspensionEnum.s1a1
                            Return "1:1"
                        Case _suspension = SuspensionEnum.s2a1
                            Return "2:1"
                        Case _suspension = SuspensionEnum.s3a1
                            Return "3:1"
                        Case _suspension = SuspensionEnum.s4a1
                            Return "4:1"
                    End Select
                End If
                Return String.Empty
            End Get
        End Property

        Public ReadOnly Property cPESAJE_SIN_COMP() As Single
            Get
                Return _pesajeSinComp
            End Get
        End Property
#End Region

        ''' <summary>
        ''' The raw bit value from AsignarTipoSensor; comparisons against a single member, as in
        ''' EstablecerTipoDiametroPorCable, fail once the Desconocido bit has been added.
        ''' </summary>
        Public ReadOnly Property cPESAJE_TIPO_SENS() As TipoDeSensorEnum
            Get
                Return _tipoSensor
            End Get
        End Property

        ''' <summary>
        ''' Each diameter getter returns the last code received for that cable type, or -1 before
        ''' any reply; SWK, SWR and LCA arrive through command 143, RTM1 and RTM2 through commands
        ''' 149 and 150.
        ''' </summary>
        Public ReadOnly Property cPESAJE_DIAM_SWK() As DiametrosSWKEnum
            Get
                Return _tipoDiamSWK
            End Get
        End Property

        Public ReadOnly Property cPESAJE_DIAM_SWR() As DiametrosSWREnum
            Get
                Return _tipoDiametroSWR
            End Get
        End Property

        Public ReadOnly Property cPESAJE_DIAM_LCA() As DiametrosLCAEnum
            Get
                Return _tipoDiametroLCA
            End Get
        End Property

        Public ReadOnly Property cPESAJE_DIAM_RTM_1() As DiametrosRTM1Enum
            Get
                Return _tipoDiamRTM1
            End Get
        End Property

        Public ReadOnly Property cPESAJE_DIAM_RTM_2() As DiametrosRTM2Enum
            Get
                Return _tipoDiamRTM2
            End Get
        End Property

        ''' <summary>
        ''' Decodes one frame addressed to this module: it records the frame, reads the sensor index
        ''' and data bytes, stops with OnComandoNoReconocido when the operation code reports an
        ''' error, and otherwise dispatches on the command number. Each recognised branch sets
        ''' NuevoDato (142 and 143 only when the parent has cables), so after the Select the module
        ''' is marked as having data and OnComandoRecibido fires once. An exception, such as an
        ''' index past the end of a short data array, is caught and only written to the debug
        ''' output, so nothing further is raised for that frame.
        ''' </summary>
        Friend Overrides Sub ProcesarComando(ByVal trama As ProtocoloNG.Tramas.Trama)
            Try
                Me.tramaNG = trama

                Dim NuevoDato As Boolean = False
                ' Es muy importante este valor ya que puede
                ' ser que de sólo un decimal tenga 20 sensores tal
                ' y cómo funciona el equipo.
                Dim _nKey As Integer = tramaNG.CapaAplicacion.Indice
                Dim _dato() As Byte = tramaNG.CapaAplicacion.ObtenerDatos(True)
                If trama.CapaAplicacion.CodigoOperacion.Estado = Tramas.CodigoOperacion.EstadoCodigoOperacionEnum.Err Then
                    OnComandoNoReconocido(Me, New Delegates.ComandoEventArgs(Parent, trama, Nothing))
                    Exit Sub
                End If
                Dim _sensor As Sensor = Nothing

                ' The sensor is looked up only when the index falls inside the parent's list;
                ' otherwise _sensor stays Nothing and the per-sensor commands 146 and 147 drop the
                ' data.
                If Not IsNothing(Parent) AndAlso
                    Not IsNothing(Parent.Sensores) AndAlso
                    Parent.Sensores.Count > 0 And
                    _nKey < Parent.Sensores.Count Then
                    _sensor = Parent.Sensores(_nKey)
                End If

                ' Evaluamos los comandos
                Select Case trama.CapaAplicacion.Comando

                    Case 121
                        ' Marks the zero as done only when the frame's source address equals the
                        ' device's own communication address; the zero value and its event are
                        ' updated on every 121 frame regardless, with no change test.
                        If trama.CapaRed.DirOrigen = Parent.ModuloInfo.cINFO_DIR_COM Then _ceroRealizado = True

                        NuevoDato = True
                        SetSingleValue(_pesoCero, _dato)
                        RaiseEvent PesajeCeroChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _pesoCero))

                    Case 127
                        NuevoDato = True

                        ' Or, unlike OrElse, evaluates both calls, so IsComandoPteRecibir runs for
                        ' every frame of this command, and the event fires when either returns
                        ' True. The branches below follow the same pattern.
                        If SetSingleValue(_cell, _dato) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent PesajeCellChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _cell))
                        End If

                    Case 128
                        NuevoDato = True

                        If SetSingleValue(_pesoCeroMVV, _dato) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent PesajeCeroMVVChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _pesoCeroMVV))
                        End If

                    Case 125
                        NuevoDato = True

                        ' Only the first data byte is read, so the frequency can range from 0 to
                        ' 255.
                        If SetIntegerValue(_frecEnvioPeso, _dato(0)) Or Me.IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent FrecuenciaEnvioPesoChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _frecEnvioPeso))
                        End If

                    Case 132
                        NuevoDato = True

                        If SetIntegerValue(_numSensores, _dato(0)) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then

                            ' A reported count of 0 is stored as 1, so IniciarSensores always
                            ' keeps at least one sensor: a device reply of 0 shrinks the list to a
                            ' single sensor.
                            If _numSensores = 0 Then _numSensores = 1

                            ' The parent's sensor list is resized before the event, so handlers of
                            ' NumSensoresChanged already see the new list.
                            IniciarSensores()

                            RaiseEvent NumSensoresChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _numSensores))
                        End If

                    Case 133
                        NuevoDato = True

                        ' Unlike the other whole-number fields, the nominal load is decoded from
                        ' the whole data array, not just from its first byte.
                        If SetIntegerValue(_nominalLoad, _dato) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent PesajeNomLoadChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _nominalLoad))
                        End If

                    Case 134
                        NuevoDato = True

                        If SetSingleValue(_nominalSignal, _dato) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent PesajeNomSignalChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _nominalSignal))
                        End If

                    Case 137
                        NuevoDato = True

                        If SetIntegerValue(_numPuntos, _dato(0)) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent PesajeNumPuntosChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _numPuntos))
                        End If

                    Case 126
                        NuevoDato = True

                        If SetSingleValue(_pesajePendiente, _dato) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent PesajePendienteChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _pesajePendiente))
                        End If

                    Case 124
                        NuevoDato = True

                        If SetSingleValue(_pesoActual, _dato) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent PesoActualChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _pesoActual))
                        End If

                        ' Command 124 carries the weight and, in its last data byte, the units.
                        ' The previous units are saved first, so UnidadesChanged fires only on a
                        ' real change: with kg stored, a frame ending in 1 switches to lb and
                        ' raises the event, and a second frame ending in 1 raises nothing.
                        _unidadesAnteriores = _unidades
                        If SetIntegerValue(_unidades, _dato(_dato.Count - 1)) Then
                            If _unidades <> _unidadesAnteriores Then
                                RaiseEvent UnidadesChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _unidades))
                            End If
                        End If

                    Case 140
                        NuevoDato = True

                        ' Repeats the index lookup in case the guarded lookup above left the
                        ' sensor empty.
                        If IsNothing(_sensor) AndAlso _nKey < Parent.Sensores.Count Then
                            _sensor = Parent.Sensores(_nKey)
                        End If

                        If Not IsNothing(_sensor) Then
                            Dim _pesoNeto As Single
                            ' Net weight is decoded from the start of the data and the sensor
                            ' status from the last byte, whose position comes from the frame's
                            ' Datos count.
                            SetSingleValue(_pesoNeto, _dato)
                            _sensor.cPESAJE_PESO_NETO_SENSORES = _pesoNeto

                            Dim _estado As Integer

                            ' Obtenemos el estado del dispositivo
                            SetIntegerValue(_estado, _dato(trama.CapaAplicacion.Datos.Count - 1))
                            _sensor.cPESAJE_ESTADO_SENSOR = _estado
                        End If

                    Case 122
                        NuevoDato = True

                        If SetSingleValue(_peso1, _dato) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent PesajePeso1Changed(Me, New Delegates.ComandoEventArgs(Parent, trama, _peso1))
                        End If

                    Case 129
                        NuevoDato = True

                        If SetSingleValue(_peso1MVV, _dato) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent PesajePeso1MVVChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _peso1MVV))
                        End If

                    Case 123
                        NuevoDato = True

                        If SetSingleValue(_peso2, _dato) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent PesajePeso2Changed(Me, New Delegates.ComandoEventArgs(Parent, trama, _peso2))
                        End If

                    Case 130
                        NuevoDato = True

                        If SetSingleValue(_peso2MVV, _dato) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent PesajePeso2MVVChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _peso2MVV))
                        End If

                    Case 139
                        NuevoDato = True

                        If SetSingleValue(_pesajeSinComp, _dato) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent PesajeSinCompChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _pesajeSinComp))
                        End If

                    Case 131
                        NuevoDato = True

                        If SetSingleValue(_pesajeTara, _dato) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent PesajeTaraChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _pesajeTara))
                        End If

                    Case 138
                        NuevoDato = True

                        ' The first byte is cast straight to SuspensionEnum, so 0 to 3 give the
                        ' four ratios and any other byte is stored as an unnamed value.
                        If SetIntegerValue(_suspension, _dato(0)) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent SuspensionChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _suspension))
                        End If

                    Case 135
                        NuevoDato = True

                        _unidadesAnteriores = _unidades
                        ' Unlike command 124, this branch does not compare against the saved
                        ' previous units; UnidadesChanged fires whenever SetIntegerValue or the
                        ' pending check returns True.
                        If SetIntegerValue(_unidades, _dato(0)) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then

                            RaiseEvent UnidadesChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _unidades))
                        End If

                    Case 146
                        NuevoDato = True

                        ' Same layout as command 140 but stores the gross weight; there is no
                        ' second lookup here, so a sensor not found above means the data is
                        ' dropped.
                        If Not IsNothing(_sensor) Then
                            Dim _pesoBruto As Single
                            SetSingleValue(_pesoBruto, _dato)
                            _sensor.cPESAJE_PESO_BRUTO_SENSORES = _pesoBruto

                            Dim _estado As Integer

                            ' Obtenemos el estado del dispositivo
                            SetIntegerValue(_estado, _dato(trama.CapaAplicacion.Datos.Count - 1))
                            _sensor.cPESAJE_ESTADO_SENSOR = _estado
                        End If

                    Case 145
                        NuevoDato = True

                        If SetSingleValue(_pesoCabina, _dato) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent PesoCabinaChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _pesoCabina))
                        End If

                    Case 144
                        NuevoDato = True
                        ' Only a write of command 144 marks IREF as done, and a read leaves the
                        ' flag alone. The event passes the parent device as sender, not Me as the
                        ' other events do.
                        If trama.CapaAplicacion.CodigoOperacion.Orden = ProtocoloNG.Tramas.CodigoOperacion.OrdenCodigoOperacionEnum.Escritura Then
                            _irefRealizado = True
                            RaiseEvent IrefRealizadoChanged(Parent, New Delegates.ComandoEventArgs(Parent, trama, _irefRealizado))
                        End If

                    Case 147
                        NuevoDato = True

                        ' The pending check runs for every frame of this command, although no
                        ' module-level event is raised for it.
                        IsComandoPteRecibir(trama.CapaAplicacion.Comando)
                        If Not IsNothing(_sensor) Then
                            With _sensor
                                ' The relative signal goes straight into the sensor's own property
                                ' through SetSingleValue.
                                SetSingleValue(.cPESAJE_RELATIVE_SIGNAL_SENSOR, _dato)
                            End With
                        End If

                    Case 148
                        NuevoDato = True

                        If SetIntegerValue(_numMaxSensores, _dato(0)) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent SensoresNumMaxChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _numMaxSensores))
                        End If

                    Case 142
                        If Parent.PoseeCables Then
                            ' The old type is kept so that, after AsignarTipoSensor decodes the
                            ' new one, a real change with ActivarSolicitudEnvioDiametros set asks
                            ' the device for the matching diameter.
                            Dim _tipoAux As TipoDeSensorEnum = _tipoSensor
                            NuevoDato = True

                            AsignarTipoSensor(_dato, trama)

                            If _tipoSensor <> _tipoAux And ActivarSolicitudEnvioDiametros Then
                                SolicitarLecturaDiametros()
                            End If
                        End If

                    Case 143
                        If Parent.PoseeCables Then
                            NuevoDato = True
                            ' The diameter is stored in the field of the current cable type, so an
                            ' earlier 142 reply must already have set _tipoSensor.
                            EstablecerTipoDiametroPorCable(_dato, trama)
                        End If

                    Case 149
                        NuevoDato = True

                        If SetIntegerValue(_tipoDiamRTM1, _dato(0)) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent DiametroRTM1Changed(Me, New Delegates.ComandoEventArgs(Parent, trama, _tipoDiamRTM1))

                            ' Besides the RTM-specific event, TipoDiametroChanged fires as well,
                            ' so listeners of the generic diameter event also see RTM changes.
                            _diametroDisponible = True
                            RaiseEvent TipoDiametroChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _tipoDiamRTM1))
                        End If

                    Case 150
                        NuevoDato = True

                        If SetIntegerValue(_tipoDiamRTM2, _dato(0)) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                            RaiseEvent DiametroRTM2Changed(Me, New Delegates.ComandoEventArgs(Parent, trama, _tipoDiamRTM2))

                            _diametroDisponible = True
                            RaiseEvent TipoDiametroChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _tipoDiamRTM2))
                        End If
                End Select

                If NuevoDato Then
                    ExistenDatos = True
                    OnComandoRecibido(Me, New Delegates.ComandoEventArgs(Parent, trama, Nothing))
                End If
            Catch ex As Exception
                Debug.WriteLine("AsignarTrama: " & ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Establece el tipo de sensor disponible según la trama
        ''' </summary>
        ''' <param name="datos">Datos según el protocolo</param>
        ''' <param name="trama">Trama original</param>
        Private Sub AsignarTipoSensor(ByVal datos() As Byte, ByVal trama As ProtocoloNG.Tramas.Trama)
            Dim valor As Integer
            Dim binStr As Long = 0
            Dim str As String

            ' Reads the first four data bytes as an Int32 in the machine's byte order; fewer than
            ' four bytes throws, and ProcesarComando catches it.
            valor = BitConverter.ToInt32(datos, 0)

            ' Procedemos a pasar el valor a binario y le extraemos
            ' los bit 1 de izquierda a derecha.
            str = StrReverse(Convert.ToString(valor, 2))

            ' The device sends a cable index, not a bit set: index n becomes flag 2^n, matching
            ' the 0 to 6 numbering in CambiarTipoCable and ObtenerTipoCable. For example 2 gives 4
            ' (LCA), 6 gives 64 (RTM2) and 8 gives 256 (RELE).
            If valor < MAYOR_VALOR_PERMITIDO Then
                ' Corregimos el posible valor 0 inicial
                binStr = binStr + (2 ^ valor)

                ' binStr is 0 only for a negative index: 2^-1 is 0.5, which the conversion to Long
                ' rounds to 0, so such values map to Desconocido.
                If binStr <> 0 Then
                    _tipoSensor = binStr

                    ' Index 7 gives 128, which is already Desconocido; higher indices get that bit
                    ' added, so index 8 ends as 256 Or 128 = 384.
                    If binStr >= 128 Then _tipoSensor = _tipoSensor Or TipoDeSensorEnum.Desconocido
                Else
                    _tipoSensor = TipoDeSensorEnum.Desconocido
                End If

                ' The event fires for every accepted index, even when the type has not changed.
                RaiseEvent TipoSensorChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _tipoSensor))
            End If
        End Sub

        ''' <summary>
        ''' Find the type of diameter of the parent dispositive
        ''' </summary>
        ''' <param name="datos">Values of the data container trama</param>
        ''' <param name="trama">The container trama</param>
        Private Sub EstablecerTipoDiametroPorCable(ByVal datos() As Byte, ByVal trama As ProtocoloNG.Tramas.Trama)
            ' The event value stays Integer.MinValue when the current type is not exactly LCA, SWR
            ' or SWK (for example RTM1, TCA or a value carrying the Desconocido bit), and the
            ' event is still raised with it.
            Dim _eventValue As Integer = Integer.MinValue

            ' Compare the type of cable of the current sensor
            Select Case cPESAJE_TIPO_SENS
                Case ModuloPesaje.TipoDeSensorEnum.LCA
                    SetIntegerValue(_tipoDiametroLCA, datos(0))
                    _eventValue = _tipoDiametroLCA
                Case ModuloPesaje.TipoDeSensorEnum.SWR
                    SetIntegerValue(_tipoDiametroSWR, datos(0))
                    _eventValue = _tipoDiametroSWR
                Case ModuloPesaje.TipoDeSensorEnum.SWK
                    SetIntegerValue(_tipoDiamSWK, datos(0))
                    _eventValue = _tipoDiamSWK
            End Select

            ' Set for every 143 frame, whatever the cable type turned out to be.
            _diametroDisponible = True
            RaiseEvent TipoDiametroChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _eventValue))
        End Sub

        ''' <summary>
        ''' Establece las unidades compatibles del dispositivo
        ''' </summary>
        Public Sub EstablecerUnidadesPorApi()
            ' Always reports pounds as the compatible unit, whatever the device's family or model.
            _unidadesCompatibles = Unidades.lb
            RaiseEvent UnidadesDisponiblesChanged(Me, New ProtocoloNG.Delegates.DispositivoEventArgs(Me, Parent))
        End Sub

        ''' <summary>
        ''' Estabece la cantidad máxima de los sensores que poseerá el dispositivo
        ''' pero usa un algoritmo completamente contigente y que funciona para
        ''' los dispositivos D1 y D2
        ''' </summary>
        ''' <remarks>No restringe de la cantidad máxima de sensores configurados</remarks>
        Friend Sub EstablecerCantidadMaximaSensoresPorApi()
            ' Lo establecemos por API únicamente cuando no posee
            ' sensores y cuando no se haya configurado el protocolo
            ' de sensores por protocolo NG. Esta segunda comprobación es muy sana y necesaria
            ' para la aplicación WinCE.
            ' Se sospecha que la primera comprobación no es necesaria porque la anulamos por la versión 2.6.0.1
            If _numMaxSensores = Integer.MinValue Then
                ' Same family and model table as PoseeVariosSensores, but the result is stored.
                ' For family 103 with a model outside the table no default is set; a request for
                ' command 148 is sent instead, and its answer sets the maximum through
                ' ProcesarComando. A family outside the table leaves the value unset, and no event
                ' is raised here.
                Select Case Parent.ModuloInfo.cINFO_API_MENU_FAMILIA
                    Case 101, 102, 104, 106
                        _numMaxSensores = 1
                    Case 105
                        ' El módulo de impresión permite conectar 2 celdas
                        _numMaxSensores = 2
                    Case 103
                        Select Case Parent.ModuloInfo.cINFO_API_MENU_MODELO
                            Case 0, 1, 4, 5, 8, 99
                                _numMaxSensores = 12
                            Case 2, 3, 6
                                _numMaxSensores = 6
                            Case Else
                                ' Enviar el comando del número de sensores activos.
                                Parent.EnviarTrama(ProtocoloNG.Tramas.Trama.Crear(FuncionTrama.WR.ByteDeFuncionTrama.WriteRequest, Parent.ModuloInfo.cINFO_DIR_COM, 1, 1, 0, 148, 0, String.Empty, New Byte() {0, 0, 0, 0, 0}, True))
                        End Select
                End Select
            End If
        End Sub

        ''' <summary>
        ''' Inicializa según el número de sensores que posee el dispositivo
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub IniciarSensores()
            ' Nothing to do until the device has reported a sensor count.
            If _numSensores = Integer.MinValue Then Exit Sub

            If Not IsNothing(Parent.listaSensores) Then
                ' The resize runs under a lock on the parent's list, so other code that locks the
                ' same list waits until the resize is complete.
                SyncLock Parent.listaSensores
                    If Parent.listaSensores.Count() > _numSensores Then
                        ' A For bound is evaluated once, so the number of removals is fixed at the
                        ' start even though Count shrinks on each pass: with 5 sensors and a
                        ' target of 3 the loop runs twice and removes the last two.
                        For n As Integer = 0 To Parent.listaSensores.Count - _numSensores - 1
                            Parent.listaSensores.RemoveAt(Parent.listaSensores.Count() - 1)
                            _cantSensores -= 1
                        Next
                    ElseIf Parent.listaSensores.Count() < _numSensores Then
                        ' Appends the missing sensors at the end: with 2 sensors and a target of 5
                        ' it adds three, numbered from the current _cantSensores onward.
                        For n As Integer = 0 To _numSensores - Parent.listaSensores.Count() - 1
                            Parent.listaSensores.Add(New Sensor(_cantSensores, Parent))
                            _cantSensores += 1
                        Next
                    End If
                End SyncLock
            End If
        End Sub

        ''' <summary>
        ''' Obtiene el índice de la trama apropiado
        ''' </summary>
        ''' <param name="cmd"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ObtenerIndice(ByVal cmd As Integer) As Byte
            ' Commands 121 to 131 get the broadcast index from Comunicacion.Parametros, and any
            ' other command gets 0. IIf evaluates both branches and returns Object, which is
            ' converted to Byte on return.
            Return IIf(cmd >= 121 And cmd <= 131, Convert.ToByte(Comunicacion.Parametros.Broadcast), 0)
        End Function

        ''' <summary>
        ''' Obtiene los valores enumerados del suspensión.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ObtenerValoresEnumerados() As System.Collections.Specialized.StringCollection
            Dim valores As New System.Collections.Specialized.StringCollection
            Dim tipo As Type = GetType(SuspensionEnum)
            Dim campos() As System.Reflection.FieldInfo

            ' Necesita tanto Static como Public
            campos = tipo.GetFields(System.Reflection.BindingFlags.Static Or _
                            System.Reflection.BindingFlags.Public)

            For Each campo As System.Reflection.FieldInfo In campos
                ' Enum members show up as public static literal fields, and the check keeps only
                ' those. The names are added, such as "s1a1", not the Description texts like
                ' "1:1", in the order GetFields returns them.
                If campo.IsLiteral AndAlso Not campo.IsInitOnly Then
                    Dim valor As Object = campo.GetValue(Nothing)
                    valores.Add(valor.ToString())
                End If
            Next

            Return valores
        End Function

        ''' <summary>
        ''' Solicita los pesos individuales que se le indiquen
        ''' </summary>
        ''' <param name="value"></param>
        ''' <remarks>Comprueba funciones existentes</remarks>
        Public Sub SolicitarPesosIndividuales(ByVal value As PesosIndividualesEnum)
            ' Ninguno means stop. Any other value sends command 141 with YN.SI followed by the
            ' four bytes of the enum value. Each value equals a per-sensor command number, so Neto
            ' (&H8C, 140) asks for frames handled by the 140 branch of ProcesarComando. On a
            ' little-endian machine the payload is SI, 8C, 00, 00, 00.
            If value <> PesosIndividualesEnum.Ninguno Then
                Dim valores() As Byte = BitConverter.GetBytes(value)
                Parent.EnviarTrama(ProtocoloNG.Tramas.Trama.Crear(FuncionTrama.WR.ByteDeFuncionTrama.WriteRequest, Parent.ModuloInfo.cINFO_DIR_COM, 1, 0, 0, 141, 0, String.Empty, New Byte() {ProtocoloNG.FuncionTrama.YN.SI, valores(0), valores(1), valores(2), valores(3)}, True))
                ' Only the latest request is remembered, and PararPesosIndividuales stops that
                ' one.
                _valorIndividualPedido = value
            Else : PararPesosIndividuales()
            End If

        End Sub

        ''' <summary>
        ''' Stops the request for the type of value
        ''' </summary>
        Public Sub PararPesosIndividuales()
            ' No frame is sent when nothing has been requested.
            If _valorIndividualPedido <> PesosIndividualesEnum.Ninguno Then
                Dim valores() As Byte = BitConverter.GetBytes(_valorIndividualPedido)
                ' Same frame layout as the request but with YN.NO, carrying the previously
                ' requested value; the field is then reset to Ninguno.
                Parent.EnviarTrama(ProtocoloNG.Tramas.Trama.Crear(FuncionTrama.WR.ByteDeFuncionTrama.WriteRequest, Parent.ModuloInfo.cINFO_DIR_COM, 1, 0, 0, 141, 0, String.Empty, New Byte() {ProtocoloNG.FuncionTrama.YN.NO, valores(0), valores(1), valores(2), valores(3)}, True))
                _valorIndividualPedido = PesosIndividualesEnum.Ninguno
            End If
        End Sub

        ''' <summary>
        ''' Establece los tipos e cables que el dispositivov puede poseer
        ''' según la familia a la que pertenece
        ''' </summary>
        Public Sub EstablecerTiposCablePorApi()
            ' Only family 103 fills the set: model 7 gets SWK, TCA, LCA, SWR and SV3000
            ' (1+2+4+8+16 = 31), and model 8 gets RTM1 and RTM2 (32+64 = 96).
            Select Case Parent.ModuloInfo.cINFO_API_MENU_FAMILIA
                Case 103
                    Select Case Parent.ModuloInfo.cINFO_API_MENU_MODELO
                        Case 7
                            _cablesDisponibles = TipoDeSensorEnum.SWK Or _
                                 TipoDeSensorEnum.TCA Or _
                                 TipoDeSensorEnum.LCA Or _
                                 TipoDeSensorEnum.SWR Or _
                                 TipoDeSensorEnum.SV3000
                        Case 8
                            _cablesDisponibles = TipoDeSensorEnum.RTM1 Or TipoDeSensorEnum.RTM2
                    End Select
            End Select

            ' Any other family or model keeps the -1 sentinel, and no event is raised.
            If _cablesDisponibles <> CType(-1, TipoDeSensorEnum) Then RaiseEvent TipoSensorDisponibleChanged(Me, New ProtocoloNG.Delegates.ComandoEventArgs(Parent, Nothing, _cablesDisponibles))
        End Sub

        ''' <summary>
        ''' Realiza el cambio del tipo de cable
        ''' </summary>
        ''' <param name="tipo">El tipo de cable elegido</param>
        Public Sub CambiarTipoCable(ByVal tipo As TipoDeSensorEnum)
            Dim numTipo As Byte

            ' A cable type outside the available set is rejected with an exception before anything
            ' is sent.
            If Not _cablesDisponibles.HasFlag(tipo) Then
                Throw New Exception("El valor de cables seleccionado no es válido para este dispositivo")
            End If

            ' Translates the flag into the device's cable index, the inverse of 2^n in
            ' AsignarTipoSensor: LCA (4) becomes 2, and the reply decodes 2 back to 4.
            Select Case tipo
                Case TipoDeSensorEnum.SWK
                    numTipo = 0
                Case TipoDeSensorEnum.TCA
                    numTipo = 1
                Case TipoDeSensorEnum.LCA
                    numTipo = 2
                Case TipoDeSensorEnum.SWR
                    numTipo = 3
                Case TipoDeSensorEnum.SV3000
                    numTipo = 4
                Case TipoDeSensorEnum.RTM1
                    numTipo = 5
                Case TipoDeSensorEnum.RTM2
                    numTipo = 6
            End Select

            ' Sends command 142 with the index in the first byte; the module's own state changes
            ' only when the device's reply passes through ProcesarComando.
            Parent.EnviarTrama(ProtocoloNG.Tramas.Trama.Crear(FuncionTrama.WR.ByteDeFuncionTrama.WriteRequest, Parent.ModuloInfo.cINFO_DIR_COM, 0, 1, 0, 142, 0, String.Empty, New Byte() {numTipo, 0, 0, 0, 0}, True))
        End Sub

        ''' <summary>
        ''' Obtiene el tipo de cable al que pertenece el número enviado
        ''' </summary>
        ''' <param name="num">El número procedente de la trama</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ObtenerTipoCable(ByVal num As Integer) As TipoDeSensorEnum
            ' Index-to-flag mapping with the same numbering as CambiarTipoCable; an unknown number
            ' returns the -1 sentinel.
            Select Case num
                Case 0 : Return TipoDeSensorEnum.SWK
                Case 1 : Return TipoDeSensorEnum.TCA
                Case 2 : Return TipoDeSensorEnum.LCA
                Case 3 : Return TipoDeSensorEnum.SWR
                Case 4 : Return TipoDeSensorEnum.SV3000
                Case 5 : Return TipoDeSensorEnum.RTM1
                Case 6 : Return TipoDeSensorEnum.RTM2
                Case Else : Return CType(-1, TipoDeSensorEnum)
            End Select
        End Function

        Public Sub SolicitarLecturaDiametros()
            Dim command As Integer = 0

            If String.IsNullOrWhiteSpace(cPESAJE_TIPO_SENS_ToString) Then Exit Sub

            ' Comprobar que existe diámetro, en caso de que sea SWK,
            ' SWR o LCA
            Select Case cPESAJE_TIPO_SENS_ToString
                ' The comparison is by member name: RTM1 and RTM2 have their own diameter commands
                ' 149 and 150, and every other type asks for command 143, including combined
                ' values whose name is a number.
                Case TipoDeSensorEnum.RTM1.ToString
                    command = 149
                Case TipoDeSensorEnum.RTM2.ToString
                    command = 150
                Case Else
                    command = 143
            End Select

            'creamos la solicitud para proceder a obtenerlo
            Parent.EnviarTrama(ProtocoloNG.Tramas.Trama.Crear(FuncionTrama.WR.ByteDeFuncionTrama.WriteRequest, Parent.ModuloInfo.cINFO_DIR_COM, 1, 1, 0, command, 0, String.Empty, New Byte() {0, 0, 0, 0, 0}, True))
        End Sub

        ''' <summary>
        ''' Gets the diameter currently used by the general sensor (cPESAJE_TIPO_SENS)
        ''' </summary>
        ''' <returns></returns>
        Public Function ObtenerDiametroSensorSeleccionado() As String
            ' Exact match on the sensor type, so TCA, SV3000 or a type carrying the Desconocido
            ' bit yields Nothing. Otherwise it returns the GetDescription text for the diameter
            ' field of that cable.
            Select Case _tipoSensor
                Case TipoDeSensorEnum.RTM1
                    Return _tipoDiamRTM1.GetDescription
                Case TipoDeSensorEnum.RTM2
                    Return _tipoDiamRTM2.GetDescription
                Case TipoDeSensorEnum.SWK
                    Return _tipoDiamSWK.GetDescription
                Case TipoDeSensorEnum.LCA
                    Return _tipoDiametroLCA.GetDescription
                Case TipoDeSensorEnum.SWR
                    Return _tipoDiametroSWR.GetDescription
                Case TipoDeSensorEnum.TCA
                    Return Nothing
                Case TipoDeSensorEnum.SV3000
                    Return Nothing
                Case Else
                    Return Nothing
            End Select
        End Function

        ''' <summary>
        ''' Asinga el valor de cantidad máxima de sensores por defecto segunda la API
        ''' </summary>
        Public Sub AsignarNumeroMaximoSensoresPorApi()
            ' Asks the device for command 148 first, then sets a default at once, so callers have
            ' a value before the answer arrives; a later 148 reply overwrites it. Model 7 is in
            ' the group of 12 in this table.
            If _numMaxSensores = Integer.MinValue Then
                Dim tramaEnvio As ProtocoloNG.Tramas.Trama = ProtocoloNG.Tramas.Trama.Crear(FuncionTrama.WR.ByteDeFuncionTrama.WriteRequest, Parent.ModuloInfo.cINFO_DIR_COM, 1, 1, 0, 148, 0, String.Empty, New Byte() {0, 0, 0, 0, 0}, True)
                Parent.EnviarTrama(tramaEnvio)

                Select Case Parent.ModuloInfo.cINFO_API_MENU_FAMILIA
                    Case 101, 102, 104, 106
                        _numMaxSensores = 1
                    Case 105
                        _numMaxSensores = 2
                    Case 103
                        Select Case Parent.ModuloInfo.cINFO_API_MENU_MODELO
                            Case 0, 1, 4, 5, 7, 8, 99
                                _numMaxSensores = 12
                            Case 2, 3, 6
                                _numMaxSensores = 6
                        End Select
                End Select
                ' The event fires only when a default was set; an unknown family or model keeps
                ' the sentinel and waits for the device's reply.
                If _numMaxSensores <> Integer.MinValue Then RaiseEvent SensoresNumMaxChanged(Me, New ProtocoloNG.Delegates.ComandoEventArgs(Parent, tramaEnvio, _numMaxSensores))
            End If
        End Sub

        ''' <summary>
        ''' Enumeration of cell types
        ''' </summary>
        ''' <remarks></remarks>
        Public Enum TipoDeSensorEnum
            ''' <summary>
            ''' Members are distinct powers of two so they can be combined with Or, as in
            ''' _cablesDisponibles; bit n corresponds to cable index n in AsignarTipoSensor and
            ''' CambiarTipoCable.
            ''' </summary>
            <System.ComponentModel.Description("SWK")>
            SWK = 1
            <System.ComponentModel.Description("TCA")>
            TCA = 2
            <System.ComponentModel.Description("LCA")>
            LCA = 4
            <System.ComponentModel.Description("SWR")>
            SWR = 8
            <System.ComponentModel.Description("SV3000")>
            SV3000 = 16
            <System.ComponentModel.Description("RTM1")>
            RTM1 = 32
            <System.ComponentModel.Description("RTM2")>
            RTM2 = 64
            ''' <summary>
            ''' AsignarTipoSensor also adds this bit to any type decoded from index 7 or higher.
            ''' </summary>
            <System.ComponentModel.Description("-")>
            Desconocido = 128
            ' Tipos de cable del MCE (API 10307) que distinguen los paneles de ToolsNG.
            RELE = 256
            CELULA_NO_ACTIVA = 512
            Amplificador_Cuenta = 1024
            Digital_SC_Codificado = 2048
            candybar = 4096
            candybardual = 8192
        End Enum

        ''' <summary>
        ''' Commands 124 and 135 store a raw byte as this enum, so 0 is kg, 1 is lb and 2 is tons.
        ''' </summary>
        Public Enum Unidades
            kg
            lb
            tons
        End Enum

        ''' <summary>
        ''' Members are 0 to 3; command 138 stores the raw byte here, and cSUSPENSION_toString maps
        ''' them to ratio text.
        ''' </summary>
        Public Enum SuspensionEnum
            <System.ComponentModel.Description("1:1")>
            s1a1
            <System.ComponentModel.Description("2:1")>
            s2a1
            <System.ComponentModel.Description("3:1")>
            s3a1
            <System.ComponentModel.Description("4:1")>
            s4a1
        End Enum

        ''' <summary>
        ''' Each non-zero value equals the per-sensor command whose frames it requests: 140 net
        ''' weight, 146 gross weight, 147 relative signal. SolicitarPesosIndividuales puts this
        ''' value on the wire.
        ''' </summary>
        Public Enum PesosIndividualesEnum
            Ninguno = 0
            Neto = &H8C ' 140
            Bruto = &H92 '146
            mVV = &H93 '147
        End Enum

        ''' <summary>
        ''' LCA codes start at &amp;HB (11) rather than 0; they come from the first byte of a 143
        ''' reply while the cable type is LCA.
        ''' </summary>
        Public Enum DiametrosLCAEnum
            <System.ComponentModel.Description("19-1t")>
            d19_1k = &HB
            <System.ComponentModel.Description("19-3t")>
            d19_3k = &HC
            <System.ComponentModel.Description("22-1t")>
            d22_1k = &HD
            <System.ComponentModel.Description("22-3t")>
            d22_3k = &HE
        End Enum

        ''' <summary>
        ''' Codes run from 0 upward in declaration order, so code 2 is D8; the Description
        ''' attributes supply the text that ObtenerDiametroSensorSeleccionado returns.
        ''' </summary>
        Public Enum DiametrosSWKEnum
            <System.ComponentModel.Description("5")>
            D5 = 0
            <System.ComponentModel.Description("6")>
            D6
            <System.ComponentModel.Description("8")>
            D8
            <System.ComponentModel.Description("9")>
            D9
            <System.ComponentModel.Description("10")>
            D10
            <System.ComponentModel.Description("11")>
            D11
            <System.ComponentModel.Description("12")>
            D12
            <System.ComponentModel.Description("13")>
            D13
            <System.ComponentModel.Description("14")>
            D14
            <System.ComponentModel.Description("15")>
            D15
            <System.ComponentModel.Description("16")>
            D16
        End Enum

        ''' <summary>
        ''' Same scheme as the SWK table but stops at D13, so codes run from 0 to 7.
        ''' </summary>
        Public Enum DiametrosSWREnum
            <System.ComponentModel.Description("5")>
            D5 = 0
            <System.ComponentModel.Description("6")>
            D6
            <System.ComponentModel.Description("8")>
            D8
            <System.ComponentModel.Description("9")>
            D9
            <System.ComponentModel.Description("10")>
            D10
            <System.ComponentModel.Description("11")>
            D11
            <System.ComponentModel.Description("12")>
            D12
            <System.ComponentModel.Description("13")>
            D13
        End Enum

        ''' <summary>
        ''' Codes run from 0 to 8, with 8 meaning Lineal; they are stored from command 149.
        ''' </summary>
        Public Enum DiametrosRTM1Enum
            <System.ComponentModel.Description("5")>
            D5 = 0
            <System.ComponentModel.Description("6")>
            D6
            <System.ComponentModel.Description("8")>
            D8
            <System.ComponentModel.Description("9")>
            D9
            <System.ComponentModel.Description("10")>
            D10
            <System.ComponentModel.Description("11")>
            D11
            <System.ComponentModel.Description("12")>
            D12
            <System.ComponentModel.Description("13")>
            D13
            <System.ComponentModel.Description("Lineal")>
            Lineal
        End Enum

        ''' <summary>
        ''' Starts at 0 for D13, so code 0 here means 13, not 5 as in the other tables; Lineal is 8,
        ''' and codes are stored from command 150.
        ''' </summary>
        Public Enum DiametrosRTM2Enum
            <System.ComponentModel.Description("13")>
            D13
            <System.ComponentModel.Description("14")>
            D14
            <System.ComponentModel.Description("15")>
            D15
            <System.ComponentModel.Description("16")>
            D16
            <System.ComponentModel.Description("17")>
            D17
            <System.ComponentModel.Description("18")>
            D18
            <System.ComponentModel.Description("19")>
            D19
            <System.ComponentModel.Description("20")>
            D20
            <System.ComponentModel.Description("Lineal")>
            Lineal
        End Enum

    End Class

End Namespace
