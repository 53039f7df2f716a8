' Represents one device on a communication link. It holds the device's function modules, passes
' each received frame to them, and sends outgoing frames through the connection. Each frame given
' to TratarTrama updates the activity state and counters, raises TramaRecibida, checks for a
' pending reset, and then goes to every module whose EsComandoValido accepts its command. Outgoing
' frames go through EnviarTrama, which records reset, reference and zero-calibration state before
' calling the connection. A timer re-requests the serial number every 250 ms until the info module
' holds one. Capability properties use the device's reported menu bitmask when there is one, and
' otherwise fall back to fixed family and model tables.
Imports System.IO.Ports
Imports System.Timers
Imports System.Reflection
Imports ProtocoloNG.Dispositivos.ModuloInfo
Imports ProtocoloNG.Delegates
Imports ProtocoloNG.Tramas


Namespace Dispositivos
  Public Class Dispositivo
    Implements IDisposable
#Region "Atributos - Constantes"
    ''' <summary>
    ''' Interval in milliseconds for the serial-number timer. The Elapsed handler keeps sending
    ''' requests at this rate until cINFO_SERIAL_NUMBER stops being Int32.MinValue.
    ''' </summary>
    Private Const TIEMPO_ESPERA_NUMERO_SERIE As Integer = 250
#End Region

