''' <summary>
''' Valores con que ToolsNG decide qué botones y paneles ofrece según la API del dispositivo, y el
''' subsistema con que ECan compone sus tramas.
''' </summary>
Public Module Enumerados

    ''' <summary>
    ''' Familia de la API (las tres primeras cifras, ModuloInfo.cINFO_API_MENU_FAMILIA).
    ''' </summary>
    Public Enum FAMILIAS_MENU
        ''' <summary>Familia de los equipos de cables (Omega).</summary>
        Familia_cables = ProtocoloNG.eFamilias.Omega
        ''' <summary>Familia de cinta (MBT): sin Load y con borrado de la media de cinta (843), que solo esta familia tiene.</summary>
        Familia_Multiplus_MCE = ProtocoloNG.eFamilias.MBT
    End Enum

    ''' <summary>
    ''' API completa de un producto (ModuloInfo.cINFO_API_MENU).
    ''' </summary>
    Public Enum TIPO_DE_PRODUCTO
        Cadena_75412 = 75412
    End Enum

End Module

''' <summary>
''' Byte OK/Err de las tramas del CAN que envía ECan: 0, como en el resto de peticiones y escrituras.
''' </summary>
Public Enum Subsistema As Byte
    Can = 0
End Enum
