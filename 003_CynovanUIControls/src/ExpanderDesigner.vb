' Provides design-time support for Expander as a parent control that accepts dropped children.
' From Initialize until Dispose it listens to the designer's ComponentChanged notifications and
' pushes any child whose top lies above HeaderHeight down to it. Mouse input in the header band
' goes to the control itself, and a dashed outline marks its display rectangle.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Public Class ExpanderDesigner
    Inherits ParentControlDesigner

#Region "   Propiedades"
    ''' <summary>
    ''' The designed component, cast from the base Control.
    ''' </summary>
    Protected ReadOnly Property Expander() As Expander
        Get
            Return Me.Control
        End Get
    End Property

#End Region

#Region "   Métodos"
    Public Overrides Sub InitializeNewComponent(defaultValues As System.Collections.IDictionary)

        MyBase.InitializeNewComponent(defaultValues)

        Dim _host As IDesignerHost = Component.Site.GetService(GetType(IDesignerHost))

    End Sub

    ''' <summary>
    ''' Subscribes to component changes so children can be kept out of the header; Dispose removes
    ''' the same handler.
    ''' </summary>
    Public Overrides Sub Initialize(component As IComponent)
        MyBase.Initialize(component)

        Dim changeSrv As IComponentChangeService = Me.GetService(GetType(IComponentChangeService))
        If changeSrv IsNot Nothing Then
            AddHandler changeSrv.ComponentChanged, AddressOf Me.OnComponentChanged
        End If
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            Dim changeSrv As IComponentChangeService = Me.GetService(GetType(IComponentChangeService))
            If changeSrv IsNot Nothing Then
                RemoveHandler changeSrv.ComponentChanged, AddressOf Me.OnComponentChanged
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Protected Overrides Function GetHitTest(point As Point) As Boolean
        ' Return true for the clickable portion of the control

        Dim _expander As Expander = Me.Expander

        ' The point arrives in screen coordinates; only the header band passes mouse input to the
        ' control, while the rest stays under designer handling.
        If _expander.PointToClient(point).Y < _expander.HeaderHeight Then
            Return True
        Else
            Return False
        End If

    End Function


    Protected Overrides Sub OnPaintAdornments(pe As System.Windows.Forms.PaintEventArgs)

        MyBase.OnPaintAdornments(pe)

        ' Render a "tab" like rectangle around the control
        Dim rc As Rectangle = Me.Expander.GetDisplayRectangle()
        ' The pen is disposed right after drawing, since one is created on every paint.
        Dim p As New Pen(Brushes.Black)
        p.DashStyle = DashStyle.Dash
        pe.Graphics.DrawRectangle(p, rc)
        p.Dispose()

    End Sub
    Private Sub OnComponentChanged(sender As Object, e As ComponentChangedEventArgs)

        ' Ensure that the component is a control
        Dim ctl As Control = TryCast(sender, Control)

        If Not IsNothing(ctl) Then
            ' Check the parent
            If ctl.Parent.Name = Me.Expander.Name Then

                Dim _y As Integer = ctl.Location.Y
                ' Clamps the top to the header: a child moved to Y 12 with a 30-pixel header is
                ' put back at Y 30, and X is kept.
                If _y < Me.Expander.HeaderHeight Then
                    _y = Me.Expander.HeaderHeight
                End If
                ctl.Location = New Point(ctl.Location.X, _y)


            End If
        End If

    End Sub
#End Region

End Class
