' Tracks a device's alarm module: a bit-flag alarm status, the alarm and relay counts, and
' per-alarm settings, all filled from incoming protocol frames. ProcesarComando dispatches on the
' command code: 61 stores the status, 62 to 65 write one setting into the Alarma at the frame's
' index, and 66 carries both counts and triggers creation of the Alarma objects and relays. When
' no 66 frame has set the counts, CrearAlarmasRelesPorApiDisponible derives them from the family
' and model reported by the info module. It detaches itself from that module's ApiChanged event
' once both counts are known. Both paths build the alarm list through IniciarAlarmas under one
' shared lock, and events announce each change.
Imports System.ComponentModel
Namespace Dispositivos

    Public Class ModuloAlarma
        Inherits Modulo

        ''' <summary>
        ''' Lock shared by IniciarAlarmas and CrearAlarmasRelesPorApiDisponible. The handler calls
        ''' IniciarAlarmas while already holding it, which works because SyncLock lets the same
        ''' thread enter again.
        ''' </summary>
        Private _syncCrearAlarmas As New Object
        ''' <summary>
        ''' Becomes True only when IniciarAlarmas creates at least one alarm. After that, later
        ''' calls leave the list untouched.
        ''' </summary>
        Private _alarmasInicializadas As Boolean = False
        ''' <summary>
        ''' Copy of the alarm count, refreshed after each 66 frame. It stays at Integer.MinValue
        ''' when the counts come only from the family/model path.
        ''' </summary>
        Private _cAlarmas_y_reles_numero As Integer = Integer.MinValue
        Dim Events As EventHandlerList = New EventHandlerList

        Public Event NumeroRelesChanged As Delegates.ComandoRecibidoEventHandler
        Public Event NumeroAlarmasChanged As Delegates.ComandoRecibidoEventHandler
        Public Event AlarmasInicializadas As Delegates.ComandoRecibidoEventHandler
        Public Event AlarmasEliminadas As Delegates.ComandoRecibidoEventHandler
        Public Event AlarmaStatusChanged As Delegates.ComandoRecibidoEventHandler

        ''' <summary>
        ''' Bit flags: alarm n is bit n-1, worth 2^(n-1). A status of 5 (binary 101) means Alarma1
        ''' and Alarma3 are set.
        ''' </summary>
        Enum AlarmasActivasEnum
            Alarma1 = 1
            Alarma2 = 2
            Alarma3 = 4
            Alarma4 = 8
            Alarma5 = 16
            Alarma6 = 32
            Alarma7 = 64
            Alarma8 = 128
            Alarma9 = 256
            Alarma10 = 512
            Alarma11 = 1024
            Alarma12 = 2048
            Alarma13 = 4096
            Alarma14 = 8192
            Alarma15 = 16384
            Alarma16 = 32768
        End Enum

        ''' <summary>
        ''' Starts at -1, a value no single flag has. With every bit set, any flag test on it
        ''' succeeds until the first 61 frame replaces it.
        ''' </summary>
        Private _alarmstatus As AlarmasActivasEnum = (-1)
        ''' <summary>
        ''' Integer.MinValue means unset. Both count fields are tested against it to decide whether
        ''' a 66 frame or the family/model table may still fill them.
        ''' </summary>
        Private _numAlarmas As Integer = Integer.MinValue
        Private _numReles As Integer = Integer.MinValue

        Public ReadOnly Property AlarmasStatus As AlarmasActivasEnum
            Get
                Return _alarmstatus
            End Get
        End Property
        Public ReadOnly Property NumeroAlarmas As Integer
            Get
                Return _numAlarmas
            End Get
        End Property
        Public ReadOnly Property NumeroReles As Integer
            Get
                Return _numReles
            End Get
        End Property

        Public ReadOnly Property cALARM_RELES_NUMERO As Integer
            Get
                Return _cAlarmas_y_reles_numero
            End Get
        End Property
        Public ReadOnly Property IsAlarmasInicializadas As Boolean
            Get
                Return _alarmasInicializadas
            End Get
        End Property

        ''' <summary>
        ''' ExistenDatos stays False until ProcesarComando accepts a frame for commands 61 to 65.
        ''' </summary>
        Friend Sub New(ByRef disp As Dispositivo)
            MyBase.New(disp, 60, 79)
            ExistenDatos = False
            NeedsApi = True
        End Sub
        ''' <summary>
        ''' Maps a zero-based alarm index to a display name, using the family and then the model
        ''' reported by Parent.ModuloInfo. Any family, model or index with no matching case returns
        ''' the enum's default value, because Nombre_A_Asignar is never assigned. Example: SimpleT
        ''' index 0 gives Vacía, while Simple index 0 gives Completa.
        ''' </summary>
        Friend Function AsignarNombreAlarmaPorApi(ByVal idAlarma As Integer) As Alarma.TipoNombre
            Dim Nombre_A_Asignar As Alarma.TipoNombre
            Select Case Parent.ModuloInfo.cINFO_API_MENU_FAMILIA
                ' SIMPLE
                Case Dispositivo.FamiliaCodigoEnum.Simple
                    ' For the Simple family, the named model and every other model map indexes 0
                    ' to 2 the same way.
                    Select Case Parent.ModuloInfo.cINFO_API_MENU_MODELO
                        Case Dispositivo.FamiliaSimpleModeloEnum.Simple_Soft_A
                            Select Case idAlarma
                                Case 0
                                    Nombre_A_Asignar = Alarma.TipoNombre.Completa
                                Case 1
                                    Nombre_A_Asignar = Alarma.TipoNombre.Sobrecarga
                                Case 2
                                    Nombre_A_Asignar = Alarma.TipoNombre.Auxiliar
                            End Select
                        Case Else
                            '************ DISPOSITIVO NO CONTEMPLADO *********************
                            Select Case idAlarma
                                Case 0
                                    Nombre_A_Asignar = Alarma.TipoNombre.Completa
                                Case 1
                                    Nombre_A_Asignar = Alarma.TipoNombre.Sobrecarga
                                Case 2
                                    Nombre_A_Asignar = Alarma.TipoNombre.Auxiliar
                            End Select
                    End Select
                    ' SIMPLE-T
                Case Dispositivo.FamiliaCodigoEnum.SimpleT
                    Select Case idAlarma
                        Case 0
                            ' SimpleT order is Vacía, Completa, Sobrecarga, shifted from the
                            ' Simple order.
                            Nombre_A_Asignar = Alarma.TipoNombre.Vacía            '1' antes bug vac
                        Case 1
                            Nombre_A_Asignar = Alarma.TipoNombre.Completa            '2' antes bug Com
                        Case 2
                            Nombre_A_Asignar = Alarma.TipoNombre.Sobrecarga       '3' antes bug Sob
                    End Select
                    ' TD
                Case Dispositivo.FamiliaCodigoEnum.Td
                    ' Select Case True picks the first Case whose expression is True. Models 0 and
                    ' 99 fall in the first branch, and both branches give the same names for
                    ' indexes 0 to 3.
                    Select Case True
                        Case Parent.ModuloInfo.cINFO_API_MENU_MODELO = 0 Or Parent.ModuloInfo.cINFO_API_MENU_MODELO = 99
                            Select Case idAlarma
                                Case 0
                                    Nombre_A_Asignar = Alarma.TipoNombre.Completa
                                Case 1
                                    Nombre_A_Asignar = Alarma.TipoNombre.Sobrecarga
                                Case 2
                                    Nombre_A_Asignar = Alarma.TipoNombre.Vacía
                                Case 3
                                    Nombre_A_Asignar = Alarma.TipoNombre.Destensada
                            End Select
                        Case Else
                            Select Case idAlarma
                                Case 0
                                    Nombre_A_Asignar = Alarma.TipoNombre.Completa
                                Case 1
                                    Nombre_A_Asignar = Alarma.TipoNombre.Sobrecarga
                                Case 2
                                    Nombre_A_Asignar = Alarma.TipoNombre.Vacía
                                Case 3
                                    Nombre_A_Asignar = Alarma.TipoNombre.Destensada
                            End Select
                    End Select

                    ' TB - TN
                '"alarmas": 0,
                Case Dispositivo.FamiliaCodigoEnum.TensBallast, Dispositivo.FamiliaCodigoEnum.TensionNeumaticos
                    ' The names per tension model line up with the counts set in
                    ' CrearAlarmasRelesPorApiDisponible. Soft_A and Soft_B name two alarms,
                    ' BL_DOS_AUX three, and Soft_C, Soft_D and Codigo_9999 four.
                    Select Case Parent.ModuloInfo.cINFO_API_MENU_MODELO
                        Case Dispositivo.FamiliaTENSIONModeloEnum.Soft_A, Dispositivo.FamiliaTENSIONModeloEnum.Soft_B
                            Select Case idAlarma
                                Case 0
                                    Nombre_A_Asignar = Alarma.TipoNombre.Completa
                                Case 1
                                    Nombre_A_Asignar = Alarma.TipoNombre.Sobrecarga
                            End Select
                        Case Dispositivo.FamiliaTENSIONModeloEnum.BL_DOS_AUX
                            Select Case idAlarma
                                Case 0
                                    Nombre_A_Asignar = Alarma.TipoNombre.Completa
                                Case 1
                                    Nombre_A_Asignar = Alarma.TipoNombre.Sobrecarga
                                Case 2
                                    Nombre_A_Asignar = Alarma.TipoNombre.Auxiliar
                            End Select
                        Case Dispositivo.FamiliaTENSIONModeloEnum.Soft_C, Dispositivo.FamiliaTENSIONModeloEnum.Soft_D, _
                                Dispositivo.FamiliaTENSIONModeloEnum.Codigo_9999
                            Select Case idAlarma
                                Case 0
                                    Nombre_A_Asignar = Alarma.TipoNombre.Completa
                                Case 1
                                    Nombre_A_Asignar = Alarma.TipoNombre.Sobrecarga
                                Case 2
                                    Nombre_A_Asignar = Alarma.TipoNombre.Vacía
                                Case 3
                                    Nombre_A_Asignar = Alarma.TipoNombre.Auxiliar
                            End Select
                    End Select

                    ' BLM
                Case ProtocoloNG.Dispositivos.Dispositivo.FamiliaCodigoEnum.BLMuelles
                    Select Case Parent.ModuloInfo.cINFO_API_MENU_MODELO
                        Case Dispositivo.FamiliaBLModeloEnum.BL_Soft_A2, Dispositivo.FamiliaBLModeloEnum.Sin_Definir
                            Select Case idAlarma
                                Case 0
                                    Nombre_A_Asignar = Alarma.TipoNombre.Completa
                                Case 1
                                    Nombre_A_Asignar = Alarma.TipoNombre.Sobrecarga
                                Case 2
                                    Nombre_A_Asignar = Alarma.TipoNombre.Auxiliar
                            End Select
                        Case Dispositivo.FamiliaBLModeloEnum.BL_Soft_A, Dispositivo.FamiliaBLModeloEnum.BL_Soft_C, _
                                Dispositivo.FamiliaBLModeloEnum.BL_Soft_D, Dispositivo.FamiliaBLModeloEnum.BL_Soft_E, _
                                Dispositivo.FamiliaBLModeloEnum.BL_Soft_F
                            Select Case idAlarma
                                Case 0
                                    Nombre_A_Asignar = Alarma.TipoNombre.Completa
                                Case 1
                                    Nombre_A_Asignar = Alarma.TipoNombre.Sobrecarga
                            End Select
                    End Select
            End Select
            Return Nombre_A_Asignar
        End Function


        ''' <summary>
        ''' Entry point for each frame aimed at this module. An error-state frame is reported as not
        ''' recognised and dropped. Otherwise the payload is applied according to the command code.
        ''' For commands 61 to 65, ExistenDatos is then set and OnComandoRecibido raised. Command 66
        ''' sets neither. Any exception is caught and written to debug output, so a bad frame never
        ''' reaches the caller.
        ''' </summary>
        Friend Overrides Sub ProcesarComando(ByVal trama As Tramas.Trama)

            If IsNothing(trama) = False Then
                Try
                    Dim datagramModulo As Byte()
                    Dim Alarma_Rele As Alarma = Nothing     ' modulo 61,80
                    Dim isOK As Boolean = False
                    datagramModulo = trama.CapaAplicacion.ObtenerDatos(True)
                    ' The Err check runs before any payload use, so an error reply never alters
                    ' stored state.
                    If trama.CapaAplicacion.CodigoOperacion.Estado = Tramas.CodigoOperacion.EstadoCodigoOperacionEnum.Err Then
                        OnComandoNoReconocido(Me, New Delegates.ComandoEventArgs(Parent, trama, Nothing))
                        Exit Sub
                    End If
                    ' A frame whose Indice is past the end of Parent.Alarmas is dropped, except
                    ' 61 and 66, which never read Alarma_Rele (66 is what creates the alarms).
                    If Parent.Alarmas.Count - 1 >= trama.CapaAplicacion.Indice OrElse trama.CapaAplicacion.Comando = 61 OrElse trama.CapaAplicacion.Comando = 66 Then ' 17/07/2015
                        ' For commands 61 and 66 with an index past the list, Alarma_Rele stays
                        ' Nothing.
                        If Parent.Alarmas.Count > trama.CapaAplicacion.Indice Then Alarma_Rele = Parent.Alarmas(trama.CapaAplicacion.Indice)
                        Select Case trama.CapaAplicacion.Comando
                            Case 61             '$3d
                                isOK = True
                                ' Or does not short-circuit, so SetIntegerValue always runs. The
                                ' event fires when that call returns True or when
                                ' IsComandoPteRecibir reports this command as pending.
                                If SetIntegerValue(_alarmstatus, datagramModulo) Or _
                                    IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                                    RaiseEvent AlarmaStatusChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _alarmstatus))
                                End If
                            Case 62             '$3e
                                isOK = True
                                ' 62 and 64 take only the first payload byte, so the Alarma
                                ' setting ranges over 0 to 255.
                                Alarma_Rele.cALARM_INDICE_PESO = datagramModulo(0)
                            Case 63             '$3f
                                isOK = True
                                Dim fv_Aux As Single
                                ' The float goes through a local because SetSingleValue writes
                                ' into its first argument, and a property cannot be passed that
                                ' way.
                                SetSingleValue(fv_Aux, datagramModulo)
                                Alarma_Rele.cALARM_NIVEL = fv_Aux
                            Case 64             '$40
                                isOK = True
                                Alarma_Rele.cALARM_LOGICA = datagramModulo(0)
                            Case 65             '$41
                                isOK = True
                                Dim iv_Aux As Integer
                                SetIntegerValue(iv_Aux, datagramModulo)
                                Alarma_Rele.cALARM_HISTERESIS = iv_Aux
                            Case 66             '$42
                                ' Saves the old count so that IniciarAlarmas runs only when this
                                ' frame changed it.
                                Dim numAlarmasAnterior As Integer = _numAlarmas
                                ' And binds tighter than Or. The branch runs when the count was
                                ' still unset and SetIntegerValue returns True, or when the
                                ' command is pending. Since neither operator short-circuits,
                                ' SetIntegerValue runs on every 66 frame. The count comes from
                                ' payload byte 0.
                                If _numAlarmas = Integer.MinValue And SetIntegerValue(_numAlarmas, datagramModulo(0)) Or _
                                    IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                                    ' IniciarAlarmas also guards itself, so only the first count
                                    ' that yields at least one alarm builds the list.
                                    If numAlarmasAnterior <> _numAlarmas Then IniciarAlarmas(_numAlarmas)
                                    RaiseEvent NumeroAlarmasChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _numAlarmas))
                                End If

                                ' The relay count comes from payload byte 1. A one-byte payload
                                ' throws here, the Catch below handles it, and the relays and
                                ' _cAlarmas_y_reles_numero are not updated.
                                If _numReles = Integer.MinValue And SetIntegerValue(_numReles, datagramModulo(1)) Or _
                                    IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                                    ' Relays are rebuilt whenever this branch runs, with no check
                                    ' that the count changed. Alarms, by contrast, are only
                                    ' rebuilt on a change.
                                    Parent.ModuloIO.IniciarReles(_numReles)

                                    RaiseEvent NumeroRelesChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _numReles))
                                End If
                                _cAlarmas_y_reles_numero = _numAlarmas
                        End Select
                        ' Only commands 61 to 65 set isOK. Command 66 reports its results through
                        ' NumeroAlarmasChanged and NumeroRelesChanged instead.
                        If isOK Then
                            ExistenDatos = True
                            OnComandoRecibido(Me, New Delegates.ComandoEventArgs(Parent, trama, Nothing))
                        End If
                    End If
                Catch ex As Exception
                    Debug.WriteLine("AsignarTrama modulo alarma: " & ex.Message)
                    ' Breaks into an attached debugger so a bad frame can be inspected. Without a
                    ' debugger, processing simply goes on with the next frame.
                    If Debugger.IsAttached Then Debugger.Break()
                End Try

            End If

        End Sub
#Region "STAUS"

        ''' <summary>
        ''' Replaces Parent.listaAlarmas with numAlarmas new Alarma objects indexed from 0. The flag
        ''' is tested once without the lock and again inside it, so two threads racing here cannot
        ''' build the list twice. An unset count (Integer.MinValue) or a missing list does nothing.
        ''' </summary>
        Private Sub IniciarAlarmas(numAlarmas As Integer)
            Dim _alarma As Alarma
            If _alarmasInicializadas = False Then
                SyncLock _syncCrearAlarmas
                    If numAlarmas <> Integer.MinValue And IsNothing(Parent.listaAlarmas) = False And _alarmasInicializadas = False Then
                        ' Clearing and raising AlarmasEliminadas first lets listeners drop
                        ' references to the old alarms before new ones appear.
                        Parent.listaAlarmas.Clear()
                        RaiseEvent AlarmasEliminadas(Me, New Delegates.ComandoEventArgs(Parent, Nothing, Nothing))
                        For index As Integer = 0 To numAlarmas - 1
                            _alarma = New Alarma(Me, index)
                            Parent.listaAlarmas.Add(_alarma)
                        Next
                        ' With numAlarmas = 0 the loop runs 0 To -1, adds nothing, and the flag
                        ' stays False. A later call with a positive count can therefore still
                        ' build the list.
                        _alarmasInicializadas = Parent.listaAlarmas.Count > 0
                        RaiseEvent AlarmasInicializadas(Me, New Delegates.ComandoEventArgs(Parent, Nothing, numAlarmas))
                    End If
                End SyncLock
            End If

        End Sub

        ''' <summary>
        ''' Shaped as a handler for ModuloInfo.ApiChanged. It fills each count only while it is
        ''' still Integer.MinValue, so counts already set by a 66 frame win. Each count comes from a
        ''' fixed table keyed by family and model.
        ''' </summary>
        Public Sub CrearAlarmasRelesPorApiDisponible(sender As Object, e As Delegates.ComandoEventArgs)
            SyncLock _syncCrearAlarmas
                '   cr alarmas
                If _numAlarmas = Integer.MinValue Then
                    Select Case Parent.ModuloInfo.cINFO_API_MENU_FAMILIA
                        ' SIMPLE y SIMPLE-T
                        Case Dispositivo.FamiliaCodigoEnum.Simple, Dispositivo.FamiliaCodigoEnum.SimpleT
                            ' Simple and SimpleT get three alarms regardless of model, matching
                            ' the three names AsignarNombreAlarmaPorApi gives them.
                            _numAlarmas = 3

                            ' TD
                        Case Dispositivo.FamiliaCodigoEnum.Td
                            Select Case True
                                ' concluido si no es 32
                                Case Parent.ModuloInfo.cINFO_API_MENU_MODELO <> Dispositivo.FamiliaTdModelosEnum.TD_32 And _
                                        Parent.ModuloInfo.cINFO_API_MENU_MODELO <> 10
                                    _numAlarmas = 4 '
                                Case Else
                                    '' concluido x TD32
                                    _numAlarmas = 0 '
                            End Select

                            ' TB - TN
                            '"alarmas": 0,
                        Case Dispositivo.FamiliaCodigoEnum.TensBallast, Dispositivo.FamiliaCodigoEnum.TensionNeumaticos
                            Select Case Parent.ModuloInfo.cINFO_API_MENU_MODELO
                                Case Dispositivo.FamiliaTENSIONModeloEnum.Soft_A, Dispositivo.FamiliaTENSIONModeloEnum.Soft_B
                                    _numAlarmas = 2
                                Case Dispositivo.FamiliaTENSIONModeloEnum.BL_DOS_AUX
                                    _numAlarmas = 3
                                Case Dispositivo.FamiliaTENSIONModeloEnum.Soft_C, Dispositivo.FamiliaTENSIONModeloEnum.Soft_D, _
                                        Dispositivo.FamiliaTENSIONModeloEnum.Codigo_9999
                                    _numAlarmas = 4
                            End Select

                            ' BLM
                            '"alarmas": 0,
                        Case ProtocoloNG.Dispositivos.Dispositivo.FamiliaCodigoEnum.BLMuelles
                            Select Case Parent.ModuloInfo.cINFO_API_MENU_MODELO
                                Case Dispositivo.FamiliaBLModeloEnum.BL_Soft_A, Dispositivo.FamiliaBLModeloEnum.BL_Soft_C
                                    _numAlarmas = 2
                                Case Dispositivo.FamiliaBLModeloEnum.BL_Soft_A2, Dispositivo.FamiliaBLModeloEnum.Sin_Definir
                                    _numAlarmas = 3
                                Case Dispositivo.FamiliaBLModeloEnum.BL_Soft_D, Dispositivo.FamiliaBLModeloEnum.BL_Soft_E
                                    _numAlarmas = 4
                            End Select

                    End Select
                    '   CREAR ALARMAS
                    IniciarAlarmas(_numAlarmas)
                End If
                '   CREAR RELES
                If Parent.PoseeReles And _numReles = Integer.MinValue Then
                    Select Case Parent.ModuloInfo.cINFO_API_MENU_FAMILIA
                        ' SIMPLE y SIMPLE-T
                        Case Dispositivo.FamiliaCodigoEnum.Simple, Dispositivo.FamiliaCodigoEnum.SimpleT
                            _numReles = 3

                            ' TD
                        Case Dispositivo.FamiliaCodigoEnum.Td
                            Select Case True
                                ' concluido si no es 32
                                Case Parent.ModuloInfo.cINFO_API_MENU_MODELO <> Dispositivo.FamiliaTdModelosEnum.TD_32 And _
                                        Parent.ModuloInfo.cINFO_API_MENU_MODELO <> 10
                                    _numReles = 4 '
                                Case Else
                                    '' concluido x TD32
                                    _numReles = 0 '
                            End Select

                            ' TB - TN
                            '"alarmas": 0,
                        Case Dispositivo.FamiliaCodigoEnum.TensBallast, Dispositivo.FamiliaCodigoEnum.TensionNeumaticos
                            Select Case Parent.ModuloInfo.cINFO_API_MENU_MODELO
                                Case Dispositivo.FamiliaTENSIONModeloEnum.Soft_A, Dispositivo.FamiliaTENSIONModeloEnum.Soft_B
                                    _numReles = 2
                                Case Dispositivo.FamiliaTENSIONModeloEnum.BL_DOS_AUX
                                    _numReles = 3
                                ' Unlike the alarm table, any other tension model sets zero
                                ' relays, which counts as known for the removal check.
                                Case Else
                                    _numReles = 0
                            End Select

                            ' BLM
                            '"alarmas": 0,
                        Case Dispositivo.FamiliaCodigoEnum.BLMuelles

                            Select Case Parent.ModuloInfo.cINFO_API_MENU_MODELO
                                Case Dispositivo.FamiliaBLModeloEnum.BL_Soft_A, Dispositivo.FamiliaBLModeloEnum.BL_Soft_C
                                    _numReles = 2
                                Case Dispositivo.FamiliaBLModeloEnum.BL_Soft_A2, Dispositivo.FamiliaBLModeloEnum.Sin_Definir
                                    _numReles = 3
                            End Select
                    End Select
                    ' Called even when no table entry matched. In that case the unset
                    ' Integer.MinValue value is passed on as the relay count.
                    Parent.ModuloIO.IniciarReles(_numReles)
                End If
                ' The handler is detached only when both counts are known. One that is still
                ' missing keeps it attached so a later ApiChanged can fill it.
                If (_numAlarmas <> Integer.MinValue AndAlso _numReles <> Integer.MinValue) Then
                    'quito el evento para que no vuelva a producirse
                    RemoveHandler Parent.ModuloInfo.ApiChanged, AddressOf CrearAlarmasRelesPorApiDisponible
                End If
            End SyncLock

        End Sub
#End Region

    End Class

End Namespace
