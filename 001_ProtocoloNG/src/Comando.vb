''' <summary>
''' Groups the protocol's numeric command codes into nested Short enums, one per functional area.
''' Each enum sets its first value explicitly, and each member after it that has no value of its own
''' is one higher than the member before. The areas use separate ranges, for example Info 1 to 18,
''' Can 21 to 30, Pesaje 121 to 150 and Cadena 340 to 350, so no two areas share a code. Inserting a
''' member in the middle of a list renumbers every member after it.
''' </summary>
Public Class Comando

    Public Enum Can As Short
        ''' <summary>
        ''' Starting at 21 numbers the rest 22 to 30, so cCAN_ID_TX is 29 and cCAN_ID_RX is 30.
        ''' </summary>
        cCAN_BAUD = 21
        cCAN_REDIRECCIONAR
        cCAN_VERSION
        cCAN_CHANGE_DET
        cCAN_NODE_ID
        cCAN_CONTACT
        cCAN_EVENT_TIMER
        cCAN_CAR_REFERENCE
        cCAN_ID_TX
        cCAN_ID_RX
    End Enum

    Public Enum COMRemotas As Short
        cA_REMOTE_SEL_DEVICE = 261
        cA_REMOTE_TECLA
        cA_REMOTE_PET_DISPLAY
        cA_REMOTE_INF_DISPL
        cA_REMOTE_PRO_DISPL
        cA_REMOTE_PASS
        cA_REMOTE_REDIR
    End Enum

    Public Enum Info As Short
        ''' <summary>
        ''' Starting at 1 gives cINFO_TIEMPO_APAGADO the value 18.
        ''' </summary>
        cINFO_HEARTBEAT = 1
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
        cINFO_TIEMPO_APAGADO
    End Enum

    Public Enum IO As Short
        cIO_STATUS_IN_OUT = 81
        cIO_ESTADO_RELE
    End Enum


    Public Enum Alarma As Short
        cALARM_STATUS = 61
        cALARM_INDICE_PESO
        cALARM_NIVEL
        cALARM_LOGICA
        cALARM_HISTERESIS
        cALARM_RELES_NUMERO
    End Enum

    Public Enum Suma As Short
        cSUMA_RESULTADO = 41
        cSUMA_EQUIPO_SRC
        cSUMA_CANAL_EQUIPO
    End Enum

    Public Enum RealTime As Short
        cRTC_HORA_COMPLETA = 281
        cRTC_FECHA_COMPLETA
    End Enum

    Public Enum Reset As Short
        cRESET_ESTANDAR = 241
    End Enum

    Public Enum RF As Short
        cRF_CANAL = 221
        cRF_POTENCIA
        cRF_PASARELA_ON
    End Enum

    Public Enum Inalambrico As Short
        cWF_RESET = 323
    End Enum

    ''' <summary>
    ''' cBT_STATUS is 322, directly below Inalambrico.cWF_RESET at 323, so a member appended to BT
    ''' would also take 323.
    ''' </summary>
    Public Enum BT As Short
        cBT_ON = 321
        cBT_STATUS
    End Enum

    Public Enum Botones As Short
        cRBOTON_FUENTE = 181
        cRBOTON_TARA_TEMP
        cRBOTON_CANAL
        cRBOTON_HOLD
        cRBOTON_PRINT
    End Enum

    Public Enum Display As Short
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
    End Enum

    Public Enum Pesaje As Short
        ''' <summary>
        ''' Thirty members from 121 give cPESAJE_DIAM_RTM_2 the value 150. A member appended here
        ''' would get 151, which is still below Display's 161.
        ''' </summary>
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
        cPESAJE_DIAM
        cPESAJE_IREF
        cPESAJE_PESO_CABINA
        cPESAJE_PESO_BRUTO_SENSORES
        cPESAJE_RELATIVE_SIGNAL_SENSOR
        cPESAJE_NUM_MAX_SENSORES
        cPESAJE_DIAM_RTM_1
        cPESAJE_DIAM_RTM_2
    End Enum

    Public Enum Analogico As Short
        cANALOG_OUT_TYPE = 201
        cANALOG_OUT_MAX
        cANALOG_OUT_MIN
    End Enum

    Public Enum Cadena As Short
        ''' <summary>
        ''' The list runs to 350 with cCADE_CELL_CH, leaving 351 and 352 free below DispCabina at
        ''' 353.
        ''' </summary>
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
    End Enum

    Public Enum DispCabina As Short
        ''' <summary>
        ''' Both values are explicit, and 354 to 359 have no member.
        ''' </summary>
        cDISP_CABIN_OLD = 353
        cDISP_CABIN = 360
    End Enum

    Public Enum ADC As Short
        cADC_FILTRO = 101
        cADC_CALF
        cADC_SIGNAL_SENSOR
    End Enum

    Public Enum RegCargas As Short
        cREG_LAST_LOAD = 301
        cREG_LAST_UNLOAD
    End Enum

    Public Enum Cinta As Short
        ''' <summary>
        ''' cBELT_Time follows at 841, and cBELT_Average is set to 843, so 842 has no member.
        ''' </summary>
        cBELT_Width = 840
        cBELT_Time
        cBELT_Average = 843
    End Enum
    
    Public Enum Corriente As Short
        ''' <summary>
        ''' The list runs from 381 to 386 and ends with cCORR_ at 386.
        ''' </summary>
        cCORR_VALUE = 381
        cCORR_FIJAR_V1
        cCORR_FIJAR_V2
        cCORR_FUENTE
        cCORR_FREQ
        cCORR_
    End Enum

    Public Enum VELDADEX As Short
        cVELDADEX_CHAR = 401
    End Enum
End Class
