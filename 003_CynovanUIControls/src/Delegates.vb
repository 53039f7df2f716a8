''' <summary>
''' Calls an event-handler delegate with (sender, e) and returns the handler's result. When the
''' target is a Control that needs it, the call is marshalled to that control's thread. Delegates
''' with no Target, and targets that are disposed or disposing controls, are not called. Any
''' exception is swallowed, and Nothing is returned whenever no call completes.
''' </summary>
Public Module Delegates
    Public Function CrossSafeInvoke(ByVal delgt As [Delegate], ByVal sender As Object, ByVal e As EventArgs) As Object
        Try
            If Not IsNothing(delgt) AndAlso Not IsNothing(delgt.Target) Then
                If TypeOf delgt.Target Is Control AndAlso (Not DirectCast(delgt.Target, Control).IsDisposed And Not DirectCast(delgt.Target, Control).Disposing) Then
                    With DirectCast(delgt.Target, Control)
                        If .InvokeRequired And .Created Then
                            Return .Invoke(delgt, New Object() {sender, e})
                        Else
                            ' Also reached when the control's handle is not created yet, so the
                            ' handler then runs on the calling thread.
                            Return delgt.Method.Invoke(delgt.Target, New Object() {sender, e})
                        End If
                    End With
                Else
                    If Not TypeOf delgt.Target Is Control Then
                        Return delgt.Method.Invoke(delgt.Target, New Object() {sender, e})
                    End If
                End If
            End If
        Catch ex As Exception
            Return Nothing
        End Try
        Return Nothing
    End Function
End Module
