' A Panel that paints a header strip with an optional icon, a title and a toggle glyph, and
' collapses to just that header. Assigning State calls ChangeState, which sets Height from
' _expandedHeight or from the header height and raises ExpanderStateChanged. While the panel is
' expanded, the Resize handler copies the current height back into _expandedHeight, so the
' expanded height follows user or layout resizing. OnPaint draws into an off-screen bitmap sized
' to the area inside Margin, and MouseOverButton hit-tests the same button square for clicks and
' the cursor. DisplayRectangle moves child layout below the header, and every child passes through
' an ExpanderControlCollection.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

<Designer(GetType(ExpanderDesigner)), _
 ToolboxBitmap(GetType(Ribbon), "chevron-expand.png")> _
Public Class Expander
    Inherits Panel
    Private _buttonMargin As Integer
    Private _titleLeftMargin As Integer
    Private _expanderTitle As String
    Private _imageSize As Size
    Private _headerSize As Integer
    ''' <summary>
    ''' The brush lives for the whole control; HeaderBackColor reads and changes its Color in place.
    ''' </summary>
    Private _headerBackColor As SolidBrush
    Private _headerFont As Font
    Private _showButton As Boolean
    ''' <summary>
    ''' Centres the title vertically within the header height.
    ''' </summary>
    Private _strFormat As StringFormat
    Private _state As ExpanderStateEnum
    ''' <summary>
    ''' Height restored on expand; it stays 0 until it is set or the control is resized while
    ''' expanded.
    ''' </summary>
    Private _expandedHeight As Integer
    Private _icon As Image
    Private _showIcon As Boolean
    ''' <summary>
    ''' Only Left (the gap before the icon) and Right (the gap between icon and title) are used; the
    ''' setter zeroes Top and Bottom.
    ''' </summary>
    Private _iconMargin As Padding

    Public Property HeaderTitleForeColor As System.Drawing.Color

    ''' <summary>
    ''' Starts every setting at its DefaultValue, so the header brush and font that OnPaint uses
    ''' exist before the first paint.
    ''' </summary>
    Public Sub New()
        _buttonMargin = 5
        _titleLeftMargin = 5
        _expanderTitle = "Expander Title"
        _imageSize = New Size(16, 16)
        _headerSize = 24
        _headerBackColor = New SolidBrush(Color.WhiteSmoke)
        _headerFont = New Font("Segoe UI", 9.75, FontStyle.Italic)
        _showButton = True
        _strFormat = New StringFormat With {.LineAlignment = StringAlignment.Center}
        _iconMargin = New Padding(0, 0, 10, 0)
    End Sub

    <DefaultValue(5), Browsable(True)> _
    Public Property ExpanderButtonLeftMargin() As Integer
        Get
            Return _buttonMargin
        End Get
        Set(ByVal value As Integer)
            _buttonMargin = value
            Invalidate()
        End Set
    End Property

    <Browsable(True), DefaultValue(GetType(Padding), "0, 0, 10, 0")> _
    Public Property IconMargin As Padding
        Get
            Return _iconMargin
        End Get
        Set(ByVal value As Padding)
            _iconMargin = value
            ' The icon's vertical position comes from the header height, so vertical margins have
            ' no use and are discarded.
            _iconMargin.Top = 0
            _iconMargin.Bottom = 0
            Invalidate()
        End Set
    End Property

    <Browsable(True), DefaultValue(False)> _
    Public Property ShowIcon() As Boolean
        Get
            Return _showIcon
        End Get
        Set(ByVal value As Boolean)
            _showIcon = value
            Invalidate()
        End Set
    End Property

    <Browsable(True), DefaultValue("Nothing")> _
    Public Property Icon() As Image
        Get
            Return _icon
        End Get
        Set(ByVal value As Image)
            _icon = value
            ' Any assignment, even Nothing, turns ShowIcon on; OnPaint still skips the icon while
            ' it is Nothing.
            _showIcon = True
            Invalidate()
        End Set
    End Property

    Public Property ExpandedHeight() As Integer
        Get
            Return _expandedHeight
        End Get
        Set(ByVal value As Integer)
            _expandedHeight = value
            ' While collapsed the value is only stored, and ChangeState applies it on the next
            ' expand.
            If State = ExpanderStateEnum.Expanded Then Height = value
        End Set
    End Property

    <Browsable(True), DefaultValue(0)> _
    Public Property State() As ExpanderStateEnum
        Get
            Return _state
        End Get
        Set(ByVal value As ExpanderStateEnum)
            _state = value
            ' Runs even when the value equals the current state, so each assignment resizes and
            ' raises the event again.
            ChangeState()
        End Set
    End Property

    <Browsable(True), DefaultValue(24)> _
    Public Property HeaderHeight() As Integer
        Get
            Return _headerSize
        End Get
        Set(ByVal value As Integer)
            ' Does not invalidate or resize; the new height shows on the next repaint or state
            ' change.
            _headerSize = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "WhiteSmoke"), Browsable(True)> _
    Public Property HeaderBackColor() As System.Drawing.Color
        Get
            Return _headerBackColor.Color
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' Mutating the kept brush lets OnPaint use the new colour without creating a brush.
            _headerBackColor.Color = value
            Invalidate()
        End Set
    End Property

    <Browsable(True), DefaultValue(GetType(Font), "Segoe UI, 9.75pt, FontStyle.Italic")> _
    Public Property HeaderFont() As Font
        Get
            Return _headerFont
        End Get
        Set(ByVal value As Font)
            _headerFont = value
            Invalidate()
        End Set
    End Property

    <Browsable(True), DefaultValue(True)> _
    Public Property ShowButton() As Boolean
        Get
            Return _showButton
        End Get
        Set(ByVal value As Boolean)
            _showButton = value
            Invalidate()
        End Set
    End Property

    <Browsable(True), DefaultValue(GetType(String), "Expander Title")> _
    Public Property ExpanderTitle() As String
        Get
            Return _expanderTitle
        End Get
        Set(ByVal value As String)
            _expanderTitle = value
            Invalidate()
        End Set
    End Property


    <Browsable(True), DefaultValue(GetType(Size), "16,16")> _
    Public Property ImageSize() As Size
        Get
            Return _imageSize
        End Get
        Set(ByVal value As Size)
            _imageSize = value
            Invalidate()
        End Set
    End Property

    <Browsable(True), DefaultValue(5)> _
    Public Property ExpanderTitleLeftMargin() As Integer
        Get
            Return _titleLeftMargin
        End Get
        Set(ByVal value As Integer)
            _titleLeftMargin = value
            Invalidate()
        End Set
    End Property

    Public Enum ExpanderStateEnum
        Expanded
        Collapsed
    End Enum

    Public Delegate Sub ExpanderStateChangedEventHandler(ByVal state As ExpanderStateEnum)
    ''' <summary>
    ''' Raised by ChangeState outside design mode, carrying the state just applied.
    ''' </summary>
    Public Event ExpanderStateChanged As ExpanderStateChangedEventHandler

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' Skips painting when the margins leave no positive area, because a Bitmap needs a width
        ' and height above zero.
        If Width - Margin.Horizontal > 0 And Height - Margin.Vertical > 0 Then
            ' The whole control is composed on this bitmap and copied to the screen in one
            ' DrawImage call.
            Dim bitmap As New Bitmap(Width - Margin.Horizontal, Height - Margin.Vertical)
            Dim graphic As Graphics = Graphics.FromImage(bitmap)
            graphic.SmoothingMode = SmoothingMode.HighSpeed
            graphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
            Dim location As New Point
            Dim rect As New Rectangle(location, bitmap.Size)
            Dim back As New SolidBrush(BackColor)
            graphic.FillRectangle(back, rect)
            Using backPen As New Pen(back)
                graphic.DrawRectangle(backPen, rect)
            End Using

            location = New Point
            rect.Location = location
            ' The header spans the full bitmap width and HeaderHeight in height, starting at the
            ' top-left.
            rect.Size = New Size(bitmap.Width, HeaderHeight)
            graphic.FillRectangle(_headerBackColor, rect)
            Using headerPen As New Pen(_headerBackColor)
                graphic.DrawRectangle(headerPen, rect)
            End Using

            If ShowIcon And Not IsNothing(Icon) Then
                ' The y position is computed from a fixed 16: with HeaderHeight 24, y = (24 - 16)
                ' / 2 = 4. The rect is then sized to ImageSize.
                location = New Point(rect.Left + _iconMargin.Left, CInt((HeaderHeight - 16) / 2))
                rect.Location = location
                rect.Size = _imageSize
                graphic.DrawImage(Icon, rect)
                ' The next element starts after the icon plus its right margin. With defaults Left
                ' 0, width 16 and Right 10, the icon sits at x 0 and the title base is x 26.
                location = New Point(rect.Right + _iconMargin.Right, 0)
                rect.Location = location
            End If

            location = New Point(rect.X + _titleLeftMargin, rect.Y)
            rect.Location = location
            ' The title box leaves room for the button square and its margin. With width 200,
            ' title x 31 (26 + 5), header 24 and button margin 5, the width is 200 - 31 - 24 - 5 =
            ' 140.
            rect.Size = New Size(bitmap.Width - rect.Left - HeaderHeight - _buttonMargin, HeaderHeight)
            If Not String.IsNullOrEmpty(Me.ExpanderTitle) Then
                Using titleBrush As New SolidBrush(Me.HeaderTitleForeColor)
                    graphic.DrawString(ExpanderTitle, HeaderFont, titleBrush, rect, _strFormat)
                End Using
            End If

            location = New Point(rect.X - _titleLeftMargin, rect.Y)
            rect.Location = location

            If _showButton Then
                ' This is the same square as MouseOverButton, but in bitmap coordinates, which are
                ' offset from the control by Margin.
                location = New Point(bitmap.Width - HeaderHeight - _buttonMargin, 0)
                rect.Location = location
                rect.Size = New Size(HeaderHeight, HeaderHeight)
                Dim buttonString As String = String.Empty
                ' "<" marks Expanded and ">" marks Collapsed. DirectionVertical draws the glyph
                ' turned on its side, so it reads as a chevron.
                Select Case State
                    Case ExpanderStateEnum.Expanded
                        buttonString = "<"
                    Case ExpanderStateEnum.Collapsed
                        buttonString = ">"
                End Select
                Dim stringFormat As New StringFormat
                stringFormat.LineAlignment = StringAlignment.Center
                stringFormat.Alignment = StringAlignment.Center
                stringFormat.FormatFlags = StringFormatFlags.DirectionVertical
                graphic.DrawString(buttonString, HeaderFont, Brushes.Black, rect, stringFormat)
                stringFormat.Dispose()
            End If

            ' The control is cleared to BackColor first, so the margin strip around the copied
            ' bitmap shows that colour.
            pevent.Graphics.Clear(BackColor)
            pevent.Graphics.DrawImage(bitmap, New Point(Margin.Left, Margin.Top))
            graphic.Dispose()
            back.Dispose()
            bitmap.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' In control coordinates, the bitmap starts at Margin.Left and is Width - Margin.Horizontal
    ''' wide, so the button's x is Width - Margin.Right - HeaderHeight - _buttonMargin. With Width
    ''' 200, zero margins, header 24 and button margin 5, the square spans x 171 to 195 and y 0 to
    ''' 24.
    ''' </summary>
    Friend Function MouseOverButton(ByVal p As Point) As Boolean
        Return New Rectangle( _
          New Point(Width - HeaderHeight - _buttonMargin - Margin.Right, Margin.Top), _
          New Size(HeaderHeight, HeaderHeight)).Contains(p)
    End Function

    Friend Sub ChildControlLocationChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Late-bound, so sender must expose a Location property.
        Dim y As Integer = sender.Location.Y
        ' Keeps a child below the header: with header 24 and zero Padding and Margin, a child at Y
        ' 10 is moved to Y 25.
        If y < HeaderHeight + Padding.Top + Margin.Top Then y = HeaderHeight + Padding.Top + Margin.Top + 1

        sender.Location = New Point(sender.Location.X, y)
    End Sub

    ''' <summary>
    ''' In design mode the control always shows its full expanded height and raises no event, so the
    ''' designer can lay out children.
    ''' </summary>
    Protected Overridable Sub ChangeState()
        If Not DesignMode Then
            If State = (ExpanderStateEnum.Expanded) Then
                ' Setting Height fires Resize. Because _state is already updated, Expander_Resize
                ' stores the height only when expanding, so a collapse never overwrites
                ' _expandedHeight.
                Height = _expandedHeight
            Else
                ' The collapsed height is the header plus vertical margins, e.g. 24 + 0 = 24.
                Height = HeaderHeight + Margin.Vertical
            End If
            RaiseEvent ExpanderStateChanged(_state)
            Invalidate()
        Else
            Height = _expandedHeight
        End If
    End Sub

    ''' <summary>
    ''' Docked children are laid out in the content area below the header too.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayRectangle As Rectangle
        Get
            Return GetDisplayRectangle()
        End Get
    End Property

    Protected Friend Overridable Function GetDisplayRectangle() As Rectangle
        ' The content area starts 5 px below the header, inside Padding and Margin. Width 200,
        ' Height 150, header 24 and zero Padding and Margin give (0, 29), 199 by 120.
        Return New Rectangle( _
            New Point(Padding.Left + Margin.Left, HeaderHeight + 5 + Padding.Top + Margin.Top), _
            New Size(Width - Padding.Horizontal - Margin.Horizontal - 1, _
                Height - HeaderHeight - 5 - Padding.Vertical - Margin.Vertical - 1))
    End Function

    Protected Overrides Function CreateControlsInstance() As System.Windows.Forms.Control.ControlCollection
        ' The base Control calls this to build its Controls collection, so every added child goes
        ' through ExpanderControlCollection.
        Return New ExpanderControlCollection(Me)
    End Function

    Private Sub Expander_MarginChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MarginChanged
        Invalidate()
    End Sub

    Private Sub Expander_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        ' AndAlso skips the hit test while the button is hidden, so a hidden button cannot toggle
        ' the state.
        If _showButton AndAlso MouseOverButton(e.Location) Then
            Select Case State
                Case ExpanderStateEnum.Collapsed
                    State = ExpanderStateEnum.Expanded
                Case ExpanderStateEnum.Expanded
                    State = ExpanderStateEnum.Collapsed
            End Select
        End If
    End Sub

    Private Sub Expander_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If _showButton AndAlso MouseOverButton(e.Location) Then
            ' The hand cursor appears only over a visible button, using the same square as the
            ' click handler.
            Cursor = Cursors.Hand
        Else
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub Expander_PaddingChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PaddingChanged
        Invalidate()
    End Sub

    Private Sub Expander_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Tracks any resize made while expanded as the new height to restore after a later
        ' collapse.
        If State = ExpanderStateEnum.Expanded Then _expandedHeight = Size.Height
        ' Forces the parent to paint its pending invalid areas now, which matters when the height
        ' change uncovers part of the parent.
        If Not IsNothing(Parent) Then Parent.Update()
    End Sub

    Private Sub Expander_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' The paint bitmap is sized from Width and Height, so every size change needs a full
        ' repaint.
        Invalidate()
    End Sub
End Class