#Region "Atributos - Variables"
    ''' <summary>
    ''' Modules that TratarTrama walks in index order for every frame; Nothing entries are skipped,
    ''' so the list may contain gaps without breaking dispatch.
    ''' </summary>
    Private _listaModulos As List(Of Modulo)

    Private _moduloInalambrico As ModuloInalambrico
    Private _moduloAdc As ModuloAdc
    Private _moduloReset As ModuloReset
    Private _moduloCadena As ModuloCadena
    Private _moduloPesaje As ModuloPesaje
    Private _moduloInfo As ModuloInfo
    Private _moduloSuma As ModuloSuma
    Private _moduloCan As ModuloCan
    Private _moduloIO As ModuloIO
    Private _moduloAlarma As ModuloAlarma
    Private _moduloDisplay As ModuloDisplay
    Private _moduloDisplayCabina As ModuloDisplayCabina
    Private _moduloBotonesPulsadores As ModuloBotonesPulsadores
    Private _moduloCinta As ModuloCinta
    ''' <summary>
    ''' Counts received frames whose CRC check failed. TratarTrama still raises TramaRecibida and
    ''' dispatches these frames to the modules, so this is only a statistic.
    ''' </summary>
    Private _tramasIncorrectas As Integer
    ''' <summary>
    ''' Address taken from cINFO_DIR_COM when a Cmd_Reset is sent. While it equals 1, TratarTrama
    ''' does not raise the reset-done notification.
    ''' </summary>
    Private _dirAnterior As Integer
    Private _detener As Boolean
    ''' <summary>
    ''' Created on first use by SolicitarNumSerie and stopped and disposed by Clear; its Elapsed
    ''' handler is SolicitarNumeroSerie_Async.
    ''' </summary>
    Private _timerSolicitarNumSerie As Timers.Timer
    Private _tControlSolicitarNumSerie As System.Threading.AutoResetEvent
    Private _fechaComunicEstablecida As DateTime

    ''' <summary>
    ''' Friend so other classes in the library can fill them; the Reles, Sensores and Alarmas
    ''' properties return these same list instances, not copies.
    ''' </summary>
    Friend listaReles As List(Of Rele)
    Friend listaAlarmas As List(Of Alarma)
    Friend listaSensores As List(Of Sensor)

    ''' <summary>
    ''' Activity flag. TratarTrama sets it to True on a frame that arrives while the device is
    ''' inactive, and OnCambioEstado reads it to choose between the connected and disconnected
    ''' notifications.
    ''' </summary>
    Private _activo As Boolean
    Protected _numSerie As String
    Private _cnn As ProtocoloNG.Comunicacion.Conexion
    Private _tramasRecibidas As Integer
    ''' <summary>
    ''' Set at the very start of TratarTrama, so it also records frames whose CRC failed.
    ''' </summary>
    Private _ultimaTrama As DateTime
    ''' <summary>
    ''' Used as the cached result of ValorMaxSalidaAnalogicaVoltios. An Omega model missing from
    ''' both of that getter's lists returns whatever value the last call left here.
    ''' </summary>
    Private _valorMaxSalidaAnalog As Integer

    Private Events As System.ComponentModel.EventHandlerList

    ''' <summary>
    ''' Frames counted since the last per-second tick. timerTramasRxSeg_Elapsed copies this into
    ''' _cantTramasRxSeg and zeroes it, so _cantTramasRxSeg always holds the count for the last full
    ''' interval.
    ''' </summary>
    Private _tmpCantTramasRxSeg As Integer
    Private _cantTramasRxSeg As Integer
    Private timerTramasRxSeg As Timers.Timer

    Friend IsDirComChanging As Boolean
#End Region


#Region "Propiedades"

    ''' <summary>
    ''' True only for the VK family with firmware below 1.05 or the LCK family with firmware up to
    ''' and including 1.03. For example, VK 1.04 gives True, VK 1.05 gives False, LCK 1.03 gives
    ''' True and LCK 1.04 gives False; every other family gives False.
    ''' </summary>
    Public ReadOnly Property PoseeCmdDisplayCabin_Old As Boolean
      Get
        Dim _ret As Boolean
        Dim _Version As Single
        ' The firmware version is compared as a Single with F-suffixed literals, so 1.05F and the
        ' stored value are both single precision.
        _Version = Me.ModuloInfo.cINFO_FIRMWARE_VER
        _ret = False
        Select Case Me.ModuloInfo.cINFO_API_MENU_FAMILIA
          Case eFamilias.VK
            If _Version < 1.05F Then
              _ret = True
            End If
          Case eFamilias.LCK
            If _Version <= 1.03F Then
              _ret = True
            End If
        End Select
        Return _ret
      End Get
    End Property


    ''' <summary>
    ''' Analog output full scale in volts. Omega12_4RMa and Omega6_4RMa give 10; the 5 V variants,
    ''' Omega12_C and Custom give 5; every non-Omega family gives 10.
    ''' </summary>
    Public ReadOnly Property ValorMaxSalidaAnalogicaVoltios As Integer
      Get
        ' The result is written to _valorMaxSalidaAnalog before it is returned. On the first call,
        ' an Omega model outside both lists returns 0, the field's default.
        Select Case _moduloInfo.cINFO_API_MENU_FAMILIA
          Case eFamilias.Omega
            Select Case _moduloInfo.cINFO_API_MENU_MODELO
              Case eProductos_Omega.Omega12_4RMa, eProductos_Omega.Omega6_4RMa
                _valorMaxSalidaAnalog = 10
              Case eProductos_Omega.Omega6_4R_5V, eProductos_Omega.Omega12_4R_5V _
              , eProductos_Omega.Omega12_C, eProductos_Omega.Custom
                _valorMaxSalidaAnalog = 5
            End Select

          Case Else
            _valorMaxSalidaAnalog = 10
        End Select
        Return _valorMaxSalidaAnalog
      End Get
    End Property

    Public ReadOnly Property ValorMinSalidaAnalogicaVoltios As Integer
      Get
        Return 0
      End Get
    End Property

    ''' <summary>
    ''' True only for the Omega12_RT model; every other Omega model and every other family gives
    ''' False.
    ''' </summary>
    Public ReadOnly Property PoseePesoCabina As Boolean
      Get
        Dim _ret As Boolean
        _ret = False
        Select Case Me._moduloInfo.cINFO_API_MENU_FAMILIA
          Case eFamilias.Omega
            Select Case Me._moduloInfo.cINFO_API_MENU_MODELO
              Case eProductos_Omega.Omega12_RT
                _ret = True
            End Select
        End Select
        Return _ret
      End Get
    End Property

    ''' <summary>
    ''' Only Omega_MCE and Omega12_RT report cables. The Case Else branch repeats the False default
    ''' for all other families.
    ''' </summary>
    Public ReadOnly Property PoseeCables As Boolean
      Get
        Dim _ret As Boolean
        _ret = False
        Select Case Me._moduloInfo.cINFO_API_MENU_FAMILIA
          Case eFamilias.Omega
            Select Case Me._moduloInfo.cINFO_API_MENU_MODELO
              Case eProductos_Omega.Omega_MCE, eProductos_Omega.Omega12_RT
                _ret = True
            End Select
          Case Else
            _ret = False
        End Select
        Return _ret
      End Get
    End Property

    ''' <summary>
    ''' Defaults to True. Omega12_RT is the single model that reports no load.
    ''' </summary>
    Public ReadOnly Property PoseeLoad As Boolean
      Get
        Dim _ret As Boolean
        _ret = True
        Select Case Me._moduloInfo.cINFO_API_MENU_FAMILIA
          Case eFamilias.Omega
            Select Case Me._moduloInfo.cINFO_API_MENU_MODELO
              Case eProductos_Omega.Omega12_RT
                _ret = False
            End Select
        End Select
        Return _ret
      End Get
    End Property

    ''' <summary>
    ''' Defaults to True. Omega12_RT gives False, and the MBT family also gives False through an
    ''' early return.
    ''' </summary>
    Public ReadOnly Property PoseeModuloCadena As Boolean
      Get
        Dim _ret As Boolean
        _ret = True
        Select Case Me._moduloInfo.cINFO_API_MENU_FAMILIA
          Case eFamilias.Omega
            Select Case Me._moduloInfo.cINFO_API_MENU_MODELO
              Case eProductos_Omega.Omega12_RT
                _ret = False
            End Select
          Case eFamilias.MBT
            Return False
        End Select
        Return _ret
      End Get
    End Property
    ''' <summary>
    ''' Uses the two-stage decision shared by most capability properties below. When the device has
    ''' sent its menu bitmask, that bitmask decides; otherwise a fixed family and model table
    ''' decides. Here the Info_CHD_CH300PS menu always goes to the table, even when a bitmask was
    ''' received.
    ''' </summary>
    Public ReadOnly Property PoseeSalidaAnalogica As Boolean
      Get
        Dim _ret As Boolean

        ' And evaluates both operands. _ret is True only when the bitmask was received and the
        ' menu is not Info_CHD_CH300PS.
        _ret = (Me.ModuloInfo.cINFO_MENUS_EQUIPO_RECIBIDO) And Not _
                (Me.ModuloInfo.cINFO_API_MENU = eMenusApi.Info_CHD_CH300PS)
        If _ret Then
          ' Analogica_V is the voltage-output flag; the mA variant is checked separately in
          ' PoseeSalidaAnalogicaExtendida.
          Return Me.ModuloInfo.cINFO_MENUS_EQUIPO.HasFlag(InfoMenusEnum.Analogica_V)
        Else
          ' In the table, VK and VKO always have the output. Omega, LCK/CHD and SV models return
          ' True only when listed. Any combination not covered reaches the final Return False.
          Select Case Me.ModuloInfo.cINFO_API_MENU_FAMILIA
            Case eFamilias.VK, eFamilias.VKO
              Return True
            Case eFamilias.Omega
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_Omega.Omega12_4RMa, eProductos_Omega.Omega6_4R_5V _
                        , eProductos_Omega.Custom, eProductos_Omega.Omega12_4R_5V _
                        , eProductos_Omega.Omega6_4RMa, eProductos_Omega.Omega12_RT_PS
                  Return True
              End Select
            Case eFamilias.LCK, eFamilias.CHD
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_LCK.LCK_2R_PS, eProductos_LCK.LCK_C_PS, eProductos_LCK.Custom
                  Return True
              End Select
            ' The SV models listed as False return immediately. SV Custom is in neither list, so
            ' it also ends at the final Return False.
            Case eFamilias.SV
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_SV.SV_2RM, eProductos_SV.SV_3R, _
                       eProductos_SV.SV_C, eProductos_SV.SV_3R_PS
                  Return False
                Case eProductos_SV.SV_2R_PS, eProductos_SV.SV_C_PS
                  Return True
              End Select
          End Select
          Return False
        End If
      End Get
    End Property

    ''' <summary>
    ''' Follows the same pattern as PoseeSalidaAnalogica, but tests the Analogica_mA flag and uses
    ''' its own model table. Info_CHD_CH300PS again always goes to the table.
    ''' </summary>
    Public ReadOnly Property PoseeSalidaAnalogicaExtendida As Boolean
      Get
        Dim _ret As Boolean

        ' Without a bitmask, for example, VK_CH3 returns True, while VK_TKB under VKO and all MBT
        ' devices reach the final Return False.
        _ret = (Me.ModuloInfo.cINFO_MENUS_EQUIPO_RECIBIDO) And Not _
               (Me.ModuloInfo.cINFO_API_MENU = eMenusApi.Info_CHD_CH300PS)
        If _ret Then
          Return Me.ModuloInfo.cINFO_MENUS_EQUIPO.HasFlag(InfoMenusEnum.Analogica_mA)
        Else
          Select Case Me.ModuloInfo.cINFO_API_MENU_FAMILIA
            Case eFamilias.VK
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_VK.VK_CH300, eProductos_VK.VK_CH3, eProductos_VK.VK_Custom
                  Return True
              End Select
            Case eFamilias.VKO
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_VKOmega.VK_TKB_300, eProductos_VKOmega.Omega_CUSTOM
                  Return True
              End Select
            Case eFamilias.Omega
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_Omega.Omega12_4RMa, eProductos_Omega.Omega12_4R _
                        , eProductos_Omega.Omega6_4RMa, eProductos_Omega.Custom _
                        , eProductos_Omega.Omega12_RT_PS
                  Return True
              End Select
            Case eFamilias.LCK, eFamilias.CHD
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_LCK.LCK_2R_PS, eProductos_LCK.LCK_C_PS
                  Return True
              End Select
            Case eFamilias.SV
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_SV.SV_2R_PS, eProductos_SV.SV_C_PS
                  Return True
              End Select
          End Select
          Return False
        End If
      End Get
    End Property

    ''' <summary>
    ''' Unlike its neighbours, the table path assigns _ret instead of returning. A family missing
    ''' from the table keeps the False left by the failed cINFO_MENUS_EQUIPO_RECIBIDO check.
    ''' </summary>
    Public ReadOnly Property PoseeCadenaHW As Boolean
      Get
        Dim _ret As Boolean

        _ret = (Me.ModuloInfo.cINFO_MENUS_EQUIPO_RECIBIDO)
        If _ret Then
          _ret = Me.ModuloInfo.cINFO_MENUS_EQUIPO.HasFlag(InfoMenusEnum.Cadena_HW)
        Else
          Select Case Me.ModuloInfo.cINFO_API_MENU_FAMILIA
            Case eFamilias.VK
              _ret = True
            Case eFamilias.VKO
              _ret = False
            Case eFamilias.Omega
              ' Every Omega model has the chain hardware except Omega12_RT.
              _ret = Me.ModuloInfo.cINFO_API_MENU_MODELO <> eProductos_Omega.Omega12_RT
            Case eFamilias.LCK, eFamilias.CHD
              _ret = False
            Case eFamilias.SV
              _ret = True
            Case eFamilias.MBT
              _ret = False
          End Select
        End If
        Return _ret
      End Get
    End Property


    ''' <summary>
    ''' With no bitmask, the default is True: only Omega12_RT and the MBT family return False. The
    ''' locals _menu and _familia are declared but never read.
    ''' </summary>
    Public ReadOnly Property PoseeAlarmas As Boolean
      Get
        Dim _ret As Boolean
        Dim _menu As eMenusApi
        Dim _familia As eFamilias
        Dim _modelo As Integer
        _ret = Me.ModuloInfo.cINFO_MENUS_EQUIPO_RECIBIDO
        If _ret Then
          Return Me.ModuloInfo.cINFO_MENUS_EQUIPO.HasFlag(InfoMenusEnum.Alarmas)
        Else
          Select Case Me.ModuloInfo.cINFO_API_MENU_FAMILIA
            Case eFamilias.Omega
              _modelo = Me.ModuloInfo.cINFO_API_MENU_MODELO
              If _modelo = eProductos_Omega.Omega12_RT Then
                Return False
              End If
            Case eFamilias.MBT
              Return False
          End Select
          Return True
        End If
      End Get
    End Property
    ''' <summary>
    ''' Listed models return at once from the table. Families or models not listed fall through to
    ''' ask the alarm module whether its relay count is known.
    ''' </summary>
    Public ReadOnly Property PoseeReles As Boolean
      Get
        Dim _ret As Boolean
        Dim _menu As eMenusApi
        Dim _familia As eFamilias
        _ret = Me.ModuloInfo.cINFO_MENUS_EQUIPO_RECIBIDO
        If _ret Then
          Return Me.ModuloInfo.cINFO_MENUS_EQUIPO.HasFlag(InfoMenusEnum.Reles)
        Else
          Select Case Me.ModuloInfo.cINFO_API_MENU_FAMILIA
            Case eFamilias.VK, eFamilias.VKO
              Return True
            Case eFamilias.Omega
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_Omega.Omega12_4RMa, eProductos_Omega.Omega12_4R _
                        , eProductos_Omega.Omega6_4RMa, eProductos_Omega.Omega6_4R _
                        , eProductos_Omega.Omega12_4R_5V, eProductos_Omega.Omega6_4R_5V _
                        , eProductos_Omega.Omega_MCE, eProductos_Omega.Omega12_RT_PS _
                        , eProductos_Omega.Custom
                  Return True
                Case eProductos_Omega.Omega12_RT
                  Return False
              End Select
            Case eFamilias.LCK, eFamilias.CHD
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_LCK.LCK_2RM, eProductos_LCK.LCK_2R_PS _
                        , eProductos_LCK.LCK_3R, eProductos_LCK.Custom
                  Return True
                Case eProductos_LCK.LCK_C, eProductos_LCK.LCK_C_PS
                  Return False
              End Select
            Case eFamilias.SV
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_SV.SV_2RM, eProductos_SV.SV_3R _
                        , eProductos_SV.SV_2R_PS, eProductos_SV.Custom
                  Return True
                Case eProductos_SV.SV_C, eProductos_SV.SV_C_PS
                  Return False
              End Select
            Case eFamilias.MBT
              Return False
          End Select
          ' Int32.MinValue is the "not received" marker, the same one ValorRecibido uses. A relay
          ' count of 4 gives True, while MinValue or 0 gives False.
          Return Not (_moduloAlarma.cALARM_RELES_NUMERO = Int32.MinValue) And _
                  (Not (_moduloAlarma.cALARM_RELES_NUMERO = 0))

        End If

      End Get
    End Property

    ''' <summary>
    ''' Hold capability: the Hold flag decides when a bitmask was received. Otherwise the table
    ''' gives False for Omega12_RT, for MBT, and for any family or model it does not list.
    ''' </summary>
    Public ReadOnly Property PoseeHold As Boolean
      Get
        Dim _ret As Boolean
        Dim _menu As eMenusApi
        Dim _familia As eFamilias
        _ret = Me.ModuloInfo.cINFO_MENUS_EQUIPO_RECIBIDO
        If _ret Then
          Return Me.ModuloInfo.cINFO_MENUS_EQUIPO.HasFlag(InfoMenusEnum.Hold)
        Else
          Select Case Me.ModuloInfo.cINFO_API_MENU_FAMILIA
            Case eFamilias.VK, eFamilias.VKO
              Return True
            Case eFamilias.Omega
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_Omega.Omega12_4RMa, eProductos_Omega.Omega12_4R _
                       , eProductos_Omega.Omega6_4RMa, eProductos_Omega.Omega6_4R_5V _
                       , eProductos_Omega.Omega_MCE, eProductos_Omega.Omega12_C _
                       , eProductos_Omega.Omega12_4R_5V, eProductos_Omega.Omega12_RT_PS _
                       , eProductos_Omega.Custom
                  Return True
                Case eProductos_Omega.Omega12_RT
                  Return False
              End Select
            Case eFamilias.LCK, eFamilias.CHD
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_LCK.LCK_2RM, eProductos_LCK.LCK_2R_PS _
                       , eProductos_LCK.LCK_3R, eProductos_LCK.LCK_C _
                       , eProductos_LCK.LCK_C_PS, eProductos_LCK.Custom
                  Return True
              End Select
            ' Every SV model supports hold, with no per-model check.
            Case eFamilias.SV
              Return True
            Case eFamilias.MBT
              Return False
          End Select
          Return False
        End If
      End Get
    End Property
    ''' <summary>
    ''' Here the bitmask path is chosen whenever cINFO_MENUS_EQUIPO is not -1, instead of by
    ''' checking cINFO_MENUS_EQUIPO_RECIBIDO as the other properties do.
    ''' </summary>
    Public ReadOnly Property PoseeMenuCan As Boolean
      Get
        Dim _ret As Boolean
        Dim _menu As eMenusApi
        Dim _familia As eFamilias
        ' Example: a bitmask value of -1 goes to the table, where a VKO device returns True and a
        ' VK device returns False.
        _ret = Not (Me.ModuloInfo.cINFO_MENUS_EQUIPO = -1)
        If _ret Then
          Return Me.ModuloInfo.cINFO_MENUS_EQUIPO.HasFlag(InfoMenusEnum.Can)
        Else
          Select Case Me.ModuloInfo.cINFO_API_MENU_FAMILIA
            Case eFamilias.VK
              Return False
            Case eFamilias.VKO
              Return True
            Case eFamilias.Omega
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_Omega.Omega12_C, eProductos_Omega.Omega_MCE _
                        , eProductos_Omega.Omega12_RT_PS, eProductos_Omega.Custom
                  Return True
                Case eProductos_Omega.Omega12_RT
                  Return False
              End Select
            Case eFamilias.LCK, eFamilias.CHD
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_LCK.LCK_C, eProductos_LCK.LCK_C_PS, eProductos_LCK.Custom
                  Return True
              End Select
            Case eFamilias.SV
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_SV.SV_2RM, eProductos_SV.SV_3R, eProductos_SV.SV_2R_PS _
                        , eProductos_SV.SV_3R_PS, eProductos_SV.Custom
                  Return False
                Case eProductos_SV.SV_C, eProductos_SV.SV_C_PS
                  Return True
              End Select
          End Select
          Return False
        End If

      End Get
    End Property

    ''' <summary>
    ''' Extended CAN is only considered when PoseeMenuCan is True. In that case VKO, every SV model,
    ''' and the listed Omega and LCK/CHD models count as extended; VK and MBT stay False.
    ''' </summary>
    Public ReadOnly Property PoseeModuloCanExtendido As Boolean
      Get
        Dim _ret As Boolean

        _ret = False
        ' Because this calls PoseeMenuCan, a change to PoseeMenuCan's table or bitmask test also
        ' changes this result.
        If PoseeMenuCan() Then
          Select Case Me.ModuloInfo.cINFO_API_MENU_FAMILIA
            Case eFamilias.VKO
              _ret = True
            Case eFamilias.Omega
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_Omega.Omega12_4RMa, eProductos_Omega.Omega6_4R _
                        , eProductos_Omega.Omega12_C, eProductos_Omega.Custom
                  _ret = True
              End Select
            Case eFamilias.LCK, eFamilias.CHD
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_LCK.LCK_C, eProductos_LCK.LCK_C_PS, eProductos_LCK.Custom
                  _ret = True
              End Select
            ' SV returns at once, while the other families assign _ret and return through the last
            ' line.
            Case eFamilias.SV
              Return True
          End Select
        End If
        Return _ret
      End Get
    End Property

    ''' <summary>
    ''' When a bitmask was received, the Display_Cabina flag decides. Otherwise VK and VKO are
    ''' always True, only listed models of the other families are True, and everything else reaches
    ''' the final Return False.
    ''' </summary>
    Public ReadOnly Property PoseeDisplayCabina As Boolean
      Get
        Dim _ret As Boolean
        Dim _familia As eFamilias
        Dim _modeloSV As eProductos_SV

        ' SV models SV_C and SV_C_PS are in neither SV list, so they also return False.
        _ret = Me.ModuloInfo.cINFO_MENUS_EQUIPO_RECIBIDO
        If _ret Then
          Return Me.ModuloInfo.cINFO_MENUS_EQUIPO.HasFlag(InfoMenusEnum.Display_Cabina)
        Else
          Select Case Me.ModuloInfo.cINFO_API_MENU_FAMILIA
            Case eFamilias.VK, eFamilias.VKO

              Return True

            Case eFamilias.Omega
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_Omega.Omega12_4RMa, eProductos_Omega.Omega6_4RMa, _
                      eProductos_Omega.Custom
                  Return True
                Case eProductos_Omega.Omega12_C, eProductos_Omega.Omega12_RT, _
                      eProductos_Omega.Omega12_RT_PS
                  Return False
              End Select
            Case eFamilias.LCK, eFamilias.CHD
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_LCK.LCK_2RM, eProductos_LCK.Custom
                  Return True
              End Select
            Case eFamilias.SV
              Select Case Me.ModuloInfo.cINFO_API_MENU_MODELO
                Case eProductos_SV.SV_2RM, eProductos_SV.Custom
                  Return True
                Case eProductos_SV.SV_3R, eProductos_SV.SV_2R_PS
                  Return False
              End Select
          End Select
          Return False
        End If

      End Get
    End Property
