''' <summary>
''' Group is 0, so an unset field of this type means Group.
''' </summary>
Public Enum GanttChartItemType
    Group
    Normal
End Enum
