Namespace Delegados

    ''' <summary>
    ''' Datos del fin de una pantalla del asistente de cadena: si se vuelve a la pantalla anterior
    ''' (True) o se avanza, y la posición de la cabina elegida.
    ''' </summary>
    Public Class CadenaEventArgs
        Inherits EventArgs

        Public Sub New(ByVal retroceder As Boolean, ByVal posicion As IControlCadena.EPosicionCabina)
            Me.Retroceder = retroceder
            Me.PosicionCabina = posicion
        End Sub

        Public ReadOnly Property Retroceder As Boolean
        Public ReadOnly Property PosicionCabina As IControlCadena.EPosicionCabina

    End Class

End Namespace
