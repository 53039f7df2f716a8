''' <summary>
''' InTheBeginning is 0, so an unset field means InTheBeginning.
''' </summary>
Public Enum DependencyType

    InTheBeginning
    InTheEnd

End Enum
