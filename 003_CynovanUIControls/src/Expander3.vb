' Implements a container that shows a header control and, when expanded, a body control, and sizes
' its height to fit them; the parts are supplied through Header, Body and ToggleControl rather
' than created here. Expand and Collapse raise a cancellable StateChanging, set _expanded, call
' ArrangeLayout to recompute the height, then raise StateChanged. Clicks on ToggleControl call
' Toggle, and text changes in the body rerun the current state so the height follows the body's
' size. Both events live in the control's Events list under string keys and are raised through
' Delegates.CrossSafeInvoke.
Imports System.ComponentModel

Public Class Expander3


#Region "   Campos"
    Private _header As Control = Nothing
    Private _body As Control = Nothing
    Private _button As Control = Nothing
    Private _expanded As Boolean
    ''' <summary>
    ''' Body height captured at each state change; ArrangeLayout uses it rather than reading the
    ''' body again.
    ''' </summary>
    Private _contentHeight As Integer
    Private _bottomMargin As Integer = 10
    ''' <summary>
    ''' The handler takes no parameters, so it binds to EventHandler through relaxed delegate
    ''' conversion; keeping one instance lets RemoveHandler detach the very delegate that was added.
    ''' </summary>
    Private _bodyTextChangedHandler As EventHandler = AddressOf GestionarCambioTamañoPorTexto
#End Region

#Region "   Eventos"

    Public Custom Event StateChanging As CancelEventHandler
        AddHandler(value As CancelEventHandler)
            Me.Events.AddHandler("StateChanging", value)
        End AddHandler
        RemoveHandler(value As CancelEventHandler)
            Me.Events.RemoveHandler("StateChanging", value)
        End RemoveHandler
        RaiseEvent(sender As Object, e As EventArgs)
            ' Callers pass a CancelEventArgs; handlers set its Cancel to stop the change.
            Delegates.CrossSafeInvoke(CType(Me.Events("StateChanging"), CancelEventHandler), Me, e)
        End RaiseEvent
    End Event

    Public Custom Event StateChanged As EventHandler
        AddHandler(value As EventHandler)
            Me.Events.AddHandler("StateChanged", value)
        End AddHandler
        RemoveHandler(value As EventHandler)
            Me.Events.RemoveHandler("StateChanged", value)
        End RemoveHandler
        RaiseEvent(sender As Object, e As EventArgs)
            Delegates.CrossSafeInvoke(CType(Me.Events("StateChanged"), EventHandler), Me, e)
        End RaiseEvent
    End Event

#End Region

#Region "   Propiedades"

    ''' <summary>
    ''' A new value takes effect only at the next ArrangeLayout.
    ''' </summary>
    <DefaultValue(10)> Public Property BottomMargin As Integer
        Get
            Return _bottomMargin
        End Get
        Set(value As Integer)
            _bottomMargin = value
        End Set
    End Property

    ''' <summary>
    ''' Starts True from the constructor; changes only through Expand and Collapse.
    ''' </summary>
    <Browsable(False)> Public Property Expanded As Boolean
        Get
            Return _expanded
        End Get
        Private Set(value As Boolean)
            _expanded = value
        End Set
    End Property

    Public Property Header As Control
        Get
            Return _header
        End Get
        Set(value As Control)
            ' The previous header leaves the control collection before the new one is docked at
            ' the top.
            If Not IsNothing(_header) Then
                Me.Controls.Remove(_header)
            End If
            If IsNothing(value) Then
                _header = Nothing
            Else
                _header = value
                _header.Dock = DockStyle.Top
                Me.Controls.Add(_header)
                ' With other children present the header goes to child index 1, leaving index 0
                ' for the body.
                Me.Controls.SetChildIndex(_header, IIf(Me.Controls.Count > 1, 1, 0))
            End If
        End Set
    End Property

    Public Property Body As Control
        Get
            Return _body
        End Get
        Set(value As Control)
            If Not IsNothing(_body) Then
                ' The handler is detached before removal so an old body no longer resizes this
                ' control.
                RemoveHandler _body.TextChanged, _bodyTextChangedHandler
                Me.Controls.Remove(_body)

            End If

            If IsNothing(value) Then
                _body = Nothing
            Else
                _body = value
                AddHandler _body.TextChanged, _bodyTextChangedHandler
                Me.Controls.Add(_body)
                Me.Controls.SetChildIndex(_body, 0)
            End If
        End Set
    End Property

    Public Property ToggleControl As Control
        Get
            Return _button
        End Get
        Set(value As Control)

            If Not IsNothing(_button) Then
                ' Detaches the click handler from the outgoing control before the replacement is
                ' wired.
                RemoveHandler _button.Click, AddressOf ToggleControl_Click
            End If

            If IsNothing(value) Then
                _button = Nothing
            Else
                _button = value
                AddHandler ToggleControl.Click, AddressOf ToggleControl_Click
            End If

        End Set
    End Property

#End Region

#Region "   Métodos"

    Sub New()

        ' La llamada es exigida por el Diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Me._expanded = True
    End Sub

    Public Sub Expand()
        ' Expand does not check the current state, so calling it while expanded just recomputes
        ' the height.
        If Not IsNothing(_body) Then
            _contentHeight = _body.Height
        End If
        Dim _cancelEventArgs As New CancelEventArgs
        RaiseEvent StateChanging(Me, _cancelEventArgs)
        If _cancelEventArgs.Cancel Then
            Return
        End If
        ' Read again after StateChanging so a handler that resizes the body is reflected in the
        ' new height.
        If Not IsNothing(_body) Then
            _contentHeight = _body.Height
        End If
        _expanded = True
        ArrangeLayout()
        RaiseEvent StateChanged(Me, New EventArgs)
    End Sub

    Public Sub Collapse()
        ' Returns early when already collapsed, so no events are raised.
        If Not _expanded Then
            Return
        End If
        If Not IsNothing(_body) Then
            _contentHeight = _body.Height
        End If
        Dim _cancelEventArgs As New CancelEventArgs
        RaiseEvent StateChanging(Me, _cancelEventArgs)
        If _cancelEventArgs.Cancel Then
            Return
        End If
        _expanded = False
        ArrangeLayout()
        RaiseEvent StateChanged(Me, New EventArgs)
    End Sub

    Public Sub Toggle()
        If _expanded Then
            Collapse()
        Else
            Expand()
        End If
    End Sub

    Private Sub ArrangeLayout()
        Dim newHeight As Integer = 0
        If Not IsNothing(_header) Then
            newHeight = _header.Height
        End If
        If _expanded And Not IsNothing(_body) Then
            ' The header height cancels out, leaving body top + content + margin: body at Y 30,
            ' content 100, margin 10 gives 140; collapsed it is just the header height, or 0 with
            ' no header.
            newHeight += _body.Location.Y - If(IsNothing(_header), 0, _header.Height) + _contentHeight + _bottomMargin
        End If

        Me.Size = New Size(Me.Width, newHeight)
    End Sub

    Private Sub ToggleControl_Click(sender As Object, e As EventArgs)
        Toggle()
    End Sub
    ''' <summary>
    ''' Reruns the current state so a body whose size changes with its text resizes the container.
    ''' </summary>
    Private Sub GestionarCambioTamañoPorTexto()
        _contentHeight = _body.Height
        If _expanded Then
            Expand()
        Else
            Collapse()
        End If
    End Sub

#End Region

End Class
