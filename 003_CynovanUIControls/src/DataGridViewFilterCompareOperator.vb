''' <summary>
''' Values run 0 to 5 in declared order. Reordering changes any stored integer.
''' </summary>
Public Enum DataGridViewFilterCompareOperator
    Igual
    Como
    Mayor
    Menor
    MayorOIgual
    MenorOIgual
End Enum
