''' <summary>
''' Codes that Dispositivo.EnviarTrama treats apart. They are Comando values under other names;
''' Reset is the button reset (0x0F) that ModuloReset tells apart from the command reset (0xF1).
''' </summary>
Public Enum eComando As Short
    Reset = &HF
    Cmd_Numero_Serie = Comando.Info.cINFO_SERIAL_NUMBER
    Cmd_Calibrar_Peso_Cero = Comando.Pesaje.cPESAJE_CERO
    Cmd_Solicitar_Valor_Referencia = Comando.Pesaje.cPESAJE_IREF
    Cmd_Reset = Comando.Reset.cRESET_ESTANDAR
End Enum

''' <summary>
''' Family part of the API number (its first three digits, ModuloInfo.cINFO_API_MENU_FAMILIA).
''' 101 to 106 are the families ModuloInfo.ComprobarApi knows; MBT is the belt family 107.
''' </summary>
Public Enum eFamilias
    VK = 101
    VKO = 102
    Omega = 103
    LCK = 104
    SV = 105
    CHD = 106
    MBT = 107
End Enum

''' <summary>
''' Model part of the API number (the digits after the family). 99 is the full (custom) model.
''' </summary>
Public Enum eProductos_Omega
    Omega12_4RMa = 0
    Omega12_4R = 1
    Omega6_4RMa = 2
    Omega6_4R = 3
    Omega12_C = 4
    Omega12_4R_5V = 5
    Omega6_4R_5V = 6
    Omega_MCE = 7
    Omega12_RT = 8
    Omega12_RT_PS = 9
    CANTKB = 10
    Custom = 99
End Enum

Public Enum eProductos_LCK
    LCK_2RM = 0
    LCK_2R_PS = 1
    LCK_3R = 2
    LCK_C = 3
    LCK_C_PS = 4
    Custom = 99
End Enum

Public Enum eProductos_SV
    SV_2RM = 0
    SV_3R = 1
    SV_2R_PS = 2
    SV_C = 3
    SV_C_PS = 4
    SV_3R_PS = 5
    Custom = 99
End Enum

Public Enum eProductos_VK
    VK_CH300 = 0
    VK_CH3 = 1
    VK_Custom = 99
End Enum

Public Enum eProductos_VKOmega
    VK_TKB_300 = 0
    VK_TKB = 1
    VK_TKB_PS = 2
    Omega_CUSTOM = 99
End Enum

Public Enum eProductos_CHD
    CH3_2R = 0
    CH3_3R = 1
    CH3_2R_PS = 2
    CH3_C = 3
    CH3_C_PS = 4
    CH300PS = 99
End Enum

''' <summary>
''' Whole API numbers (ModuloInfo.cINFO_API_MENU): family digits followed by model digits.
''' </summary>
Public Enum eMenusApi
    Info_CHD_CH300PS = 10699
End Enum

''' <summary>
''' Values that ModuloPesaje puts in a frame by function.
''' </summary>
Public Class FuncionTrama
    Public Class WR
        ''' <summary>
        ''' Passed as the origin address of a request, so it is the PC address (Parametros.DirPC).
        ''' </summary>
        Public Enum ByteDeFuncionTrama As Byte
            WriteRequest = 1
        End Enum
    End Class

    ''' <summary>
    ''' First data byte of command 141: start (SI) or stop (NO) sending the per-sensor weights.
    ''' </summary>
    Public Enum YN As Byte
        NO = 0
        SI = 1
    End Enum
End Class

Namespace Edificios
    ''' <summary>
    ''' Commands of the IO module (80-99). 81 and 82 are Comando.IO; the requests follow them.
    ''' </summary>
    Public Enum Comandos As Short
        cIO_STATUS_IN_OUT = Comando.IO.cIO_STATUS_IN_OUT
        cIO_STATUS_RELE_INDICE = Comando.IO.cIO_ESTADO_RELE
        cIO_REQ_STATUS_IN_OUT
        cIO_REQ_STATUS_RELE_INDICE
        cIO_SET_ON_RELE_INDICE
        cIO_SET_OFF_RELE_INDICE
        cIO_REQ_STATUS_QTY_IDENTIFIERS
    End Enum
End Namespace

Namespace Dispositivos
    ''' <summary>
    ''' Comando.Info under the names ModuloInfo uses.
    ''' </summary>
    Public Enum DireccionesComandosEnum As Short
        INFO_HEARTBEAT = Comando.Info.cINFO_HEARTBEAT
        INFO_PASSWORD = Comando.Info.cINFO_PASS
        INFO_DIR_COM = Comando.Info.cINFO_DIR_COM
        INFO_POWER_VOLT = Comando.Info.cINFO_POWER_VOLT
        INFO_ID_EQUIPO = Comando.Info.cINFO_ID_EQUIPO
        INFO_SERIAL_NUMBER = Comando.Info.cINFO_SERIAL_NUMBER
        INFO_FIRMWARE_VER = Comando.Info.cINFO_FIRMWARE_VER
        INFO_STA_AVISOS = Comando.Info.cINFO_STA_AVISOS
        INFO_STA_ERRORES = Comando.Info.cINFO_STA_ERRORES
        INFO_ETIQUETA_LARGA = Comando.Info.cINFO_ETIQUETA
        INFO_DIR_SERIAL_COM = Comando.Info.cINFO_DIR_SERIAL_COM
        INFO_API_MENU = Comando.Info.cINFO_API_MENU
        INFO_VERSION_HW = Comando.Info.cINFO_HARDWARE_VER
        INFO_MODELO_EQUIPO = Comando.Info.cINFO_MODELO_EQUIPO
        INFO_MENUS_EQUIPO = Comando.Info.cINFO_MENUS_EQUIPO
        INFO_TIEMPO_APAGADO = Comando.Info.cINFO_TIEMPO_APAGADO
    End Enum
End Namespace
