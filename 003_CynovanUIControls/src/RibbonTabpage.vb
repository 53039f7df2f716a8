Imports System.Drawing.Drawing2D
Imports System.ComponentModel
<System.ComponentModel.DesignerAttribute(GetType(Cynovan.UIControls.RibbonTabPageDesigner))> _
<System.ComponentModel.DesignTimeVisible(False)> _
<System.ComponentModel.ToolboxItemAttribute(False)> _
Public Class RibbonTabpage
    Inherits Panel

    Private _panels As New RibbonPanelCollection(Me)
    Private _panelCount As Integer = 0


    ''' <summary>
    ''' Shadowing auto-property with its own backing field. Assignments through a RibbonTabpage
    ''' reference do not reach Panel.Dock.
    ''' </summary>
    <Browsable(False)> _
    Public Shadows Property Dock As DockStyle


    ''' <summary>
    ''' Shadowing auto-property as well. It does not resize the control.
    ''' </summary>
    <Browsable(False)> _
    Public Shadows Property Size As Size

    <Browsable(True)> _
    Public Shadows Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
            Me.Invalidate()
        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property RibbonPanels As RibbonPanelCollection
        Get
            Return _panels
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property PanelCount As Integer
        Get
            Return _panelCount
        End Get
    End Property

    ''' <summary>
    ''' An empty or Nothing title is left out of designer code.
    ''' </summary>
    Public Function ShouldSerializeText() As Boolean
        Return Not String.IsNullOrEmpty(Text)
    End Function

    Public Sub New()
        MyBase.BackColor = Color.White
        MyBase.ForeColor = Color.Black
        Me.Dock = DockStyle.Fill

        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
                     ControlStyles.OptimizedDoubleBuffer Or _
                     ControlStyles.SupportsTransparentBackColor Or _
                     ControlStyles.UserPaint, True)
    End Sub

    Friend Function GetRibbonPanels() As RibbonPanel()
        ' This relies on PanelCount matching the number of panels in _panels.
        Dim res(PanelCount - 1) As RibbonPanel
        If PanelCount > 0 Then
            For i As Integer = 0 To PanelCount - 1
                res(i) = _panels(i)
            Next
        End If
        Return res
    End Function

    ''' <summary>
    ''' Only the counter and a repaint. Panels themselves are stored in _panels.
    ''' </summary>
    Friend Sub AddPanel()
        _panelCount = _panelCount + 1
        Invalidate()
    End Sub

    ''' <summary>
    ''' Nothing stops this from going below zero.
    ''' </summary>
    Friend Sub RemovePanel()
        _panelCount = _panelCount - 1
        Invalidate()
    End Sub

    Protected Overrides Function CreateControlsInstance() As Control.ControlCollection
        Return New RibbonTabPageControlCollection(Me)
    End Function

End Class
