''' <summary>
''' Expand is 0, so a default-initialized field holds Expand.
''' </summary>
Public Enum GanttCharItemExpandState
    Expand
    Collapse
End Enum
