' Registers with Modulo over the full Int32 range but ignores every frame, so ExistenDatos stays
' False.
Imports ProtocoloNG.Tramas
Imports ProtocoloNG.Dispositivos

Public Class ModuloAutoCero
    Inherits Modulo
    Dim _dispositivo As Dispositivo

    Friend Sub New(ByVal disp As Dispositivo)
        MyBase.New(disp, Int32.MinValue, Int32.MaxValue)
        ExistenDatos = False
        _dispositivo = disp

    End Sub

    Friend Overrides Sub ProcesarComando(ByVal trama As Trama)
        'NO SE PUEDE PEDIR COMANDO O_O
    End Sub


End Class
