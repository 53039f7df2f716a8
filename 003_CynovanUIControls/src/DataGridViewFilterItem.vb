' Holds one filter condition for a DataGridView: a column name, a compare operator, a logic
' operator that joins it to other conditions, and a value, all stored as plain settable
' properties.
Imports System
Imports System.ComponentModel

<Serializable()> Public Class DataGridViewFilterItem

#Region " Public Properties "
    Public Property ColumnName As String = "A"
    Public Property CompareOperator As DataGridViewFilterCompareOperator = DataGridViewFilterCompareOperator.Igual
    Public Property LogicOperator As DataGridViewFilterLogicOperator = DataGridViewFilterLogicOperator.Y
    Public Property Value As String = String.Empty
#End Region

#Region " Public ReadOnly Properties "
    Public ReadOnly Property isComplete() As Boolean
        Get
            ' Uses non-short-circuit And, so every check runs. An item left at its defaults is not
            ' complete until Value is set, because ColumnName starts as "A" but Value starts
            ' empty.
            Return Not String.IsNullOrEmpty(ColumnName) _
                And Not IsNothing(CompareOperator) _
                And Not String.IsNullOrEmpty(Value)
        End Get
    End Property

#End Region

End Class
