Imports ProtocoloNG.Delegates

Namespace Dispositivos
  Partial Public Class Dispositivo

#Region "Familias por API"
    ''' <summary>
    ''' Families as the alarm and relay tables name them; the values are the API families of
    ''' eFamilias (Td is Omega, 103; the tension families are LCK and CHD; BLMuelles is SV).
    ''' </summary>
    Public Enum FamiliaCodigoEnum
      ''' <summary>
      ''' Each member is a cast target for the family digits of the API number: 101 casts to Simple
      ''' and 106 to TensionNeumaticos. MBT (107) has no member here, so casting it gives an unnamed
      ''' value.
      ''' </summary>
      Simple = eFamilias.VK
      SimpleT = eFamilias.VKO
      Td = eFamilias.Omega
      TensBallast = eFamilias.LCK
      BLMuelles = eFamilias.SV
      TensionNeumaticos = eFamilias.CHD
    End Enum

    ''' <summary>
    ''' Only model 0 has a name in this family. Any other model number casts to an unnamed value.
    ''' </summary>
    Public Enum FamiliaSimpleModeloEnum
      Simple_Soft_A = 0
    End Enum

    ''' <summary>
    ''' Models of the tension families, in the order of eProductos_LCK.
    ''' </summary>
    Public Enum FamiliaTENSIONModeloEnum
      ''' <summary>
      ''' The values run 0 to 4, plus 99 for Codigo_9999. For example, model digits 2 cast to
      ''' BL_DOS_AUX and 99 to Codigo_9999, while 5 to 98 have no name.
      ''' </summary>
      Soft_A = eProductos_LCK.LCK_2RM
      Soft_B = eProductos_LCK.LCK_2R_PS
      BL_DOS_AUX = eProductos_LCK.LCK_3R
      Soft_C = eProductos_LCK.LCK_C
      Soft_D = eProductos_LCK.LCK_C_PS
      Codigo_9999 = eProductos_LCK.Custom
    End Enum

    ''' <summary>
    ''' Models of the BLMuelles family, in the order of eProductos_SV.
    ''' </summary>
    Public Enum FamiliaBLModeloEnum
      ''' <summary>
      ''' The suffixes do not follow the numeric order. BL_Soft_A2 is SV_3R (1) and BL_Soft_F is
      ''' SV_3R_PS (5), so go by the eProductos_SV value and not by the letter.
      ''' </summary>
      BL_Soft_A = eProductos_SV.SV_2RM
      BL_Soft_A2 = eProductos_SV.SV_3R
      BL_Soft_C = eProductos_SV.SV_2R_PS
      BL_Soft_D = eProductos_SV.SV_C
      BL_Soft_E = eProductos_SV.SV_C_PS
      BL_Soft_F = eProductos_SV.SV_3R_PS
      Sin_Definir = eProductos_SV.Custom
    End Enum

    ''' <summary>
    ''' TD_32 is Omega12_RT, model 8. It is the only named model of this family.
    ''' </summary>
    Public Enum FamiliaTdModelosEnum
      TD_32 = eProductos_Omega.Omega12_RT
    End Enum
#End Region

#Region "Módulos sin campo propio"
    ''' <summary>
    ''' New assigns each of these fields once, and the read-only properties below hand them out.
    ''' </summary>
    Private _moduloAnalogico As ModuloAnalogico
    Private _moduloComRemotas As ModuloComRemotas
    Private _moduloAutoCero As ModuloAutoCero
    Private _moduloRadiofrecuencia As ModuloRadiofrecuencia
    Private _moduloRealTime As ModuloRealTime

    Public ReadOnly Property ModuloAnalogico As ModuloAnalogico
      Get
        Return _moduloAnalogico
      End Get
    End Property

    Public ReadOnly Property ModuloComRemotas As ModuloComRemotas
      Get
        Return _moduloComRemotas
      End Get
    End Property

    Public ReadOnly Property ModuloAutoCero As ModuloAutoCero
      Get
        Return _moduloAutoCero
      End Get
    End Property

    Public ReadOnly Property ModuloRadiofrecuencia As ModuloRadiofrecuencia
      Get
        Return _moduloRadiofrecuencia
      End Get
    End Property

    Public ReadOnly Property ModuloRealTime As ModuloRealTime
      Get
        Return _moduloRealTime
      End Get
    End Property

    ''' <summary>
    ''' This property is backed by the field that New fills with a ModuloSuma built on this device.
    ''' </summary>
    Public ReadOnly Property ModuloSuma As ModuloSuma
      Get
        Return _moduloSuma
      End Get
    End Property

    Public ReadOnly Property ModuloBotonesPulsadores As ModuloBotonesPulsadores
      Get
        Return _moduloBotonesPulsadores
      End Get
    End Property
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Crea el dispositivo con la dirección de comunicaciones <paramref name="dir"/> y todos sus
    ''' módulos. TratarTrama ofrece cada trama a los módulos de la lista, en este orden.
    ''' </summary>
    Friend Sub New(ByVal cnn As ProtocoloNG.Comunicacion.Conexion, ByVal dir As Short, ByVal activo As Boolean)
      ' Both timestamps start at the same instant, the moment of construction.
      _cnn = cnn
      _activo = activo
      _fechaComunicEstablecida = Date.Now
      _ultimaTrama = Date.Now
      Events = New System.ComponentModel.EventHandlerList
      listaReles = New List(Of Rele)
      listaAlarmas = New List(Of Alarma)
      listaSensores = New List(Of Sensor)
      ' The event is created unsignaled, so a wait on it blocks until something calls Set.
      _tControlSolicitarNumSerie = New System.Threading.AutoResetEvent(False)

      ' ModuloInfo is built first and gets the address at once, so the address is in place before
      ' any other module exists.
      _moduloInfo = New ModuloInfo(Me)
      _moduloInfo.cINFO_DIR_COM = dir
      _moduloReset = New ModuloReset(Me)
      _moduloAlarma = New ModuloAlarma(Me)
      ' ModuloIO takes the alarm module as an argument, so _moduloAlarma must be created on the
      ' line above. If the order were swapped, Nothing would be passed.
      _moduloIO = New ModuloIO(Me, _moduloAlarma)
      _moduloPesaje = New ModuloPesaje(Me)
      _moduloCadena = New ModuloCadena(Me)
      _moduloAdc = New ModuloAdc(Me)
      _moduloDisplay = New ModuloDisplay(Me)
      _moduloDisplayCabina = New ModuloDisplayCabina(Me)
      _moduloBotonesPulsadores = New ModuloBotonesPulsadores(Me)
      _moduloInalambrico = New ModuloInalambrico(Me)
      _moduloSuma = New ModuloSuma(Me)
      _moduloCan = New ModuloCan(Me)
      _moduloCinta = New ModuloCinta(Me)
      _moduloAnalogico = New ModuloAnalogico(Me)
      _moduloComRemotas = New ModuloComRemotas(Me)
      _moduloAutoCero = New ModuloAutoCero(Me)
      _moduloRadiofrecuencia = New ModuloRadiofrecuencia(Me)
      _moduloRealTime = New ModuloRealTime(Me)
      ' The list holds the nineteen modules in the order they were built. A module created above
      ' but left out of this list would never be offered a frame.
      _listaModulos = New List(Of Modulo) From {_moduloInfo, _moduloReset, _moduloAlarma, _moduloIO,
        _moduloPesaje, _moduloCadena, _moduloAdc, _moduloDisplay, _moduloDisplayCabina,
        _moduloBotonesPulsadores, _moduloInalambrico, _moduloSuma, _moduloCan, _moduloCinta,
        _moduloAnalogico, _moduloComRemotas, _moduloAutoCero, _moduloRadiofrecuencia, _moduloRealTime}

      ' Handlers of one event run in the order they were added. So RellenarDatosSegunApi runs
      ' before the alarm module builds its alarms and relays for the new API.
      AddHandler _moduloInfo.ApiChanged, AddressOf RellenarDatosSegunApi
      AddHandler _moduloInfo.ApiChanged, AddressOf _moduloAlarma.CrearAlarmasRelesPorApiDisponible

      ' The timer raises Elapsed every 1000 ms on a thread-pool thread. It is started last, so its
      ' first tick finds every field already set.
      timerTramasRxSeg = New Timers.Timer(1000)
      AddHandler timerTramasRxSeg.Elapsed, AddressOf timerTramasRxSeg_Elapsed
      timerTramasRxSeg.Start()
    End Sub
#End Region

  End Class
End Namespace
