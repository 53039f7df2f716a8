' Shows a 16-by-16 status icon for one device request and reports requests that stay unanswered.
' Setting Estado picks the loading, OK or error image and makes the control visible. For Cargando
' it also stamps FechaPeticion and starts a Windows Forms timer; any other state clears the stamp
' and stops the timer. Each tick raises ValorNoRecibido while the stamp is still present, so a
' pending request keeps signalling until a caller sets a final state. Image and visibility changes
' go through Invoke when the handle exists and the caller is on another thread.
Imports System.ComponentModel

Public Class PictureBoxToolsNG
    Inherits PictureBox


    ''' <summary>
    ''' Most blocks start at 20n+1 (1, 21, 41, ...), and each member without an explicit value takes
    ''' the previous value plus one. For example, cCAN_VERSION is 23 and cPESAJE_DIAM_RTM_2 is 150,
    ''' which stays below the display block at 161.
    ''' </summary>
    Public Enum ComandoRelacionado
        Undefined = 0

        cINFO_HEARTBEAT = 1                    'Para tramas que soliciten info
        cINFO_PASS
        cINFO_DIR_COM
        cINFO_POWER_VOLT
        cINFO_ID_EQUIPO
        cINFO_SERIAL_NUMBER
        cINFO_FIRMWARE_VER
        cINFO_STA_AVISOS
        cINFO_STA_ERRORES
        cINFO_ETIQUETA
        cINFO_DIR_SERIAL_COM
        cINFO_HB_ACTIVIDAD
        cINFO_API_MENU
        cINFO_TODOS
        cINFO_HARDWARE_VER
        cINFO_MODELO_EQUIPO
        cINFO_MENUS_EQUIPO

        cCAN_BAUD = 21                           'Para tramas de red CAN
        cCAN_REDIRECCIONAR
        cCAN_VERSION
        cCAN_CHANGE_DET
        cCAN_NODE_ID
        cCAN_CONTACT

        cSUMA_RESULTADO = 41                    'Para tramas de resumen
        cSUMA_EQUIPO_SRC
        cSUMA_CANAL_EQUIPO

        cALARM_STATUS = 61
        cALARM_INDICE_PESO
        cALARM_NIVEL
        cALARM_LOGICA
        cALARM_HISTERESIS
        cALARM_RELES_NUMERO

        cIO_STATUS_IN_OUT = 81                     'Para tramas E / S
        cIO_ESTADO_RELE

        cADC_FILTRO = 101
        cADC_CALF
        cADC_SIGNAL_SENSOR

        cPESAJE_CERO = 121
        cPESAJE_PESO1
        cPESAJE_PESO2
        cPESAJE_PESO_ACTUAL
        cPESAJE_FRE_PESO_ACT
        cPESAJE_PENDIENTE
        cPESAJE_CELL
        cPESAJE_CERO_MV_V
        cPESAJE_PESO1_MV_V
        cPESAJE_PESO2_MV_V
        cPESAJE_TARA
        cPESAJE_N_SENSORES
        cPESAJE_NOM_LOAD
        cPESAJE_NOM_SIGNAL
        cUNIDADES
        cPESAJE_HB_ACTIVIDAD
        cPESAJE_NUM_PUNTOS
        cSUSPENSION
        cPESAJE_SIN_COMP
        cPESAJE_PESO_NETO_SENSORES
        cPESAJE_ENVIAR_SENSORES
        cPESAJE_TIPO_SENS
        cPESAJE_DIAM_SWK
        cPESAJE_IREF
        cPESAJE_PESO_CABINA
        cPESAJE_PESO_BRUTO_SENSORES
        cPESAJE_RELATIVE_SIGNAL_SENSOR
        cNUM_MAX_SENSORES
        cPESAJE_DIAM_RTM_1
        cPESAJE_DIAM_RTM_2

        cDISPLAY_PUNTO = 161
        cDISPLAY_RESOLUCION
        cDISPLAY_CAPACIDAD
        cDISPLAY_ECO_FREC
        cDISPLAY_ECO_FUENTE
        cDISPLAY_ECO_DISPLAY
        cDISPLAY_TIEMPO_OFF
        cDISPLAY_TARA_TEMP
        cDISPLAY_SEL_CANAL
        cDISPLAY_HOLD
        cDISPLAY_PRINT

        cRBOTON_FUENTE = 181
        cRBOTON_TARA_TEMP
        cRBOTON_CANAL
        cRBOTON_HOLD
        cRBOTON_PRINT

        cANALOG_OUT_TYPE = 201
        cANALOG_OUT_MAX
        cANALOG_OUT_MIN

        cRF_CANAL = 221
        cRF_POTENCIA
        cRF_PASARELA_ON

        cRESET_ESTANDAR = 241

        cA_REMOTE_SEL_DEVICE = 261
        cA_REMOTE_TECLA
        cA_REMOTE_PET_DISPLAY
        cA_REMOTE_INF_DISPL
        cA_REMOTE_PRO_DISPL
        cA_REMOTE_PASS
        cA_REMOTE_REDIR

        cRTC_HORA_COMPLETA = 281
        cRTC_FECHA_COMPLETA

        cREG_LAST_LOAD = 301
        cREG_LAST_UNLOAD

        cBT_ON = 321
        cBT_STATUS

        cCADE_VALUE = 340
        cCADE_T1
        cCADE_T2
        cCADE_COMP_SW
        cCADE_MODE
        cCADE_NUM_PARADAS
        cCADE_AJUSTE
        cCADE_CERO_DOWN
        cCADE_CERO_UP
        cCADE_COMP_HW
        cCADE_CELL_CH

        cDISP_CABIN_OLD = 353
        cDISP_CABIN = 360

        cCORR_VALUE = 381
        cCORR_FIJAR_V1
        cCORR_FIJAR_V2
        cCORR_FUENTE
        cCORR_FREQ
        cCORR_


        cVELDADEX_CHAR = 401 'comando interno usado para recepcion de pantallas durante comando cVELDADEX_????

        ''' <summary>
        ''' The explicit 323 follows cBT_STATUS (322), so it does not collide with the Bluetooth
        ''' block.
        ''' </summary>
        cWF_RESET = 323
    End Enum

    ''' <summary>
    ''' Cargando is 0, Correcta 1 and Incorrecta 2; the Estado setter compares only these numbers.
    ''' </summary>
    Public Enum EstadoPeticion
        Cargando
        Correcta
        Incorrecta
        ' Other names the panels use for the same two results.
        OK = Correcta
        ''' <summary>
        ''' Each alias holds the same number as its target, so setting Estado to Exito behaves
        ''' exactly like Correcta and shows the OK image.
        ''' </summary>
        Correcto = Correcta
        Exito = Correcta
        Recibido = Correcta
        Cambiado = Correcta
        ERR = Incorrecta
        [Error] = Incorrecta
        Erroneo = Incorrecta
        Incorrecto = Incorrecta
        CONERRORES = Incorrecta
        NoRecibido = Incorrecta
    End Enum

    ''' <summary>
    ''' The sender is typed as the control itself, so handlers can read Comando or the indexes
    ''' without a cast.
    ''' </summary>
    Public Delegate Sub PictureBoxToolsNGEventHandler(ByVal sender As PictureBoxToolsNG, ByVal e As EventArgs)


    '-->Dispositivo que manda la petición
    Private _indexConexion As Integer = 0
    Private _indexDispositivo As Integer = 0
    Private _estado As EstadoPeticion
    Private _fechaPeticion As Date = Date.MinValue
    Private _dispositivo As ProtocoloNG.Dispositivos.Dispositivo
    ''' <summary>
    ''' Runs only while a request is in Cargando; its interval is fixed once in the constructor.
    ''' </summary>
    Private _timerComprobarImagenInactiva As New System.Windows.Forms.Timer

    ''' <summary>
    ''' Raised on every tick while a request stamped by Estado = Cargando has not moved to another
    ''' state, so it can fire several times for one request.
    ''' </summary>
    Public Event ValorNoRecibido As PictureBoxToolsNGEventHandler


#Region "Declaraciones / Propiedades"
    ''' <summary>
    ''' Marks False as the designer default, so the designer writes this property out only when it
    ''' is True.
    ''' </summary>
    <DefaultValue(False)>
    Public Overloads Property Visible As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    Private EventList As New ComponentModel.EventHandlerList
    ''' <summary>
    ''' Seconds between checks for an unanswered request. It is read only in the constructor, so the
    ''' default 3 gives a 3000 ms interval and later changes have no effect.
    ''' </summary>
    Public Property TiempoEsperaPeticionSinResponder As Integer = 3
    Public Property IndiceDispositivo As Integer
        Get
            Return Me._indexDispositivo
        End Get
        Set(ByVal value As Integer)
            Me._indexDispositivo = value
        End Set
    End Property
    Public Property IndiceConexion As Integer
        Get
            Return Me._indexConexion
        End Get
        Set(ByVal value As Integer)
            Me._indexConexion = value
        End Set
    End Property

    ''' <summary>
    ''' Only stored by this control, for the handlers that receive it as sender.
    ''' </summary>
    Public Property Comando As ComandoRelacionado = ComandoRelacionado.Undefined

    ''' <summary>
    ''' Date.MinValue means no request is pending; ComprobarPeticionPendiente tests exactly that
    ''' value.
    ''' </summary>
    Public Property FechaPeticion() As Date
        Get
            Return Me._fechaPeticion
        End Get
        Set(ByVal value As Date)
            Me._fechaPeticion = value
        End Set
    End Property

    Public Property Estado() As EstadoPeticion
        Get
            Return Me._estado
        End Get
        Set(ByVal value As EstadoPeticion)
            Me._estado = value

            ' A value of -1 stores the state without touching the image or the timer. In the
            ' designer, only the field changes.
            If Not Me.DesignMode AndAlso value <> -1 Then

                ' The error image is the fallback, so Incorrecta and any value other than Cargando
                ' or Correcta show it.
                Dim imgInicio As Bitmap = My.Resources.ERR

                If Me._estado = EstadoPeticion.Cargando Then
                    imgInicio = My.Resources.CARGANDO
                ElseIf Me._estado = EstadoPeticion.Correcta Then
                    imgInicio = My.Resources.OK
                End If

                ModificarVisibilidad(True)
                AsignarImagen(imgInicio)

                If Me._estado <> EstadoPeticion.Cargando Then

                    ' Clearing the stamp also silences a tick that is already queued, because
                    ' ComprobarPeticionPendiente checks the stamp before raising.
                    Me._fechaPeticion = Date.MinValue

                    If Me._timerComprobarImagenInactiva.Enabled Then Me._timerComprobarImagenInactiva.Stop()
                Else

                    ' Without a handle, the request is neither stamped nor timed, so
                    ' ValorNoRecibido cannot fire for it.
                    If Me.IsHandleCreated Then

                        Me._fechaPeticion = Date.Now

                        ' The timer is started on the control's UI thread, where its Tick events
                        ' are delivered.
                        If Me.InvokeRequired Then
                            Me.Invoke(New Action(Sub()
                                                     If Not Me._timerComprobarImagenInactiva.Enabled Then Me._timerComprobarImagenInactiva.Start()
                                                 End Sub))
                        Else
                            If Not Me._timerComprobarImagenInactiva.Enabled Then Me._timerComprobarImagenInactiva.Start()
                        End If

                    End If

                End If
            End If
        End Set
    End Property