#End Region

#Region "Propiedades Públicas"
    ''' <summary>
    ''' The Friend setter means only library code updates this counter, mainly TratarTrama.
    ''' </summary>
    Public Property TramasIncorrectas As Integer
      Get
        Return _tramasIncorrectas
      End Get
      Friend Set(value As Integer)
        _tramasIncorrectas = value
      End Set
    End Property

    ''' <summary>
    ''' Set by EnviarTrama when a Cmd_Reset goes out; TratarTrama compares it with 1 before it
    ''' signals that the reset is done.
    ''' </summary>
    Public Property DireccionAnterior As Integer
      Get
        Return _dirAnterior
      End Get
      Friend Set(value As Integer)
        _dirAnterior = value
      End Set
    End Property

    ''' <summary>
    ''' This is separate from ModuloReset.ResetSolicitado, which is the flag that EnviarTrama and
    ''' TratarTrama actually read and write.
    ''' </summary>
    Friend Property ResetSolicitado As Boolean

    ''' <summary>
    ''' Returns _fechaComunicEstablecida.
    ''' </summary>
    Public ReadOnly Property FechaCreacion As DateTime
      Get
        Return _fechaComunicEstablecida
      End Get
    End Property

    ''' <summary>
    ''' Returns the live list rather than a copy, so callers see later changes and can also change
    ''' the device's own list.
    ''' </summary>
    Public ReadOnly Property Reles As List(Of Rele)
      Get
        Return listaReles
      End Get
    End Property

    Public ReadOnly Property Sensores As List(Of Sensor)
      Get
        Return listaSensores
      End Get
    End Property

    Public ReadOnly Property Alarmas As List(Of Alarma)
      Get
        Return listaAlarmas
      End Get
    End Property

    ''' <summary>
    ''' Written internally through _activo in TratarTrama. The Friend setter lets other library code
    ''' mark the device inactive before it calls OnCambioEstado.
    ''' </summary>
    Public Property Activo() As Boolean
      Get
        Return _activo
      End Get
      Friend Set(value As Boolean)
        _activo = value
      End Set
    End Property

    ''' <summary>
    ''' This is the time of the last frame seen by TratarTrama, whatever its CRC result.
    ''' </summary>
    Public ReadOnly Property UltimaTramaRecibida() As DateTime
      Get
        Return _ultimaTrama
      End Get
    End Property

    ''' <summary>
    ''' Filled by RellenarDatosSegunApi using ObtenerModeloPorApi.
    ''' </summary>
    Public Property DescripcionTipoDispositivo() As String

    Public ReadOnly Property Conexion() As ProtocoloNG.Comunicacion.Conexion
      Get
        Return _cnn
      End Get
    End Property

    Public ReadOnly Property TramasRecibidas() As Integer
      Get
        Return _tramasRecibidas
      End Get
    End Property

    Public ReadOnly Property ModuloDisplay As ModuloDisplay
      Get
        Return _moduloDisplay
      End Get
    End Property

    Public ReadOnly Property ModuloCinta As ModuloCinta
      Get
        Return _moduloCinta
      End Get
    End Property

    Public Property ModuloInalambrico As ModuloInalambrico
      Get
        Return _moduloInalambrico
      End Get
      Set(ByVal value As ModuloInalambrico)
        _moduloInalambrico = value
      End Set
    End Property

    Public ReadOnly Property ModuloReset As ModuloReset
      Get
        Return _moduloReset
      End Get
    End Property

    Public ReadOnly Property ModuloIO As ModuloIO
      Get
        Return _moduloIO
      End Get
    End Property

    Public ReadOnly Property ModuloPesaje As ModuloPesaje
      Get
        Return _moduloPesaje
      End Get
    End Property

    Public ReadOnly Property ModuloInfo As ModuloInfo
      Get
        Return _moduloInfo
      End Get
    End Property

    Public ReadOnly Property ModuloAlarma As ModuloAlarma
      Get
        Return _moduloAlarma
      End Get
    End Property

    Public ReadOnly Property ModuloCadena As ModuloCadena
      Get
        Return _moduloCadena
      End Get
    End Property

    Public ReadOnly Property ModuloDisplayCabina As ModuloDisplayCabina
      Get
        Return _moduloDisplayCabina
      End Get
    End Property

    Public ReadOnly Property ModuloCan As ModuloCan
      Get
        Return _moduloCan
      End Get
    End Property

    Public ReadOnly Property ModuloAdc As ModuloAdc
      Get
        Return _moduloAdc
      End Get
    End Property

    ' Lista de modulos
    Public ReadOnly Property Modulos As System.Collections.ObjectModel.ReadOnlyCollection(Of Modulo)
      Get
        ' Builds a new read-only wrapper on each call. The wrapper is a view over _listaModulos,
        ' so later changes to the list show through it, but callers cannot add or remove modules.
        Return New System.Collections.ObjectModel.ReadOnlyCollection(Of Modulo)(_listaModulos)
      End Get
    End Property

