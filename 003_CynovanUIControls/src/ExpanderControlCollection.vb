Public Class ExpanderControlCollection
    Inherits Control.ControlCollection

#Region "   Propiedades"

    ''' <summary>
    ''' Kept separately so the owner stays typed as Expander.
    ''' </summary>
    Protected Property Owner() As Expander

#End Region

    Public Sub New(owner As Expander)
        MyBase.New(owner)
        Me.Owner = owner
    End Sub

#Region "   Métodos"

    Public Overrides Sub Remove(value As Control)
        MyBase.Remove(value)
    End Sub

#End Region

End Class