#End Region


#Region "Metodos"

    Public Sub New()

        ' The indexes still hold their initial 0 here, so this resolves the first device of the
        ' first connection. Setting IndiceConexion or IndiceDispositivo later does not change
        ' _dispositivo.
        Dim protocolo As ProtocoloNG.Comunicacion.Comunicacion = ProtocoloNG.Comunicacion.Comunicacion.GetInstance
        If (Not IsNothing(protocolo)) AndAlso protocolo.Conexiones.Count > _indexConexion _
        AndAlso protocolo.Conexiones(_indexConexion).Dispositivos.Count > 0 Then
            _dispositivo = protocolo.Conexiones(_indexConexion).Dispositivos(_indexDispositivo)
        End If

        Me.SizeMode = PictureBoxSizeMode.StretchImage
        ' Starts with the error icon until a state is set.
        Me.Image = My.Resources.ERR
        Me.Size = New Size(16, 16)

        Me._timerComprobarImagenInactiva.Interval = TiempoEsperaPeticionSinResponder * 1000

        AddHandler _timerComprobarImagenInactiva.Tick, AddressOf ComprobarPeticionPendiente
        ' The timer is not part of the control's component container, so it is disposed together
        ' with the control here.
        AddHandler Me.Disposed, Sub(s, e) Me._timerComprobarImagenInactiva.Dispose()
    End Sub


    Private Sub AsignarImagen(ByVal img As Image)

        ' Called from Estado on any thread; before the handle exists, the image is set directly on
        ' the calling thread. Setting the image also forces the control visible.
        If Me.IsHandleCreated AndAlso Me.InvokeRequired Then
            Me.Invoke(New Action(Of Image)(AddressOf AsignarImagen), img)
        Else
            Me.Visible = True
            Me.Image = img
        End If
    End Sub
    Private Sub ModificarVisibilidad(ByVal visib As Boolean)

        If Me.IsHandleCreated AndAlso Me.InvokeRequired Then
            Me.Invoke(New Action(Of Boolean)(AddressOf ModificarVisibilidad), visib)
        Else
            Me.Visible = visib
        End If
    End Sub
    Private Sub ComprobarPeticionPendiente()

        ' With a 3-second interval, a request set to Cargando at t=0 raises the event at about t=3
        ' and t=6, and keeps raising it until Estado changes or FechaPeticion is reset to
        ' Date.MinValue.
        If Me.IsHandleCreated And Date.Compare(Date.MinValue, FechaPeticion) <> 0 Then
            RaiseEvent ValorNoRecibido(Me, New EventArgs())
        End If
    End Sub
#End Region

End Class
