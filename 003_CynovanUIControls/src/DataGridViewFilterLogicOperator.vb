''' <summary>
''' Y is 0 and O is 1. A default field holds Y.
''' </summary>
Public Enum DataGridViewFilterLogicOperator

    Y
    O
End Enum
