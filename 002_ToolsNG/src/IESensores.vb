''' <summary>
''' Read-only sensor results: an image string, two Single deviation values, a tension Boolean,
''' integer weights and display text.
''' </summary>
Public Interface IESensores

    ReadOnly Property ImagenGrafico As String
    ReadOnly Property DesviacionPermitida As Single
    ReadOnly Property DesviacionMaxima As Single
    ReadOnly Property IsTensionCablesCorrecta As Boolean
    ReadOnly Property PesoMedio As Integer
    ReadOnly Property PesoTotal As Integer
    ReadOnly Property DatoMostrado As String

End Interface
