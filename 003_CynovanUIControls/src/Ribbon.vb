' Implements a Windows Forms tab strip. It draws an optional menu button and a row of text headers
' across the top, with a bordered page area below that hosts RibbonTabpage children. Only the
' selected page is shown. RibbonControlCollection replaces the control's child list, so each added
' or removed page passes through AddPage or Remove, which keep _tabPageCount and _selectedIndex in
' step. ChangeSelectedIndex funnels every selection change through UpdateSelectedTab and the two
' selection events. Header and button geometry is not stored: GetButtonRect and GetTabRect
' recompute it from text measurements whenever painting or hit-testing needs it.
' RibbonButtonCollection is a separate IList view over a RibbonPanel's child controls that admits
' only RibbonButton items.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel.Design
Imports System.Drawing.Text


<System.Drawing.ToolboxBitmap(GetType(Ribbon), "ui-tab-content.png"), System.ComponentModel.Designer(GetType(RibbonDesigner))> _
Partial Public Class Ribbon
    Inherits System.Windows.Forms.Control

    ''' <summary>
    ''' Fills both the page area and the selected header, so the selected tab looks joined to its
    ''' page.
    ''' </summary>
    Dim _backColor As SolidBrush
    Dim _borderPen As Pen
    Dim _borderStyle As System.Windows.Forms.BorderStyle
    Dim _strFormat As StringFormat

    ''' <summary>
    ''' Only the Horizontal sum is read, for header and button widths; header height is always
    ''' _tabsHeight.
    ''' </summary>
    Dim _tabTextPadding As Padding
    Dim _firstTabMargin As Integer
    Dim _tabsMargin As Integer
    Dim _tabsHeight As Integer
    ''' <summary>
    ''' The area that every page is sized to, computed by SetClientRectangle from the size, Padding
    ''' and _tabsHeight.
    ''' </summary>
    Dim _displayRectangle As Rectangle

    Dim _buttonBackColor As SolidBrush
    Dim _buttonVisible As Boolean
    Dim _buttonImage As Image
    Dim _buttonSize As Size
    Dim _buttonMinWidth As Integer
    Dim _buttonText As String

    ''' <summary>
    ''' Set to white in the constructor and used for the button caption.
    ''' </summary>
    Dim _buttonForeColor As SolidBrush
    Dim _headerSelectedForeColor As SolidBrush
    Dim _headerEnabledForeColor As SolidBrush
    Dim _headerDisabledForeColor As SolidBrush
    Dim _tabPagesCollection As RibbonTabPageCollection
    ''' <summary>
    ''' -1 means no page is selected; otherwise it is a position in _tabPagesCollection.
    ''' </summary>
    Dim _selectedIndex As Integer
    ''' <summary>
    ''' The page count is kept here, apart from the child list, and is updated by AddPage, Remove
    ''' and RemoveAllTabs. Painting and hit-testing loop over this value.
    ''' </summary>
    Dim _tabPageCount As Integer

    ''' <summary>
    ''' Raised by ChangeSelectedIndex only when the index really changes; either index may be -1.
    ''' </summary>
    Public Event SelectedIndexChanged(sender As Object, oldIndex As Integer, newIndex As Integer)
    ''' <summary>
    ''' Raised right after SelectedIndexChanged; the tab argument is Nothing when the new index is
    ''' -1.
    ''' </summary>
    Public Event SelectedTabChange(sender As Object, selectab As RibbonTabpage)
    Public Event RibbonButtonClick(sender As Object)

    ''' <summary>
    ''' Shadows the base Font, and its backing field is set in the constructor; every header and
    ''' button string is drawn and measured with this Font.
    ''' </summary>
    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(GetType(Font), "Segoe UI, 9.75pt")> _
    Public Shadows Property Font As Font

    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(1)> _
    Public Overrides Property Dock As DockStyle
        Get
            Return MyBase.Dock
        End Get
        Set(value As DockStyle)
            MyBase.Dock = value
        End Set
    End Property

    ''' <summary>
    ''' The brush changes color in place, so painting picks up the new value without a new brush.
    ''' </summary>
    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(GetType(Color), "88, 154, 219")> _
    Public Property HeaderSelectedForeColor As Color
        Get
            Return _headerSelectedForeColor.Color
        End Get
        Set(value As Color)
            _headerSelectedForeColor.Color = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(GetType(Color), "Black")> _
    Public Property HeaderEnabledForeColor As Color
        Get
            Return _headerEnabledForeColor.Color
        End Get
        Set(value As Color)
            _headerEnabledForeColor.Color = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(GetType(Color), "Silver")> _
    Public Property HeaderDisabledForeColor As Color
        Get
            Return _headerDisabledForeColor.Color
        End Get
        Set(value As Color)
            _headerDisabledForeColor.Color = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Button widths below this value are raised to it before TabTextPadding.Horizontal is added
    ''' (see GetButtonRect).
    ''' </summary>
    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(24)> _
    Public Property ButtonMinWidth As Integer
        Get
            Return _buttonMinWidth
        End Get
        Set(value As Integer)
            _buttonMinWidth = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property ButtonVisible As Boolean
        Get
            Return _buttonVisible
        End Get
        Set(value As Boolean)
            _buttonVisible = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue("MENU")> _
    Public Property ButtonText As String
        Get
            Return _buttonText
        End Get
        Set(value As String)
            _buttonText = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(GetType(Color), "88, 154, 219")> _
    Public Property ButtonColor As Color
        Get
            Return _buttonBackColor.Color
        End Get
        Set(value As Color)
            _buttonBackColor.Color = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Drawn only when ButtonText is empty, because OnPaint checks the text first.
    ''' </summary>
    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(GetType(Image), Nothing)> _
    Public Property ButtonImage As Image
        Get
            Return _buttonImage
        End Get
        Set(value As Image)
            _buttonImage = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Nothing when no page is selected.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property SelectedTab As RibbonTabpage
        Get
            If Not _selectedIndex = -1 Then
                Return Me.TabPages(_selectedIndex)
            Else
                Return Nothing
            End If
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property TabPagesCount As Integer
        Get
            Try
                Return _tabPageCount
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Rectangle.IsEmpty holds only when location and size are all zero, so the lazy recompute runs
    ''' only while no layout has produced a non-zero value.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Overrides ReadOnly Property DisplayRectangle As Rectangle
        Get
            If _displayRectangle.IsEmpty Then SetClientRectangle()
            Return _displayRectangle
        End Get
    End Property

    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DefaultValue(-1)> _
    Public ReadOnly Property SelectedIndex As Integer
        Get
            Return _selectedIndex
        End Get
    End Property

    ''' <summary>
    ''' Negative values clamp to 0. The page area starts below this height, so a change calls
    ''' SetClientRectangle to resize the pages.
    ''' </summary>
    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(30)> _
    Public Property TabsHeight As Integer
        Get
            Return _tabsHeight
        End Get
        Set(value As Integer)
            If value < 0 Then value = 0
            _tabsHeight = value
            SetClientRectangle()
        End Set
    End Property

    ''' <summary>
    ''' Only header positions depend on this margin, so repainting is enough and pages keep their
    ''' bounds.
    ''' </summary>
    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(5)> _
    Public Property TabsMargin As Integer
        Get
            Return _tabsMargin
        End Get
        Set(value As Integer)
            If value < 0 Then value = 0
            _tabsMargin = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(GetType(Padding), "10,4,10,4")> _
    Public Property TabTextPadding As Padding
        Get
            Return _tabTextPadding
        End Get
        Set(value As Padding)
            _tabTextPadding = value
            Invalidate()
        End Set
    End Property


    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(5)> _
    Public Property FirstTabMargin As Integer
        Get
            Return _firstTabMargin
        End Get
        Set(value As Integer)
            _firstTabMargin = value
            Invalidate()
        End Set
    End Property
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property TabPages As RibbonTabPageCollection
        Get
            Return _tabPagesCollection
        End Get
    End Property


    ''' <summary>
    ''' Not marked Overrides, so this property hides the base BackColor; the control paints with its
    ''' own brush.
    ''' </summary>
    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(GetType(Color), "White")> _
    Public Property BackColor As Color
        Get
            Return _backColor.Color
        End Get
        Set(value As Color)
            _backColor.Color = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(GetType(Color), "Silver")> _
    Public Property BorderColor As Color
        Get
            Return _borderPen.Color
        End Get
        Set(value As Color)
            _borderPen.Color = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Pen.Width is a Single, and the getter converts it to Integer. Values below 1 clamp to 1.
    ''' </summary>
    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(1)> _
    Public Property BorderWidth As Integer
        Get
            Return _borderPen.Width
        End Get
        Set(value As Integer)
            If value < 1 Then value = 1
            _borderPen.Width = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(1)> _
    Public Property BorderStyle As System.Windows.Forms.BorderStyle
        Get
            Return _borderStyle
        End Get
        Set(value As System.Windows.Forms.BorderStyle)
            _borderStyle = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Changing padding moves the page area, so the pages are laid out again.
    ''' </summary>
    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(GetType(Padding), "3,8,3,3")> _
    Public Overloads Property Padding As Padding
        Get
            Return MyBase.Padding
        End Get
        Set(value As Padding)
            MyBase.Padding = value
            SetClientRectangle()
        End Set
    End Property

