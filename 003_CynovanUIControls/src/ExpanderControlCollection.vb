''' <summary>
''' A control collection for Expander that subscribes the owner's ChildControlLocationChanged to
''' LocationChanged on each control added and unsubscribes on removal, so the owner hears every move
''' of a child it holds.
''' </summary>
Public Class ExpanderControlCollection
    Inherits Control.ControlCollection

#Region "   Propiedades"

    ''' <summary>
    ''' The Expander whose children this collection holds, set once in the constructor.
    ''' </summary>
    Protected Property Owner() As Expander

#End Region

    Public Sub New(owner As Expander)
        MyBase.New(owner)
        Me.Owner = owner
    End Sub

#Region "   Métodos"

    ''' <summary>
    ''' Each child is kept below the header while it belongs to the expander.
    ''' </summary>
    Public Overrides Sub Add(value As Control)
        ' Added to the base collection first, then hooked; Nothing is passed to the base but not
        ' hooked.
        MyBase.Add(value)
        If Not IsNothing(value) Then AddHandler value.LocationChanged, AddressOf Owner.ChildControlLocationChanged
    End Sub

    Public Overrides Sub Remove(value As Control)
        ' Unhooked before removal, mirroring Add so no handler outlives membership.
        If Not IsNothing(value) Then RemoveHandler value.LocationChanged, AddressOf Owner.ChildControlLocationChanged
        MyBase.Remove(value)
    End Sub

#End Region

End Class