#End Region

#Region "Eventos"


    ''' <summary>
    ''' Raised by TratarTrama for every frame, before the reset check and before module dispatch, so
    ''' handlers see a frame before any module processes it.
    ''' </summary>
    Public Event TramaRecibida As TramaEventHandler
    ''' <summary>
    ''' Raised once per timer tick, after the per-second count has been rolled over.
    ''' </summary>
    Public Event TramasRxSegChanged As DispositivoEventHandler
    ''' <summary>
    ''' Raised by OnCambioEstado before the connection is told about a connect or disconnect.
    ''' </summary>
    Public Event EstadoChanged As DispositivoEventHandler


#End Region

#Region "Metodos"

    ' Metodo que nos informa si un parámetro ha sido recibido previamente
    Public Function ValorRecibido(ByVal owner As Object, ByVal PropertyName As String) As Boolean
      ' Uses reflection to look up a property of owner by name and reports whether it holds
      ' something other than its "not received" marker. The markers are Int32.MinValue for
      ' Integer, null or empty for String, Single.MinValue for Single, 0 for Byte and -1 for
      ' enums. Any other type gives False.
      Dim _ret As Boolean
      Dim _p As PropertyInfo

      ' Any exception from reflection or comparison is swallowed, and the method then returns
      ' False.
      Try
        _ret = False
        ' GetProperty matches public properties by exact, case-sensitive name. If nothing matches
        ' it returns Nothing, and the method returns False.
        _p = owner.GetType.GetProperty(PropertyName)
        If IsNothing(_p) Then
          Return False
        End If

        ' GetValue returns Object, so each comparison below is late-bound against the marker of
        ' the property's declared type.
        If _p.PropertyType Is GetType(Int32) Then
          If _p.GetValue(owner, Nothing) <> Int32.MinValue Then
            _ret = True
          End If
        ElseIf _p.PropertyType Is GetType(String) Then
          If Not String.IsNullOrEmpty(_p.GetValue(owner, Nothing)) Then
            _ret = True
          End If
        ElseIf _p.PropertyType Is GetType(Single) Then
          If _p.GetValue(owner, Nothing) <> Single.MinValue Then
            _ret = True
          End If
        ElseIf _p.PropertyType Is GetType(Byte) Then
          If _p.GetValue(owner, Nothing) <> CByte(0) Then
            _ret = True
          End If
        ElseIf _p.PropertyType.BaseType Is GetType(System.Enum) Then
          If _p.GetValue(owner, Nothing) <> -1 Then
            _ret = True
          End If
        End If
      Catch ex As Exception

      End Try

      Return _ret
    End Function

    ''' <summary>
    ''' Metodo que procesará las tramas recibidas para este dispositivo.
    ''' </summary>
    ''' <param name="trama"></param>
    ''' <remarks></remarks>
    Public Sub TratarTrama(ByVal trama As ProtocoloNG.Tramas.Trama)
      ' Si el dispositivo ha sido inactivo o se ha reconectado, lanzar el evento de cambio
      Dim i As Integer
      ' The steps run in a fixed order: record the time, restore activity, update counters, raise
      ' TramaRecibida, check the reset, then dispatch to the modules.
      _ultimaTrama = Date.Now
      ' _activo is set before OnCambioEstado is called, so OnCambioEstado sees True and tells the
      ' connection the device has connected.
      If Activo = False Then

        _activo = True
        OnCambioEstado()
      End If

      ' Incrementar el numero de tramas recibidas
      _tramasRecibidas = _tramasRecibidas + 1
      ' Total and per-second counters both increase for every frame, good or bad.
      _tmpCantTramasRxSeg += 1


      ' Incrementar el número de tramas incorrectas si se ha recibido una trama cuyo CRC no es correcto
      If Not trama.IsCRCOk Then
        ' A frame with a bad CRC is still dispatched below; modules receive it as they would a
        ' good one.
        _tramasIncorrectas = _tramasIncorrectas + 1
      End If

      ' Lanzar el evento con la trama recibida
      RaiseEvent TramaRecibida(Me, New TramaEventArgs(trama))

      'Comprobar si el reset ha sido realizado
      If (Me.ModuloReset.ResetSolicitado) _
        And (Not Me.DireccionAnterior = 1) Then
#If DEBUG Then
        ' Any frame received while a reset is pending triggers the reset status notification,
        ' unless the address captured before the reset was 1.
        Debug.WriteLine("Lanzando evento de reset realizado---------------------------------> ")
#End If
        Me.ModuloReset.OnResetStatusChanged(Nothing)
      End If

      ' Every module whose EsComandoValido accepts the command processes the frame, so one frame
      ' can reach several modules, in list order.
      For i = 0 To _listaModulos.Count - 1
        If _listaModulos(i) IsNot Nothing AndAlso _listaModulos(i).EsComandoValido(trama.CapaAplicacion.Comando) Then
          Call _listaModulos(i).ProcesarComando(trama)
        End If
      Next
    End Sub


    ''' <summary>
    ''' Records state tied to certain commands before handing the frame to the connection. Cmd_Reset
    ''' saves the current address and marks the reset as pending for TratarTrama. The reference and
    ''' zero-calibration requests clear their completion flags in the weighing module.
    ''' </summary>
    Public Sub EnviarTrama(ByVal trama As ProtocoloNG.Tramas.Trama)
      ' Frames whose command is eComando.Reset skip all of this bookkeeping and are sent
      ' unchanged.
      If Not trama.CapaAplicacion.Comando = eComando.Reset Then
        Select Case trama.CapaAplicacion.Comando
          Case eComando.Cmd_Reset
            _dirAnterior = Me.ModuloInfo.cINFO_DIR_COM
            ModuloReset.ResetSolicitado = True
          Case eComando.Cmd_Solicitar_Valor_Referencia
            Me.ModuloPesaje.IRefRealizado = False
          Case eComando.Cmd_Calibrar_Peso_Cero
            Me.ModuloPesaje.CeroRealizado = False
        End Select
      End If
      ' The frame is sent only after the flags are set, so a reply that arrives quickly still
      ' finds them in place.
      Me._cnn.EnviarTrama(trama)
    End Sub

    ''' <summary>
    ''' Builds a frame addressed to this device and sends it through the first overload, so the same
    ''' command bookkeeping applies. islittleEndian defaults to True.
    ''' </summary>
    Public Sub EnviarTrama(ByVal dirOrg As Byte, ByVal RW As Byte, ByVal AR As Byte,
                           ByVal OKErr As Byte, ByVal cmd As Int16, ByVal indice As Byte,
                           ByVal datos() As Byte, Optional ByVal islittleEndian As Boolean = True)

      Dim Trama As Tramas.Trama
      ' The destination is read from cINFO_DIR_COM at send time, and the string field is always
      ' String.Empty.
      Trama = Tramas.Trama.Crear(dirOrg, _moduloInfo.cINFO_DIR_COM,
                                 RW, AR, OKErr, cmd, indice, String.Empty, datos,
                                islittleEndian)
      EnviarTrama(Trama)
    End Sub


    ''' <summary>
    ''' Cerrar el comunicador.
    ''' Los comunicadores deberán liberar los recursos que utilizan pero mantener los objetos para que
    ''' puedan ser utilizados de nuevo más adelante.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
      ' Zeroes the frame counters, stops the per-second timer and drops its reference, then stops
      ' and disposes the serial-number timer if one exists.
      _cantTramasRxSeg = 0
      timerTramasRxSeg.Stop()
      _tmpCantTramasRxSeg = 0
      _tramasRecibidas = 0
      timerTramasRxSeg = Nothing

      ' The serial-number timer is only stopped when running, but it is always disposed and set to
      ' Nothing. The next SolicitarNumSerie call therefore creates a new one.
      If Not IsNothing(_timerSolicitarNumSerie) Then
        If _timerSolicitarNumSerie.Enabled Then
          _timerSolicitarNumSerie.Stop()
        End If
        _timerSolicitarNumSerie.Dispose()
        _timerSolicitarNumSerie = Nothing
      End If
      Debug.WriteLine("Protocolo->" + " Cerrando el dispositivo...")
    End Sub

    ' Metodo para solicitar el numero de serie, pero de manera asincrona para no bloquear la interfaz
    Public Sub SolicitarNumSerie()
      ' The timer is created once and then reused. The interval and the Elapsed handler are set
      ' before Start.
      If IsNothing(_timerSolicitarNumSerie) Then _timerSolicitarNumSerie = New Timers.Timer
      _timerSolicitarNumSerie.Interval = TIEMPO_ESPERA_NUMERO_SERIE
      AddHandler _timerSolicitarNumSerie.Elapsed, AddressOf SolicitarNumeroSerie_Async

      ' Starts the timer only when it is not already running, so calling this while polling is
      ' active does not restart the interval.
      If _
        Not IsNothing(_timerSolicitarNumSerie) AndAlso
          Not (_timerSolicitarNumSerie.Enabled) Then _timerSolicitarNumSerie.Start()
      _tControlSolicitarNumSerie.Reset()

    End Sub


    Private Sub SolicitarNumeroSerie_Async()


      ' Polling stops itself: once cINFO_SERIAL_NUMBER is no longer Int32.MinValue, the handler
      ' stops the timer and sends nothing more.
      If Not (_moduloInfo.cINFO_SERIAL_NUMBER = Int32.MinValue) Then
        If _timerSolicitarNumSerie.Enabled Then
          _timerSolicitarNumSerie.Stop()
        End If
        Return
      End If
      Dim Cmd As Int16
      Dim Lectura As Short = 1
      Dim Escritura As Short = 1
      Dim IndDatosVacio As Byte = 0
      Dim SinError As Short = 0
      Dim DatosVacios() As Byte
      ReDim DatosVacios(4)


      Cmd = eComando.Cmd_Numero_Serie

      ' Sends Cmd_Numero_Serie with origin 1, the RW and AR bytes both 1, no error, index 0 and
      ' five zero data bytes. It goes through EnviarTrama, so the destination is the current
      ' cINFO_DIR_COM.
      EnviarTrama(1, Lectura, Escritura, SinError, Cmd, 0, New Byte() {0, 0, 0, 0, 0})

    End Sub

    'Parche para mbt.
    Private Sub RellenarDatosSegunApi(ByVal sender As Object, ByVal e As Delegates.ComandoEventArgs)
      ' Unlike RellenarDatosDispositivoPorApi, this sets DescripcionTipoDispositivo first and does
      ' not check ApiConocida, so it runs for whatever family and model the info module holds.
      DescripcionTipoDispositivo = ObtenerModeloPorApi()
      Me._moduloPesaje.EstablecerUnidadesPorApi()
      Me._moduloCadena.EstablecerCompensacionDisponiblePorApi()
      Me._moduloPesaje.EstablecerCantidadMaximaSensoresPorApi()
      Me._moduloPesaje.EstablecerTiposCablePorApi()
    End Sub
    ''' <summary>
    ''' Applies the per-API setup to the chain and weighing modules only when the info module
    ''' reports ApiConocida; otherwise it does nothing.
    ''' </summary>
    Public Sub RellenarDatosDispositivoPorApi()
      If Me._moduloInfo.ApiConocida Then
        Me._moduloCadena.EstablecerCompensacionDisponiblePorApi()
        Me._moduloPesaje.EstablecerCantidadMaximaSensoresPorApi()
        Me._moduloPesaje.EstablecerUnidadesPorApi()
        Me._moduloPesaje.EstablecerTiposCablePorApi()

      End If
    End Sub
    ''' <summary>
    ''' Maps family and model to a display name. Known models return fixed strings, and the MBT
    ''' family always returns "MBT NG". An unknown model or family falls back to cINFO_ID_EQUIPO,
    ''' then cINFO_ETIQUETA, then an empty string. For example, an unlisted VK model with a blank ID
    ''' and the label "X" returns "X".
    ''' </summary>
    Public Function ObtenerModeloPorApi() As String
      Dim _Modelo, _VK, _LCK, _SV, _CHD, _VKO, _Omega As String
      Select Case _moduloInfo.cINFO_API_MENU_FAMILIA
        Case eFamilias.VK
          Select Case _moduloInfo.cINFO_API_MENU_MODELO
            Case eProductos_VK.VK_CH300
              Return "VK CH300"
            Case eProductos_VK.VK_CH3
              Return "VK CH3"
            Case eProductos_VK.VK_Custom
              Return "VK CH-Full"
            Case Else
              _VK = String.Empty
              ' IsNullOrWhiteSpace treats a blank ID made only of spaces as missing, so the label
              ' is tried next.
              If Not String.IsNullOrWhiteSpace(_moduloInfo.cINFO_ID_EQUIPO) Then
                _VK = _moduloInfo.cINFO_ID_EQUIPO
              ElseIf Not String.IsNullOrWhiteSpace(_moduloInfo.cINFO_ETIQUETA) Then
                _VK = _moduloInfo.cINFO_ETIQUETA
              End If
              Return _VK
          End Select
        Case eFamilias.VKO
          Select Case _moduloInfo.cINFO_API_MENU_MODELO
            Case eProductos_VKOmega.VK_TKB_300
              Return "VK CO350"
            Case eProductos_VKOmega.VK_TKB
              Return "VK CO"
            Case eProductos_VKOmega.VK_TKB_PS
              Return "VK CO-A"
            Case eProductos_VKOmega.Omega_CUSTOM
              Return "VK CO-Full"
            Case Else
              _VKO = String.Empty
              If Not String.IsNullOrWhiteSpace(_moduloInfo.cINFO_ID_EQUIPO) Then
                _VKO = _moduloInfo.cINFO_ID_EQUIPO
              ElseIf Not String.IsNullOrWhiteSpace(_moduloInfo.cINFO_ETIQUETA) Then
                _VKO = _moduloInfo.cINFO_ETIQUETA
              End If
              Return _VKO
          End Select
        Case eFamilias.Omega

          Select Case _moduloInfo.cINFO_API_MENU_MODELO
            Case eProductos_Omega.Omega12_4RMa
              Return "OMEGA12-4RMa"
            Case eProductos_Omega.Omega12_4R
              Return "OMEGA12-4R"
            Case eProductos_Omega.Omega6_4RMa
              Return "OMEGA6-4RMa"
            Case eProductos_Omega.Omega6_4R
              Return "OMEGA6-4R"
            Case eProductos_Omega.Omega12_C
              Return "OMEGA12-C"
            Case eProductos_Omega.Omega12_4R_5V
              Return "OMEGA12-4R5v"
            Case eProductos_Omega.Omega6_4R_5V
              Return "OMEGA6-4R5v"
            Case eProductos_Omega.Omega_MCE
              Return "OMEGA-MCE"
            Case eProductos_Omega.Omega12_RT
              Return "OMEGA12-RT"
            Case eProductos_Omega.CANTKB
              Return "Omega CANTKB"
            Case eProductos_Omega.Custom
              Return "OMEGA Full"
            Case Else
              _Omega = String.Empty
              If Not String.IsNullOrWhiteSpace(_moduloInfo.cINFO_ID_EQUIPO) Then
                _Omega = _moduloInfo.cINFO_ID_EQUIPO
              ElseIf Not String.IsNullOrWhiteSpace(_moduloInfo.cINFO_ETIQUETA) Then
                _Omega = _moduloInfo.cINFO_ETIQUETA
              End If
              Return _Omega
          End Select
        Case eFamilias.LCK

          Select Case _moduloInfo.cINFO_API_MENU_MODELO
            Case eProductos_LCK.LCK_2RM
              Return "LCK 2RM"
            Case eProductos_LCK.LCK_2R_PS
              Return "LCK 2Ra"
            Case eProductos_LCK.LCK_3R
              Return "LCK 3R"
            Case eProductos_LCK.LCK_C
              Return "LCK C"
            Case eProductos_LCK.LCK_C_PS
              Return "LCK Ca"
            Case eProductos_LCK.Custom
              Return "LCK Full"
            Case Else
              _LCK = String.Empty
              If Not String.IsNullOrWhiteSpace(_moduloInfo.cINFO_ID_EQUIPO) Then
                _LCK = _moduloInfo.cINFO_ID_EQUIPO
              ElseIf Not String.IsNullOrWhiteSpace(_moduloInfo.cINFO_ETIQUETA) Then
                _LCK = _moduloInfo.cINFO_ETIQUETA
              End If
              Return _LCK
          End Select
        Case eFamilias.SV
          Select Case _moduloInfo.cINFO_API_MENU_MODELO
            Case eProductos_SV.SV_2RM
              Return "SV 2RM"
            Case eProductos_SV.SV_3R
              Return "SV 3R"
            Case eProductos_SV.SV_2R_PS
              Return "SV 2Ra"
            Case eProductos_SV.SV_C
              Return "SV C"
            Case eProductos_SV.SV_C_PS
              Return "SV Ca"
            Case eProductos_SV.Custom
              Return "SV Full"
            Case Else
              _SV = String.Empty
              If Not String.IsNullOrWhiteSpace(_moduloInfo.cINFO_ID_EQUIPO) Then
                _SV = _moduloInfo.cINFO_ID_EQUIPO
              ElseIf Not String.IsNullOrWhiteSpace(_moduloInfo.cINFO_ETIQUETA) Then
                _SV = _moduloInfo.cINFO_ETIQUETA
              End If
              Return _SV
          End Select
        Case eFamilias.CHD

          Select Case _moduloInfo.cINFO_API_MENU_MODELO
            Case eProductos_CHD.CH3_2R
              Return "CHD 2RM"
            Case eProductos_CHD.CH3_3R
              Return "CHD 2Ra"
            Case eProductos_CHD.CH3_2R_PS
              Return "CHD 3R"
            Case eProductos_CHD.CH3_C
              Return "CHD C"
            Case eProductos_CHD.CH3_C_PS
              Return "CHD Ca"
            Case eProductos_CHD.CH300PS
              Return "CHD Full"
            Case Else
              _CHD = String.Empty
              If Not String.IsNullOrWhiteSpace(_moduloInfo.cINFO_ID_EQUIPO) Then
                _CHD = _moduloInfo.cINFO_ID_EQUIPO
              ElseIf Not String.IsNullOrWhiteSpace(_moduloInfo.cINFO_ETIQUETA) Then
                _CHD = _moduloInfo.cINFO_ETIQUETA
              End If
              Return _CHD
          End Select
        ' MBT returns one fixed name without looking at the model.
        Case eFamilias.MBT
          Return "MBT NG"
        ' The same ID-then-label fallback is used for families not listed here.
        Case Else
          _Modelo = String.Empty
          If Not String.IsNullOrWhiteSpace(_moduloInfo.cINFO_ID_EQUIPO) Then
            _Modelo = _moduloInfo.cINFO_ID_EQUIPO
          ElseIf Not String.IsNullOrWhiteSpace(_moduloInfo.cINFO_ETIQUETA) Then
            _Modelo = _moduloInfo.cINFO_ETIQUETA
          End If
          Return _Modelo
      End Select

    End Function

    ''' <summary>
    ''' Método para provocar que el Communicator lance el evento EstadoChanged
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub OnCambioEstado()
      ' Lanzar el evento EstadoChanged