#Region " Public Methods "

    ''' <summary>
    ''' Each GetTabRect call measures every earlier header again, so a scan over n tabs does about n
    ''' squared measurements. Returns the first header containing the point, or -1.
    ''' </summary>
    Public Function GetTabIndexAtPoint(point As Point) As Integer
        If Me.TabPagesCount > 0 Then
            For i As Integer = 0 To Me.TabPagesCount - 1
                If GetTabRect(i).Contains(point) Then Return i
            Next
            Return -1
        Else : Return -1
        End If
    End Function
    ''' <summary>
    ''' Wraps around: with 3 tabs and index 2 the next is 0. With no selection (-1) the first tab is
    ''' chosen, because -1 &lt; 2.
    ''' </summary>
    Public Sub SelectNextTab()
        If Me.TabPagesCount > 0 Then
            If _selectedIndex < Me.TabPagesCount - 1 Then
                ChangeSelectedIndex(_selectedIndex + 1)
            Else : ChangeSelectedIndex(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wraps around: index 0 goes to the last tab. With no selection (-1) the last tab is chosen
    ''' too, because -1 is not &gt; 0.
    ''' </summary>
    Public Sub SelectPrevTab()
        If Me.TabPagesCount > 0 Then
            If _selectedIndex > 0 Then
                ChangeSelectedIndex(_selectedIndex - 1)
            Else : ChangeSelectedIndex(Me.TabPagesCount - 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' An index outside 0 to count-1 changes nothing, and the exception is caught inside the
    ''' method, so the caller sees no error.
    ''' </summary>
    Public Sub ChangeSelectedIndexTo(index As Integer)
        Try
            If index >= 0 And index < Me.TabPagesCount Then
                ChangeSelectedIndex(index)
            Else
                Throw New ArgumentOutOfRangeException("El indice especificado no es valido")
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

    Public Sub New()
        MyBase.New()

        ' Sets the backing field of the shadowing Font property.
        _Font = New System.Drawing.Font("Segoe UI", 9.75)

        _backColor = New SolidBrush(Drawing.Color.White)
        _borderPen = New Pen(Color.Silver)

        _headerSelectedForeColor = New SolidBrush(Color.FromArgb(88, 154, 219))
        _headerEnabledForeColor = New SolidBrush(Drawing.Color.Black)
        _headerDisabledForeColor = New SolidBrush(Drawing.Color.Silver)
        _tabTextPadding = New Padding(10, 4, 10, 4)
        _tabsMargin = 5
        _firstTabMargin = 5
        ' _tabsHeight must be set before the Padding assignment below, because that setter runs
        ' SetClientRectangle, which reads it.
        _tabsHeight = 30

        _buttonBackColor = New SolidBrush(Color.FromArgb(88, 154, 219))
        _buttonVisible = True
        _buttonText = "MENÚ"
        _buttonForeColor = New SolidBrush(Color.White)
        _buttonMinWidth = 24

        _tabPageCount = 0

        ' Created before the Padding assignment, so SetClientRectangle has a collection when it
        ' loops; the count is still 0 there.
        _tabPagesCollection = New RibbonTabPageCollection(Me)

        Padding = New Padding(3, 8, 3, 3)
        DoubleBuffered = True
        ' Makes a resize repaint the whole control, since header and border positions depend on
        ' the size.
        Me.ResizeRedraw = True

        _selectedIndex = -1

        ' One shared format centers the button caption and every header in its rectangle, on a
        ' single line.
        _strFormat = New StringFormat(StringFormatFlags.NoWrap)
        _strFormat.Alignment = StringAlignment.Center
        _strFormat.LineAlignment = StringAlignment.Center

    End Sub

    ''' <summary>
    ''' Routes every Controls.Add and Remove through RibbonControlCollection, so only RibbonTabpage
    ''' children are accepted and the page count and selection stay in step.
    ''' </summary>
    Protected Overrides Function CreateControlsInstance() As System.Windows.Forms.Control.ControlCollection
        Return New RibbonControlCollection(Me)
    End Function

    ''' <summary>
    ''' Composes the background off-screen. First it copies the parent's appearance under the
    ''' control, then it fills and borders the page area from TabsHeight down. Example: at 1298 x
    ''' 147 with TabsHeight 30 the framed rectangle is (0, 30, 1297, 116). The -1 keeps the right
    ''' and bottom border strokes inside the bitmap.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(pevent As PaintEventArgs)
        Dim bmp As New Bitmap(Me.Width, Me.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.SmoothingMode = SmoothingMode.HighQuality
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        Dim rect As New Rectangle(New Point, bmp.Size)
        PaintTransparentBackground(g, rect)

        rect = New Rectangle(New Point(0, Me.TabsHeight), New Size(bmp.Width - 1, bmp.Height - _tabsHeight - 1))
        g.FillRectangle(_backColor, rect)
        g.DrawRectangle(_borderPen, rect)

        ' Copies the finished bitmap to the screen in one draw; both GDI objects are released
        ' right after.
        pevent.Graphics.DrawImage(bmp, New Point)
        g.Dispose()
        bmp.Dispose()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.HighQuality
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit

        ' Caption text takes precedence over the image. The image is drawn at a fixed 20 x 20,
        ' centered in the button.
        If _buttonVisible Then
            Dim rect As Rectangle = GetButtonRect(g)
            g.FillRectangle(_buttonBackColor, rect)

            If Not String.IsNullOrEmpty(_buttonText) Then
                g.DrawString(_buttonText, Font, _buttonForeColor, rect, _strFormat)
            ElseIf Not IsNothing(_buttonImage) Then
                ' The / operator divides as floating point, and the result is rounded when
                ' converted to Integer. For an image-only button of 44 x 30 at x 5, the image
                ' lands at (17, 5).
                Dim p As Point = New Point(rect.X + (rect.Width - 20) / 2, rect.Y + (rect.Height - 20) / 2)
                g.DrawImage(_buttonImage, New Rectangle(p, New Size(20, 20)))
            End If
        End If

        For i As Integer = 0 To _tabPageCount - 1
            Dim page As RibbonTabpage = _tabPagesCollection.Item(i)
            Dim rect As Rectangle = GetTabRect(i, g)

            ' The selected header is outlined on three sides. Its bottom edge at y = TabsHeight
            ' lies on the page area's top border, and redrawing it in the page color erases that
            ' stretch, so the tab opens into its page.
            If _selectedIndex = i Then

                g.FillRectangle(_backColor, rect)
                g.DrawLine(_borderPen, rect.Left, rect.Bottom, rect.Left, rect.Top)
                g.DrawLine(_borderPen, rect.Left, rect.Top, rect.Right, rect.Top)
                g.DrawLine(_borderPen, rect.Right, rect.Top, rect.Right, rect.Bottom)
                Using p As New Pen(_backColor)
                    g.DrawLine(p, rect.Left, rect.Bottom, rect.Right, rect.Bottom)
                End Using

                g.DrawString(page.Text, Font, _headerSelectedForeColor, rect, _strFormat)

            Else

                ' Unselected headers take the parent's back color so they blend with the
                ' surroundings, and they keep a bottom border line under them.
                If Not IsNothing(Parent) Then
                    Using b As New SolidBrush(Parent.BackColor)
                        g.FillRectangle(b, rect)
                    End Using
                Else
                    g.FillRectangle(_backColor, rect)
                End If
                g.DrawLine(_borderPen, rect.Left, rect.Bottom, rect.Right, rect.Bottom)
                g.DrawString(page.Text, Font, If(page.Enabled, _headerEnabledForeColor, _headerDisabledForeColor), rect, _strFormat)

            End If
        Next
    End Sub

    ''' <summary>
    ''' Header layout is relative: the first header follows the button, or FirstTabMargin when the
    ''' button is hidden, and each later header starts TabsMargin after the previous one. The
    ''' Graphics passed down the recursion is reused, and only the call that created it disposes it.
    ''' Example: button right edge 49, margin 5, text width 40.3 with padding 10+10 gives (54, 0,
    ''' 61, 30), and the next header starts at 120.
    ''' </summary>
    Friend Function GetTabRect(index As Integer, Optional g As Graphics = Nothing) As Rectangle
        Dim r As RibbonTabpage = _tabPagesCollection.Item(index)

        Dim ownsG As Boolean = IsNothing(g)
        If ownsG Then g = CreateGraphics()

        Dim sz As SizeF = g.MeasureString(r.Text, Font)

        Dim rr As New Rectangle(New Point(), New Size(Math.Ceiling(sz.Width) + _tabTextPadding.Horizontal, _tabsHeight))
        If index = 0 Then
            If _buttonVisible Then
                Dim br As Rectangle = GetButtonRect(g)
                rr.Location = New Point(br.Right + _tabsMargin, 0)
            Else
                rr.Location = New Point(_firstTabMargin, 0)
            End If
        Else
            Dim brr As Rectangle = GetTabRect(index - 1, g)
            rr.Location = New Point(brr.Right + _tabsMargin, 0)
        End If

        If ownsG Then g.Dispose()
        Return rr
    End Function

    ''' <summary>
    ''' Width is the larger of the truncated text width and ButtonMinWidth, plus the horizontal text
    ''' padding, at x FirstTabMargin. Example: text 38.7 wide gives 38 + 20 = 58; empty text gives
    ''' 24 + 20 = 44.
    ''' </summary>
    Friend Function GetButtonRect(Optional g As Graphics = Nothing) As Rectangle
        Dim ownsG As Boolean = IsNothing(g)
        If ownsG Then g = CreateGraphics()

        Dim sz As New Size(0, 0)

        If Not String.IsNullOrEmpty(_buttonText) Then
            Dim sz2 As SizeF = g.MeasureString(_buttonText, Font)
            sz = sz2.ToSize()
        End If

        Dim rr As Rectangle
        If sz.Width < _buttonMinWidth Then
            rr = New Rectangle(New Point(), New Size(_buttonMinWidth + _tabTextPadding.Horizontal, _tabsHeight))
        Else
            rr = New Rectangle(New Point(), New Size(sz.Width + _tabTextPadding.Horizontal, _tabsHeight))
        End If

        rr.Location = New Point(_firstTabMargin, 0)

        If ownsG Then g.Dispose()
        Return rr
    End Function

    Friend Function GetRibbonTabpages() As RibbonTabpage()
        ' With no pages the upper bound is -1, which declares an empty array.
        Dim ttp(_tabPageCount - 1) As RibbonTabpage
        If TabPagesCount > 0 Then
            For i As Integer = 0 To TabPagesCount - 1
                ttp(i) = _tabPagesCollection.Item(i)
            Next
        End If
        Return ttp
    End Function

    ''' <summary>
    ''' Called after the page has joined the child list, so IndexOf finds it. The count is raised
    ''' first so that painting and UpdateSelectedTab include the new page, which then becomes the
    ''' selection.
    ''' </summary>
    Friend Sub AddPage(page As RibbonTabpage)
        _tabPageCount += 1
        ChangeSelectedIndex(_tabPagesCollection.IndexOf(page))
    End Sub

    ''' <summary>
    ''' After the children are cleared, the count and the selection are reset to none whatever the
    ''' individual removals did.
    ''' </summary>
    Friend Sub RemoveAllTabs()
        Me.Controls.Clear()
        _tabPageCount = 0
        ChangeSelectedIndex(-1)
    End Sub

    ''' <summary>
    ''' Selection falls back to the first page, or to none. When index 0 was already selected,
    ''' ChangeSelectedIndex does nothing, so UpdateSelectedTab is called to refresh visibility
    ''' anyway.
    ''' </summary>
    Friend Sub Remove(page As RibbonTabpage)
        _tabPageCount -= 1
        If Me.TabPagesCount = 0 Then
            ChangeSelectedIndex(-1)
        Else
            ChangeSelectedIndex(0)
        End If
        UpdateSelectedTab()
    End Sub

    ''' <summary>
    ''' Performs no range check; callers pass a valid position or -1. The field and page visibility
    ''' are updated before the events fire, so handlers already see the new SelectedTab on screen.
    ''' </summary>
    Friend Sub ChangeSelectedIndex(index As Integer)
        If Not _selectedIndex = index Then
            Dim oldIndex As Integer = _selectedIndex
            _selectedIndex = index
            UpdateSelectedTab()
            RaiseEvent SelectedIndexChanged(Me, oldIndex, index)
            RaiseEvent SelectedTabChange(Me, SelectedTab)
        End If
    End Sub

    ''' <summary>
    ''' Shows only the selected page and gives each page the current page area. With no selection
    ''' the pages keep their visibility, and only a repaint happens.
    ''' </summary>
    Protected Sub UpdateSelectedTab()
        If Not _selectedIndex = -1 Then
            For i As Integer = 0 To TabPages.Count - 1
                TabPages.Item(i).Visible = (i = _selectedIndex)
                TabPages.Item(i).Bounds = DisplayRectangle
            Next
        End If
        Invalidate()
    End Sub

    ''' <summary>
    ''' Only left clicks on a header change the selection; a left click on the shown menu button
    ''' raises RibbonButtonClick. A click anywhere else leaves the selection as it is.
    ''' </summary>
    Private Sub Ribbon_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim index As Integer = GetTabIndexAtPoint(e.Location)
            If index > -1 Then
                ChangeSelectedIndex(index)
            End If
            ' The first header starts at or after the button's right edge, and Contains excludes
            ' that edge, so a click fires at most one of the header change and this event.
            If _buttonVisible AndAlso GetButtonRect().Contains(e.Location) Then RaiseEvent RibbonButtonClick(Me)
        End If
    End Sub

    ''' <summary>
    ''' The hand cursor appears over headers only, not over the menu button.
    ''' </summary>
    Private Sub Ribbon_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim index As Integer = GetTabIndexAtPoint(e.Location)
        If Not index = -1 Then
            Cursor = Cursors.Hand
        Else
            Cursor = DefaultCursor
        End If

        ' Processes pending window messages on each mouse move before returning.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Keeps pages sized to the new page area.
    ''' </summary>
    Private Sub Ribbon_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        SetClientRectangle()
    End Sub

    ''' <summary>
    ''' The page area lies below the tab row, inside Padding, and is never negative (the
    ''' constructor runs this at size 0). Example: 1298 x 147 with TabsHeight 30 and Padding
    ''' 3,8,3,3 gives (3, 38, 1292, 106). The pages take the field directly, so the DisplayRectangle
    ''' getter is not entered again from here.
    ''' </summary>
    Private Sub SetClientRectangle()
        _displayRectangle = New Rectangle(Padding.Left, _tabsHeight + Padding.Top, _
                                          Math.Max(0, Width - Padding.Horizontal), _
                                          Math.Max(0, Height - _tabsHeight - Padding.Vertical))
        For i As Integer = 0 To TabPagesCount - 1
            TabPages.Item(i).Bounds = _displayRectangle
        Next
        Invalidate()
    End Sub

    ''' <summary>
    ''' Draws the parent's background and its own paint into this graphics, so the control looks
    ''' transparent over the parent. Sibling controls are not drawn. Example: at Location (12, 40)
    ''' the clip becomes (12, 40, W, H) in parent coordinates, and the translation moves that point
    ''' back to (0, 0).
    ''' </summary>
    Private Sub PaintTransparentBackground(graphics As Graphics, clipRect As Rectangle)
        graphics.Clear(Color.Transparent)
        If Parent IsNot Nothing Then
            clipRect.Offset(Location)
            Dim e As New PaintEventArgs(graphics, clipRect)
            Dim state As GraphicsState = graphics.[Save]()
            graphics.SmoothingMode = SmoothingMode.HighSpeed
            Try
                graphics.TranslateTransform(-Location.X, -Location.Y)
                InvokePaintBackground(Parent, e)
                InvokePaint(Parent, e)
            Finally
                ' Restores the saved transform and smoothing so later drawing on the bitmap uses
                ' control coordinates. clipRect is a structure passed by value, so the offset back
                ' changes only the local copy.
                graphics.Restore(state)
                clipRect.Offset(-Location.X, -Location.Y)

            End Try
        End If
    End Sub
End Class

''' <summary>
''' An IList view over a RibbonPanel's child controls. Adding, inserting, setting and lookups
''' require a RibbonButton, while Count and indexing read the child list directly.
''' </summary>
Public Class RibbonButtonCollection
    Implements System.Collections.IList, System.Collections.IEnumerable, System.Collections.ICollection

    Protected Property Owner As RibbonPanel

    Public Sub New(owner As RibbonPanel)
        Me.Owner = owner
    End Sub

    Public Sub CopyTo(array As System.Array, index As Integer) Implements System.Collections.ICollection.CopyTo
        If MyClass.Count > 0 Then System.Array.Copy(Me.Owner.GetRibbonButtons(), 0, array, index, MyClass.Count)
    End Sub

    Public ReadOnly Property Count As Integer Implements System.Collections.ICollection.Count
        Get
            ' Counts all of the owner's child controls.
            Return Me.Owner.Controls.Count
        End Get
    End Property

    Public ReadOnly Property IsSynchronized As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SyncRoot As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Me.Owner.GetRibbonButtons.GetEnumerator
    End Function

    ''' <summary>
    ''' ControlCollection.Add appends, so the new item's index is the last one.
    ''' </summary>
    Public Function Add(value As Object) As Integer Implements System.Collections.IList.Add
        If Not TypeOf value Is RibbonButton Then Throw New ArgumentException("Este control solo puede contener controles que implementen la interfaz IRibbonButton")
        Me.Owner.Controls.Add(DirectCast(value, System.Windows.Forms.Control))
        Return MyClass.Count - 1
    End Function

    Public Sub Clear() Implements System.Collections.IList.Clear
        Me.Owner.ClearAllButtons()
    End Sub

    Public Function Contains(value As Object) As Boolean Implements System.Collections.IList.Contains
        If Not TypeOf value Is RibbonButton Then Throw New ArgumentException("Este control solo puede contener controles que implementen la interfaz IRibbonButton")
        Return Me.Owner.Controls.Contains(DirectCast(value, System.Windows.Forms.Control))
    End Function

    Public Function IndexOf(value As Object) As Integer Implements System.Collections.IList.IndexOf
        If Not TypeOf value Is RibbonButton Then Throw New ArgumentException("Este control solo puede contener controles que implementen la interfaz IRibbonButton")
        Return Me.Owner.Controls.IndexOf(DirectCast(value, System.Windows.Forms.Control))
    End Function

    ''' <summary>
    ''' Appends first, then SetChildIndex moves the item to the requested position.
    ''' </summary>
    Public Sub Insert(index As Integer, value As Object) Implements System.Collections.IList.Insert
        If Not TypeOf value Is RibbonButton Then Throw New ArgumentException("Este control solo puede contener controles que implementen la interfaz IRibbonButton")
        Me.Add(value)
        Me.Owner.Controls.SetChildIndex(DirectCast(value, System.Windows.Forms.Control), index)
    End Sub

    Public ReadOnly Property IsFixedSize As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsReadOnly As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            Return False
        End Get
    End Property

    Default Public Property Item(index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return Me.Owner.Controls.Item(index)
        End Get
        Set(value As Object)
            If Not TypeOf value Is RibbonButton Then Throw New ArgumentException("Este control solo puede contener controles que implementen la interfaz IRibbonButton")
            Me.RemoveAt(index)
            Me.Insert(index, value)
        End Set
    End Property

    Public Sub Remove(value As Object) Implements System.Collections.IList.Remove
        Me.Owner.Controls.Remove(DirectCast(value, System.Windows.Forms.Control))
    End Sub

    Public Sub RemoveAt(index As Integer) Implements System.Collections.IList.RemoveAt
        Me.Remove(Me.Item(index))
    End Sub
End Class

''' <summary>
''' The child list for Ribbon. It accepts only RibbonTabpage and tells the owner of every page added
''' or removed.
''' </summary>
Public Class RibbonControlCollection
    Inherits System.Windows.Forms.Control.ControlCollection

    Protected Property Owner As Ribbon

    Public Sub New(owner As Ribbon)
        MyBase.New(owner)
        Me.Owner = owner
    End Sub

    Public Overrides Sub Add(value As System.Windows.Forms.Control)
        Dim ttp As RibbonTabpage = TryCast(value, RibbonTabpage)
        If IsNothing(ttp) Then Throw New ArgumentException("Only RibbonTabpage controls can be hosted in this control.")
        ' The page is hidden and sized before it joins the list, so it never appears at a wrong
        ' size. AddPage then selects it, which shows it.
        ttp.Visible = False
        ttp.Bounds = Owner.DisplayRectangle

        MyBase.Add(ttp)
        Me.Owner.AddPage(ttp)
    End Sub

    Public Overrides Sub Remove(value As System.Windows.Forms.Control)
        Dim ttp As RibbonTabpage = TryCast(value, RibbonTabpage)
        If IsNothing(ttp) Then Throw New ArgumentException("RibbonControlCollection: Only RibbonTabpage controls can be remove from this control.")

        ' The page leaves the child list before Owner.Remove adjusts the count and selection.
        MyBase.Remove(ttp)
        Me.Owner.Remove(ttp)
    End Sub

End Class
