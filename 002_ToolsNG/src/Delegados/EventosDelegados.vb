' Declares the handler signature for events that carry a sender and CadenaEventArgs.
Namespace Delegados

    Public Delegate Sub CadenaEventHandler(sender As Object, e As CadenaEventArgs)


End Namespace
