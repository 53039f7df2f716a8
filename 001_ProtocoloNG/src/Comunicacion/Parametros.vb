' Shared module properties; any caller can change these defaults at runtime.
Namespace Comunicacion
Public Module Parametros
    Public Property CodInicio As Short = 240
    Public Property Broadcast As Short = 255
    Public Property DirPC As Short = 1
End Module
End Namespace
