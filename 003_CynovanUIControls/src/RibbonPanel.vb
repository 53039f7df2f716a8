Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Drawing.Design

<Designer(GetType(RibbonPanelDesigner))> _
<ToolboxBitmap(GetType(Ribbon), "ui-panel.png")> _
Partial Public Class RibbonPanel
    Inherits Control

    ''' <summary>
    ''' Background fill colour; BackColor reads and writes this brush instead of
    ''' Control.BackColor.
    ''' </summary>
    Private _backColorBrush As New SolidBrush(Color.White)
    Private _borderPen As New Pen(Brushes.Silver)
    Private _text As String = String.Empty
    Private _displayRectangle As Rectangle
    Private _titleForeColor As New SolidBrush(Color.DarkGray)
    Private _titleFont As New Font("Segoe UI", 9.75)
    Private _strFormat As New StringFormat
    Private _titleHeight As Integer = 20
    ''' <summary>
    ''' Button list kept by this panel. BoundsRibbonButtons assumes it is in the same order as
    ''' Controls.
    ''' </summary>
    Private _ribbonButtons As New RibbonButtonCollection(Me) ' stores of ribbon button
    ''' <summary>
    ''' Big and small counters are changed only by AddButton, RemoveButton and ClearAllButtons,
    ''' and must match the buttons held.
    ''' </summary>
    Private _ribbonButtonBigCount As Integer = 0 ' save count of Big type Button
    Private _ribbonButtonSmallCount As Integer = 0 ' save count of Small Type Button
    ''' <summary>
    ''' Zero means not calculated yet, or the panel is shorter than one 28 px row.
    ''' </summary>
    Private _maxButtonInColumn As Integer = 0
    Private _ribbonButtonBigWidth As Integer = 60

#Region "Property Hidden"
    ''' <summary>
    ''' Hidden from the property grid and never written to designer code. Placement comes from
    ''' Dock Left in the constructor, and width comes from PerformResize.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property Anchor As System.Windows.Forms.AnchorStyles
        Get
            Return MyBase.Anchor
        End Get
        Set(ByVal value As System.Windows.Forms.AnchorStyles)
            MyBase.Anchor = value
        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property BackgroundImage As System.Drawing.Image
        Get
            Return MyBase.BackgroundImage
        End Get
        Set(ByVal value As System.Drawing.Image)
            MyBase.BackgroundImage = value
        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property BackgroundImageLayout As System.Windows.Forms.ImageLayout
        Get
            Return MyBase.BackgroundImageLayout
        End Get
        Set(ByVal value As System.Windows.Forms.ImageLayout)
            MyBase.BackgroundImageLayout = value
        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property Dock As System.Windows.Forms.DockStyle
        Get
            Return MyBase.Dock
        End Get
        Set(ByVal value As System.Windows.Forms.DockStyle)
            MyBase.Dock = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowing auto-property with its own backing field. Assigning it through a RibbonPanel
    ''' reference does not move the control.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property Location As Point

    ''' <summary>
    ''' Shadowing auto-property as well. Setting it through a RibbonPanel reference does not
    ''' resize the control.
    ''' </summary>
    <Browsable(True)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public Shadows Property Size As Size

#End Region

    <Browsable(True)> _
    Public Shadows Property Text As String
        Get
            Return _text
        End Get
        Set(ByVal value As String)
            _text = value
            SetClientRectangle()
        End Set
    End Property

    <Browsable(True)> _
    Public Shadows Property BackColor As Color
        Get
            Return _backColorBrush.Color
        End Get
        Set(ByVal value As Color)
            _backColorBrush.Color = value
            Invalidate()
        End Set
    End Property

    <Browsable(True)> _
    Public Shadows Property Padding As Padding
        Get
            Return MyBase.Padding
        End Get
        Set(ByVal value As Padding)
            MyBase.Padding = value
            BoundsRibbonButtons()
        End Set
    End Property

    <Browsable(False)> _
    Public Overrides ReadOnly Property DisplayRectangle As System.Drawing.Rectangle
        Get
            ' Worked out lazily on first read if nothing has filled it yet.
            If _displayRectangle.IsEmpty Then
                SetClientRectangle()
            End If
            Return _displayRectangle
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property RibbonButtons As RibbonButtonCollection
        Get
            Return _ribbonButtons
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    <DefaultValue(60)> _
    Public ReadOnly Property MaxSmallButtonInColumn As Integer
        Get
            Return _maxButtonInColumn
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property BigButtonCount As Integer
        Get
            Return _ribbonButtonBigCount
        End Get
    End Property

    <Browsable(True)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    <DefaultValue(60)> _
    Public Property BigButtonWidth As Integer
        Get
            Return _ribbonButtonBigWidth
        End Get
        Set(ByVal value As Integer)
            _ribbonButtonBigWidth = value
            BoundsRibbonButtons()
        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SmallButtonCount As Integer
        Get
            Return _ribbonButtonSmallCount
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property RibbonButtonCount As Integer
        Get
            Return Controls.Count
        End Get
    End Property

    <Browsable(True)> _
    <DefaultValue(20)> _
    Public Property TitleHeight As Integer
        Get
            Return _titleHeight
        End Get
        Set(ByVal value As Integer)
            _titleHeight = value
            SetClientRectangle()
            BoundsRibbonButtons()
        End Set
    End Property

    <Browsable(True)> _
    <DefaultValue(GetType(Font), "Segoe UI, 9.75pt")> _
    Public Property TitleFont As Font
        Get
            Return _titleFont
        End Get
        Set(ByVal value As Font)
            _titleFont = value
        End Set
    End Property

    <Browsable(True)> _
    <DefaultValue(GetType(Color), "DarkGray")> _
    Public Property TitleForeColor As Color
        Get
            Return _titleForeColor.Color
        End Get
        Set(ByVal value As Color)
            _titleForeColor.Color = value
        End Set
    End Property

    <Browsable(True)> _
    <DefaultValue(GetType(Color), "Silver")> _
    Public Property BorderColor As Color
        Get
            Return _borderPen.Color
        End Get
        Set(ByVal value As Color)
            _borderPen.Color = value
            Invalidate()
        End Set
    End Property

    <Browsable(True)> _
    <DefaultValue(1)> _
    Public Property BorderWidh As Integer
        Get
            Return CInt(_borderPen.Width)
        End Get
        Set(ByVal value As Integer)
            ' Negative widths are stored as 0.
            If value < 0 Then
                value = 0
            End If
            _borderPen.Width = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Shadowing auto-property. The base MinimumSize is never set, so the width limit is
    ''' applied only inside PerformResize.
    ''' </summary>
    <Browsable(True)> _
    <DefaultValue(GetType(Size), "60,0")> _
    Public Shadows Property MinimumSize As Size

    ''' <summary>
    ''' An empty or Nothing title is left out of designer code.
    ''' </summary>
    Public Function ShouldSerializeText() As Boolean
        Return Not String.IsNullOrEmpty(Text)
    End Function

    ''' <summary>
    ''' Size is always written to designer code.
    ''' </summary>
    Public Function ShouldSerializeSize() As Boolean
        Return True
    End Function

    Public Sub New()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
                    ControlStyles.OptimizedDoubleBuffer Or _
                    ControlStyles.SupportsTransparentBackColor Or _
                    ControlStyles.UserPaint, True)
        Me.Dock = DockStyle.Left
        _strFormat.Alignment = StringAlignment.Center
        _strFormat.LineAlignment = StringAlignment.Far
        _strFormat.Trimming = StringTrimming.EllipsisCharacter
        _strFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
        Width = _ribbonButtonBigWidth
        ' MinimumSize.Height reads the shadowed property here, which is still 0.
        MinimumSize = New Size(_ribbonButtonBigWidth, Me.MinimumSize.Height)
    End Sub

    ''' <summary>
    ''' Draws into an off-screen bitmap the size of the control, then copies it onto the control
    ''' in one call.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(e)
        Dim bmp As New Bitmap(Me.Width, Me.Height)
        Dim bmpGR As Graphics = Graphics.FromImage(bmp)
        bmpGR.SmoothingMode = SmoothingMode.AntiAlias
        bmpGR.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

        Dim rect As New Rectangle(New Point(0, 0), New Size(bmp.Width, bmp.Height))
        bmpGR.FillRectangle(_backColorBrush, rect)
        Using backPen As New Pen(_backColorBrush)
            bmpGR.DrawRectangle(backPen, rect)
        End Using
        ' Right-edge separator, inset 6 px from the top and the bottom.
        bmpGR.DrawLine(_borderPen, rect.Right - 1, rect.Top + 6, rect.Right - 1, rect.Bottom - 6)

        ' Pintamos el titulo del owner
        If Not IsNothing(Text) Then
            ' The title sits in the bottom TitleHeight strip, centred and bottom-aligned,
            ' trimmed with an ellipsis and never wrapped.
            Dim rectTitle As New Rectangle(0, rect.Bottom - _titleHeight, rect.Width, _titleHeight)
            bmpGR.DrawString(Text, _titleFont, _titleForeColor, rectTitle, _strFormat)
        End If

        e.Graphics.DrawImage(bmp, New Point(0, 0))
        bmpGR.Dispose()
        bmp.Dispose()
    End Sub

    Protected Overrides Function CreateControlsInstance() As Control.ControlCollection
        Return New RibbonPanelControlCollection(Me)
    End Function

    ''' <summary>
    ''' Every entry in Controls is cast to RibbonButton, so any other control type throws
    ''' InvalidCastException. Types other than Big and Small get Rectangle.Empty.
    ''' </summary>
    Protected Overridable Function GetRibbonButtonRect(ByVal item As RibbonButton) As Rectangle
        If item.Type = RibbonButton.RibbonButtonType.Big Then
            ' Creamos el rectangulo y lo ajustamos al padding Owner 
            Dim count_tmp As Integer = 0 ' contador de los botones Big Hidden Para luego calcular mejor el Index
            For i As Integer = 0 To Controls.Count - 1
                ' Counts every hidden Big button with a lower index.
                If CType(Controls(i), RibbonButton).Type = RibbonButton.RibbonButtonType.Big And item.RibbonButtonIndex > CType(Controls(i), RibbonButton).RibbonButtonIndex And Not Controls(i).Visible Then
                    count_tmp += 1
                End If
            Next

            ' Example with width 60, index 3, one hidden before it and Padding.Left 0: x = 2 *
            ' 65 = 130.
            Dim xx As Integer = Padding.Left + ((item.RibbonButtonIndex - count_tmp) * (_ribbonButtonBigWidth + 5))
            Dim yy As Integer = Padding.Top
            Dim ww As Integer = _ribbonButtonBigWidth
            Dim hh As Integer = DisplayRectangle.Height - Padding.Top
            Return New Rectangle(xx, yy, ww, hh)
        ElseIf item.Type = RibbonButton.RibbonButtonType.Small Then

            ' solo calculamos 
            Dim column_index As Integer = 0
            ' If the row count is still 0, it is calculated now, but this call keeps column 0.
            If _maxButtonInColumn > 0 Then
                column_index = Math.Floor(item.RibbonButtonIndex / _maxButtonInColumn)
            Else
                CalcMaxRibbonButtonSmall()
            End If

            Dim count_tmp As Integer = 0
            For i As Integer = 0 To Controls.Count - 1

                If CType(Controls(i), RibbonButton).Type = RibbonButton.RibbonButtonType.Big And Not Controls(i).Visible Then
                    count_tmp += 1
                End If

            Next

            ' Small columns start after the visible big buttons. Each column is 165 px (160
            ' plus a 5 px gap), with a 5 px lead-in. Example: two visible 60 px big buttons,
            ' index 5, 3 rows: x = Padding.Left + 130 + 165 + 5 = Padding.Left + 300.
            Dim xx As Integer = Padding.Left + ((_ribbonButtonBigWidth + 5) * (_ribbonButtonBigCount - count_tmp)) + column_index * (160 + 5) + 5
            ' Rows are 28 px apart. Index 5 with 3 rows is row 2, so y = Padding.Top + 61.
            Dim yy As Integer = Padding.Top + 5 + ((item.RibbonButtonIndex - (column_index * _maxButtonInColumn)) * 28)
            Dim hh As Integer = 24
            Dim ww As Integer = 160
            Return New Rectangle(xx, yy, ww, hh)
        End If

    End Function

    Friend Function RibbonButtonRect(ByVal item As RibbonButton) As Rectangle
        Return GetRibbonButtonRect(item)
    End Function

    Friend Function GetRibbonButtons() As Control()
        Dim res(RibbonButtonCount - 1) As Control
        If RibbonButtonCount > 0 Then
            For i As Integer = 0 To RibbonButtonCount - 1
                res(i) = _ribbonButtons(i)
            Next
        End If
        Return res
    End Function

    ''' <summary>
    ''' Updates the type counter and listens for index changes before laying out again.
    ''' </summary>
    Friend Sub AddButton(ByVal item As RibbonButton)
        Select Case item.Type
            Case RibbonButton.RibbonButtonType.Big
                _ribbonButtonBigCount += 1
            Case RibbonButton.RibbonButtonType.Small
                _ribbonButtonSmallCount += 1
        End Select
        AddHandler item.RibbonButtonIndexChanged, AddressOf RibbonButtonIndexChangeHandler
        BoundsRibbonButtons()
    End Sub


    ''' <summary>
    ''' Stops listening before the same-type indexes above the removed button are shifted down.
    ''' Removing small index 2 from 0..4 turns 3 and 4 into 2 and 3.
    ''' </summary>
    Friend Sub RemoveButton(ByVal item As RibbonButton)
        RemoveHandler item.RibbonButtonIndexChanged, AddressOf RibbonButtonIndexChangeHandler
        Select Case item.Type
            Case RibbonButton.RibbonButtonType.Big
                _ribbonButtonBigCount -= 1
            Case RibbonButton.RibbonButtonType.Small
                _ribbonButtonSmallCount -= 1
        End Select

        For i As Integer = 0 To _ribbonButtons.Count - 1
            Dim btn As RibbonButton = _ribbonButtons(i)
            If btn.RibbonButtonIndex > item.RibbonButtonIndex And btn.Type = item.Type Then
                btn.ChangeRibbonButtonIndex(btn.RibbonButtonIndex - 1)
            End If
        Next
        ' Recalc the Bounds
        BoundsRibbonButtons()
    End Sub

    ''' <summary>
    ''' Resets the counters but does not lay out again, so the width stays as it was until the
    ''' next PerformResize.
    ''' </summary>
    Friend Sub ClearAllButtons()
        Controls.Clear()
        _ribbonButtonBigCount = 0
        _ribbonButtonSmallCount = 0
        Invalidate()
    End Sub

    ''' <summary>
    ''' Shifts the same-type buttons between the old and new index so indexes stay contiguous.
    ''' Moving 4 to 1 turns 1, 2, 3 into 2, 3, 4. Moving 1 to 3 turns 2, 3 into 1, 2. Reading
    ''' Handle creates each button's window handle if it has none yet.
    ''' </summary>
    Friend Sub RibbonButtonIndexChange(ByVal sender As RibbonButton, ByVal oldIndex As Integer, ByVal newIndex As Integer)
        For i As Integer = 0 To RibbonButtonCount - 1
            Dim btn As RibbonButton = _ribbonButtons(i)

            If newIndex < oldIndex Then
                If btn.Type = sender.Type And btn.Handle <> sender.Handle AndAlso btn.RibbonButtonIndex >= newIndex And btn.RibbonButtonIndex < oldIndex Then
                    btn.ChangeRibbonButtonIndex(btn.RibbonButtonIndex + 1)
                End If
            Else
                If btn.Type = sender.Type And btn.Handle <> sender.Handle AndAlso btn.RibbonButtonIndex <= newIndex And btn.RibbonButtonIndex > oldIndex Then
                    btn.ChangeRibbonButtonIndex(btn.RibbonButtonIndex - 1)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The order matters: the row count reads DisplayRectangle, and layout reads the row count.
    ''' PerformResize may set Width and raise Resize once more. The second pass gives the same
    ''' width, because width depends only on the counts and the height.
    ''' </summary>
    Private Sub RibbonPanel_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        SetClientRectangle()
        CalcMaxRibbonButtonSmall()
        BoundsRibbonButtons()
    End Sub

    ''' <summary>
    ''' The button area is the panel above the title strip. With no title there is no strip, so
    ''' the buttons get the full height. Example: height 98 and TitleHeight 20 give (0, 0, w, 78).
    ''' </summary>
    Private Sub SetClientRectangle()
        Dim titulo As Integer = If(String.IsNullOrEmpty(_text), 0, _titleHeight)
        _displayRectangle = New Rectangle(0, 0, Math.Max(0, Width), Math.Max(0, Height - titulo))
    End Sub

    Private Sub CalcMaxRibbonButtonSmall()
        ' Each 28 px row is a 24 px button plus a 4 px gap. A height of 84 gives 3 rows.
        _maxButtonInColumn = Math.Floor(DisplayRectangle.Height / 28)
    End Sub

#Region "Bounds and resize buttons"
    ''' <summary>
    ''' Width is the visible big buttons times (BigButtonWidth + 5), minus 4, plus 165 per small
    ''' column and 10. Example: two 60 px big buttons, 5 small, 3 rows: 126 + 2 * 165 + 10 =
    ''' 466. Hidden small buttons still count.
    ''' </summary>
    Public Sub PerformResize()
        ' verificamos el ancho del Owner Dependiendo de la cantidad de Botones
        ' sacamos la cantidad de columnas que van a tener los botones Permitidos
        Dim width As Integer = 0

        Dim count_tmp As Integer = 0
        For i As Integer = 0 To Controls.Count - 1

            If CType(Controls(i), RibbonButton).Type = RibbonButton.RibbonButtonType.Big And Not Controls(i).Visible Then
                count_tmp += 1
            End If

        Next
        ' With no visible big buttons this is -4, so the MinimumSize check sets the width.
        width = ((_ribbonButtonBigCount - count_tmp) * (_ribbonButtonBigWidth + 5)) - 4

        If _maxButtonInColumn > 0 And _ribbonButtonSmallCount > 0 Then
            ' calculamos la max cantidad de botones por columnas
            width += (Math.Ceiling(_ribbonButtonSmallCount / _maxButtonInColumn) * (165) + 10)
        End If
        If width < MinimumSize.Width Then
            Me.Width = MinimumSize.Width
        Else
            Me.Width = width
        End If
        Invalidate()
    End Sub

    ''' <summary>
    ''' Places Controls(i) at the rectangle for _ribbonButtons(i). Passing False only repaints
    ''' and leaves the width alone.
    ''' </summary>
    Private Sub BoundsRibbonButtons(Optional ByVal resize As Boolean = True)
        For i As Integer = 0 To RibbonButtonCount - 1
            Dim btnRect As Rectangle = GetRibbonButtonRect(_ribbonButtons(i))
            Controls(i).Location = btnRect.Location
            Controls(i).Size = btnRect.Size
        Next
        If resize Then
            PerformResize()
        Else
            Invalidate()
        End If
    End Sub

    Private Sub RibbonButtonIndexChangeHandler(ByVal sender As RibbonButton, ByVal oldIndex As Integer, ByVal newIndex As Integer)

        ' Rearrenge todos los botones
        BoundsRibbonButtons()
    End Sub
#End Region
End Class
