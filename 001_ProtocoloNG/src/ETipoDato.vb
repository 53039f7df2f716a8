Public Module Tipos

    ''' <summary>
    ''' Enumeraciones de los distintos tipos de datos que nos podemos encontrar
    ''' </summary>
    Public Enum ETipoDato
        ''' <summary>
        ''' The values are implicit, 0 to 3 in declaration order. Reordering the members changes
        ''' them.
        ''' </summary>
        Entero
        Cadena
        ComaFlotante
        [Array]
        ' Tipos con que ToolsNG dibuja sus combos.
        Comunicacion
        UNKNOWN
    End Enum
End Module
