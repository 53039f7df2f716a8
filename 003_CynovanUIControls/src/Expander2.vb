' Implements a collapsible panel on a horizontal SplitContainer: Panel1 is a fixed-height header
' holding a title label, an optional icon and a toggle button, and Panel2 is the body, which is
' hidden when collapsed. The header controls are created and wired only on the first
' HandleCreated. After that, each Panel1 resize and several header property setters go through
' OnPanel1SizeChanged to reposition the controls and resize the title. Clicking the button flips
' State, whose setter swaps the control height between the remembered expanded height in _oldSize
' and the header height. While collapsed, the shadowed Height property reads and writes _oldSize
' instead.
Imports System.ComponentModel
<ToolboxBitmap(GetType(Ribbon), "chevron-expand.png")> _
Public Class Expander2
    Inherits SplitContainer

#Region "   Campos"

    Dim titleLabel As New Label
    Dim imageBox As New PictureBox
    WithEvents button As New Button
    Dim _ExpanderTitleLeftMargin As Integer = 5
    Dim _iconLeftMargin As Integer = 5
    Dim _buttonRightMargin As Integer = 15
    ''' <summary>
    ''' Expanded height to restore on expand; while collapsed it is also what Height returns and
    ''' what Height assignments store.
    ''' </summary>
    Dim _oldSize As Integer
    ''' <summary>
    ''' Applied to SplitterDistance only at handle creation; the HeaderHeight getter reads
    ''' SplitterDistance, not this field.
    ''' </summary>
    Dim _headerHeight As Integer = 30
    ''' <summary>
    ''' Set by ImageSize so that the 16x16 default applied at handle creation does not overwrite a
    ''' size chosen earlier.
    ''' </summary>
    Dim _imageSizeSet As Boolean = False

    ''' <summary>
    ''' True only inside the State setter, so Panel1 resizes caused by the height switch do not
    ''' relayout the header.
    ''' </summary>
    Dim _StateChanging As Boolean = False
    ''' <summary>
    ''' A handle can be created more than once for the same control, so this keeps the controls and
    ''' the Resize handler from being added twice.
    ''' </summary>
    Dim _iniciado As Boolean = False
#End Region

#Region "   Eventos"

    ''' <summary>
    ''' Raised after the height, button image and panel visibility have all changed, with the new
    ''' state; not raised in design mode or when the state is unchanged.
    ''' </summary>
    Event ExpanderStateChanged(state As ExpanderStateEnum)

#End Region