#If DEBUG Then
      Debug.WriteLine("Protocolo->" + " Lanzando evento de cambio de estado del dispositivo...")
#End If

      ' EstadoChanged is raised first, so handlers run before the connection learns of the change.
      RaiseEvent EstadoChanged(Me, New DispositivoEventArgs(Me, Me))

      'Notificar a la comunicación
      If (Activo = False) Then
        ' Which connection callback runs depends on Activo at this moment, so callers must set the
        ' flag before calling this method.
        _cnn.OnDispositivoDesconectado(Me)
      Else
        _cnn.OnDispositivoConectado(Me)
      End If

    End Sub
#End Region

#Region "IDisposable"
    ' To detect redundant calls
    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
      ' The disposedValue guard makes repeated Dispose calls do nothing. The flag is set even when
      ' disposing is False, in which case no timer work is done.
      If Not Me.disposedValue Then
        If disposing Then
          timerTramasRxSeg.Stop()
          timerTramasRxSeg = Nothing

        End If
      End If
      Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ''' <summary>
    ''' Disposes managed resources and suppresses finalization for this instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
      Dispose(True)
      GC.SuppressFinalize(Me)
    End Sub
#End Region


#Region "TimerTramasRxSeg"
    ''' <summary>
    ''' Runs once per timer tick: it snapshots the per-second counter, zeroes it and notifies
    ''' listeners.
    ''' </summary>
    Private Sub timerTramasRxSeg_Elapsed()

      ' Example: if 37 frames arrive during one interval, _cantTramasRxSeg becomes 37, the running
      ' count returns to 0, and TramasRxSegChanged is raised.
      _cantTramasRxSeg = _tmpCantTramasRxSeg
      _tmpCantTramasRxSeg = 0
      ' Notificamos a quien nos esté observando
      RaiseEvent TramasRxSegChanged(Me, New DispositivoEventArgs(Me, Me))
    End Sub
#End Region

#End Region

  End Class


End Namespace
