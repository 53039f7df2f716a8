''' <summary>
''' Label that paints itself into an off-screen bitmap: it fills the whole area with the parent's
''' back colour, traces a rounded rectangle in its own BackColor, fills that shape only for
''' Style.Fill, then draws the text and copies the bitmap to the screen. Setting Radius, TopMargin
''' or the style triggers a repaint.
''' </summary>
Public Class LabelRedondeada
	Inherits Label

    Public Enum Style
        Fill
        ThinLine
        ' Names used by the designers of other projects for the same two looks.
        RoundRect = Fill
        BordeCompleto = ThinLine
    End Enum

    Private _borderStyle As Style
    Private _topMarg As Integer
    Private _radius As Integer
    ''' <summary>
    ''' Kept in step with _radius by the Radius setter; OnPaint uses it as the box for every corner
    ''' arc.
    ''' </summary>
    Private radiusSize As Size

    Public Property BorderStyleLabelRedondeada() As Style
        Get
            Return _borderStyle
        End Get
        Set(ByVal value As Style)
            _borderStyle = value
            Me.Invalidate()
        End Set
    End Property

    Public Property TopMargin() As Integer
        Get
            Return _topMarg
        End Get
        Set(ByVal value As Integer)

            _topMarg = value
            Me.Invalidate()
        End Set
    End Property

    Public Property Radius() As Integer
        Get
            Return _radius
        End Get
        Set(ByVal value As Integer)
            ' The corner arcs are drawn in a Radius x Radius box.
            _radius = value
            radiusSize = New Size(value, value)
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        Dim bm As New Bitmap(Me.Width, Me.Height)
        Dim g As Graphics = Graphics.FromImage(bm)

        g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

        Dim rect As New Rectangle(New Point(), bm.Size)
        ' Painting the parent's colour first makes the area outside the rounded corners match the
        ' surface the label sits on; with no parent it falls back to white.
        If Not IsNothing(Me.Parent) Then
            Using parentBrush As New SolidBrush(Me.Parent.BackColor), parentPen As New Pen(Me.Parent.BackColor)
                g.FillRectangle(parentBrush, rect)
                g.DrawRectangle(parentPen, rect)
            End Using
        Else
            g.FillRectangle(Brushes.White, rect)
            g.DrawRectangle(Pens.White, rect)
        End If


        Dim path As New Drawing2D.GraphicsPath()
        path.StartFigure()
        path.AddArc(New Rectangle(New Point(), radiusSize), 180, 90)
        ' Right and bottom coordinates are pulled in by 1 pixel so the outline lands on the last
        ' pixel column and row of the bitmap instead of just outside it.
        path.AddLine(Radius, 0, (rect.Right - Radius) - 1, 0)
        path.AddArc(New Rectangle(New Point(rect.Right - Radius - 1, 0), radiusSize), -90, 90)
        path.AddLine(rect.Right - 1, Radius, rect.Right - 1, (rect.Bottom - Radius) - 1)
        path.AddArc(New Rectangle(New Point((rect.Right - Radius) - 1, (rect.Bottom - Radius) - 1), radiusSize), 0, 90)
        path.AddLine((rect.Right - Radius) - 1, rect.Bottom - 1, Radius + 1, rect.Bottom - 1)
        path.AddArc(New Rectangle(New Point(0, (rect.Bottom - Radius) - 1), radiusSize), 90, 90)
        path.CloseFigure()

        Using backPen As New Pen(Me.BackColor), backBrush As New SolidBrush(Me.BackColor)
            g.DrawPath(backPen, path)
            If _borderStyle = Style.Fill Then g.FillPath(backBrush, path)
        End Using
        path.Dispose()

        If Not String.IsNullOrEmpty(Text) Then
            Dim sf As New StringFormat()
            ' ContentAlignment values are powers of two, three per row with rows four bits apart,
            ' so log2 gives row*4+column; e.g. MiddleRight = 64, log2 = 6, so LineAlignment 6\4 =
            ' 1 (Center) and Alignment 6 Mod 4 = 2 (Far). CInt rounds, absorbing any floating
            ' error in the logarithm.
            Dim alignmentValue As Integer = CInt(Math.Log(CInt(Me.TextAlign), 2))
            sf.LineAlignment = CType(alignmentValue \ 4, StringAlignment)
            sf.Alignment = CType(alignmentValue Mod 4, StringAlignment)

            If AutoEllipsis Then
                sf.Trimming = StringTrimming.EllipsisCharacter
            Else
                sf.Trimming = StringTrimming.None
            End If

            ' The text box is taller than the control by TopMargin, so vertically centred text
            ' moves down by half of it (TopMargin 10 shifts it 5 px) and bottom-aligned text by
            ' all of it, while top-aligned text stays put.
            Dim fontRect As New Rectangle(rect.Location, New Size(rect.Width, rect.Height + Me.TopMargin))
            Using foreBrush As New SolidBrush(Me.ForeColor)
                g.DrawString(Text, Me.Font, foreBrush, fontRect, sf)
            End Using
            sf.Dispose()
        End If

        e.Graphics.DrawImage(bm, New Point())
        g.Dispose()
        bm.Dispose()
    End Sub
End Class