#Region "   Propiedades"

    ''' <summary>
    ''' Hides the base Height so callers see the expanded height even while collapsed; in design
    ''' mode it always passes through to the real height.
    ''' </summary>
    Public Shadows Property Height As Integer
        Get
            If (Me.State = UIControls.Expander2.ExpanderStateEnum.Expanded Or Me.DesignMode) Then
                Return MyBase.Height
            Else
                Return _oldSize
            End If

        End Get
        Set(value As Integer)
            If (Me.State = UIControls.Expander2.ExpanderStateEnum.Expanded Or Me.DesignMode) Then
                MyBase.Height = value
            Else
                _oldSize = value
            End If
        End Set
    End Property


    Public Enum ExpanderStateEnum
        Collapsed
        Expanded
    End Enum

    <DefaultValue(ExpanderStateEnum.Expanded)> _
    Public Property State As ExpanderStateEnum
        Get
            ' The state has no field of its own: it is read from whether Panel2 is collapsed.
            If Panel2Collapsed Then
                Return ExpanderStateEnum.Collapsed
            Else
                Return ExpanderStateEnum.Expanded
            End If
        End Get
        Set(value As ExpanderStateEnum)
            ' Ignored in design mode, so the designer always shows and serializes the expanded
            ' layout.
            If Me.DesignMode Then
                Return
            End If
            Dim _estadoActual As ExpanderStateEnum
            _estadoActual = Me.State
            If value = _estadoActual Then
                Return
            Else
                _StateChanging = True
                ' Order matters when collapsing: Panel2Collapsed is still False here, so the
                ' shadowed Height reads and writes the real height; setting it after
                ' Panel2Collapsed would only overwrite _oldSize.
                If value = ExpanderStateEnum.Collapsed Then
                    _oldSize = Me.Height
                    Me.Height = Me.HeaderHeight
                    button.BackgroundImage = My.Resources.Collapse_svg
                    Panel2Collapsed = True
                Else
                    ' When expanding, Panel2 is shown first so that the following Height
                    ' assignment reaches the real height instead of _oldSize.
                    Panel2Collapsed = False
                    Me.Height = _oldSize
                    button.BackgroundImage = My.Resources.Expand
                End If
                _StateChanging = False
                RaiseEvent ExpanderStateChanged(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Obtener o establer la altura de la cabecera
    ''' </summary>
    <DefaultValue(30)> Public Property HeaderHeight As Integer
        Get
            ' Because the header is Panel1 with a fixed splitter, the splitter distance is the
            ' header height.
            Return SplitterDistance
        End Get
        Set(value As Integer)
            _headerHeight = value
            SplitterDistance = value
        End Set
    End Property

    ''' <summary>
    ''' Obtener o establecer el titulo del expander
    ''' </summary>
    Public Property ExpanderTitle As String
        Get
            Return titleLabel.Text
        End Get
        Set(value As String)
            titleLabel.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Obtener o establecer el margen en píxels entre el título y el lado izquierdo del expander o entre el icono y el título
    ''' </summary>
    Public Property ExpanderTitleLeftMargin As Integer
        Get
            Return _ExpanderTitleLeftMargin
        End Get
        Set(value As Integer)
            _ExpanderTitleLeftMargin = value
            PosicionarControlesHeader()
        End Set
    End Property

    Public Property HeaderBackColor As System.Drawing.Color
        Get
            Return Me.Panel1.BackColor
        End Get
        Set(value As Color)
            Me.Panel1.BackColor = value
        End Set
    End Property

    Public Property HeaderFont As Font
        Get
            Return titleLabel.Font
        End Get
        Set(value As Font)
            titleLabel.Font = value
            PosicionarControlesHeader()
        End Set
    End Property

    ''' <summary>
    ''' Obtener o establecer el icono del expander
    ''' </summary>
    Public Property Icon As Drawing.Image
        Get
            Return imageBox.Image
        End Get
        Set(value As Drawing.Image)
            imageBox.Image = value
            OnPanel1SizeChanged(Me, New EventArgs)
        End Set
    End Property


    Public Property IconMargin As Padding
        Get
            ' Only the left side is stored; the other three sides are always returned as 0 and
            ' ignored when set.
            Return (New Padding(_iconLeftMargin, 0, 0, 0))
        End Get
        Set(value As Padding)
            _iconLeftMargin = value.Left
            OnPanel1SizeChanged(Me, New EventArgs)
        End Set
    End Property

    Public Property ImageSize As Size
        Get
            Return imageBox.Size
        End Get
        Set(value As Size)
            imageBox.Size = value
            _imageSizeSet = True
            OnPanel1SizeChanged(Me, New EventArgs)
        End Set
    End Property

    Public Property ShowButton As Boolean
        Get
            Return button.Visible
        End Get
        Set(value As Boolean)
            button.Visible = value
            OnPanel1SizeChanged(Me, New EventArgs)
        End Set
    End Property

    Public Property ExpanderButtonRightMargin As Integer
        Get
            Return _buttonRightMargin
        End Get
        Set(value As Integer)
            _buttonRightMargin = value
            OnPanel1SizeChanged(Me, New EventArgs)
        End Set
    End Property

    Public Property ShowIcon As Boolean
        Get
            Return imageBox.Visible
        End Get
        Set(value As Boolean)
            imageBox.Visible = value
            OnPanel1SizeChanged(Me, New EventArgs)
        End Set
    End Property

    Public Property ButtonSize As Size
        Get
            Return button.Size
        End Get
        Set(value As Size)
            button.Size = value
            OnPanel1SizeChanged(Me, New EventArgs)
        End Set
    End Property

#End Region

#Region "   Constructor"
#End Region

#Region "   Métodos"

    Private Sub PosicionarControlesHeader()
        ' Centers vertically in the header; with a 30-pixel header and a 16-pixel icon the top is
        ' (30 - 16) / 2 = 7.
        Me.imageBox.Location = New Point(Me._iconLeftMargin, (Me.Panel1.Height - Me.imageBox.Height) / 2)
        ' Right-aligns the button; with Panel1 200 wide, a 20-wide button and margin 15 the left
        ' edge is 200 - 20 - 15 = 165.
        Me.button.Location = New Point(Me.Panel1.Width - Me.button.Width - Me._buttonRightMargin, (Me.Panel1.Height - Me.button.Height) / 2)
        If Not IsNothing(Me.imageBox.Image) And Me.imageBox.Visible Then
            ' With the icon visible the title starts after it: 5 + 16 + 5 = 26 with the default
            ' margins.
            Me.titleLabel.Location = New Point(Me._iconLeftMargin + Me.imageBox.Width + Me._ExpanderTitleLeftMargin, (Me.Panel1.Height - Me.titleLabel.Height) / 2)
        Else
            Me.titleLabel.Location = New Point(Me._ExpanderTitleLeftMargin, (Me.Panel1.Height - Me.titleLabel.Height) / 2)
        End If
    End Sub
#End Region

#Region "   Eventos"

    Private Sub OnPanel1SizeChanged(sender As Object, e As EventArgs)

        If Not Me._StateChanging Then
            Me.PosicionarControlesHeader()
            ' The width leaves room for the icon and button so the label's ellipsis shows instead
            ' of overlap: 200 - 5 - (16 + 5) - (20 + 15) = 139, so a title at 26 ends at 165,
            ' exactly where the button starts.
            Dim _a As Integer = Me.Panel1.Width - Me._ExpanderTitleLeftMargin
            If Not IsNothing(Me.imageBox.Image) And Me.imageBox.Visible Then _a -= (Me.imageBox.Width + Me._iconLeftMargin)
            If Me.button.Visible Then _a -= (Me.button.Width + Me._buttonRightMargin)
            Me.titleLabel.Width = _a
        End If

    End Sub

    ''' <summary>
    ''' Toggles through State, so the height swap and ExpanderStateChanged happen as for a
    ''' programmatic change.
    ''' </summary>
    Private Sub button_Click(sender As Object, e As EventArgs) Handles button.Click
        If Me.State = UIControls.Expander2.ExpanderStateEnum.Collapsed Then
            Me.State = UIControls.Expander2.ExpanderStateEnum.Expanded
        Else
            Me.State = UIControls.Expander2.ExpanderStateEnum.Collapsed
        End If
    End Sub

    Private Sub Expander2_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated
        If _iniciado = False Then
            _iniciado = True
            Me.Orientation = Orientation.Horizontal
            ' Starts at 30, the DefaultValue of HeaderHeight, unless HeaderHeight was set earlier.
            Me.SplitterDistance = _headerHeight
            Me.FixedPanel = Windows.Forms.FixedPanel.Panel1
            Me.IsSplitterFixed = True
            Me.Panel2MinSize = 0
            'Panel1
            Me.Panel1.Controls.Add(Me.titleLabel)
            Me.titleLabel.AutoSize = False
            Me.titleLabel.AutoEllipsis = True
            ' Reads the splitter distance just set, so the label fills the header height.
            Me.titleLabel.Height = Me.HeaderHeight
            Me.titleLabel.Width = Me.Panel1.Width
            Me.titleLabel.TextAlign = ContentAlignment.MiddleLeft

            Me.Panel1.Controls.Add(Me.imageBox)
            ' Default icon size applies only when ImageSize was not assigned before the handle
            ' existed.
            If Not _imageSizeSet Then
                Me.imageBox.Height = 16
                Me.imageBox.Width = 16
            End If
            Me.imageBox.SizeMode = PictureBoxSizeMode.StretchImage
            Me.imageBox.SendToBack()

            Me.Panel1.Controls.Add(Me.button)
            Me.button.Text = ""
            Me.button.BackColor = Color.Transparent
            Me.button.FlatStyle = Windows.Forms.FlatStyle.Flat
            button.FlatAppearance.BorderSize = 0
            Me.button.BackgroundImage = My.Resources.Expand
            Me.button.BackgroundImageLayout = ImageLayout.Stretch


            Me.button.Cursor = Cursors.Hand

            ' Subscribes only now that the header controls exist, then lays them out once for the
            ' current size.
            AddHandler Me.Panel1.Resize, AddressOf OnPanel1SizeChanged
            Me.OnPanel1SizeChanged(Me, New EventArgs)
        End If
    End Sub

#End Region

End Class
