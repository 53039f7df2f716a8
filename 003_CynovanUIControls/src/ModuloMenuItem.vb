''' <summary>
''' Flat, borderless menu button docked to the top of its container, with text and image
''' left-aligned behind a 25-pixel left padding. After the normal button painting it adds a filled
''' half-ellipse along the bottom edge, whose thickness and side inset come from LineHeight and
''' LinePadding.
''' </summary>
Public Class ModuloMenuItem
    Inherits Button

    Private _lineHeight As Integer = 3
    Private _sidePadding As Integer = 10
    Private _lineColor As Color = Color.Silver

    Public Property LineHeight As Integer
        Get
            Return _lineHeight
        End Get
        Set(ByVal value As Integer)
            _lineHeight = value
            Invalidate()
        End Set
    End Property

    Public Property LinePadding As Integer
        Get
            Return _sidePadding
        End Get
        Set(value As Integer)
            _sidePadding = value
            Invalidate()
        End Set
    End Property


    Sub New()
        SetStyle(CType(0, ControlStyles), True)

        ForeColor = Color.Black
        Dock = DockStyle.Top
        FlatStyle = FlatStyle.Flat
        FlatAppearance.BorderSize = 0
        MinimumSize = New Size(0, 33)
        TextImageRelation = TextImageRelation.ImageBeforeText
        TextAlign = ContentAlignment.MiddleLeft
        ImageAlign = ContentAlignment.MiddleLeft
        Padding = New Padding(25, 0, 0, 0)
        Font = New Font("Segoe UI", 9)
        Cursor = Cursors.Hand
    End Sub
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' Base painting runs first so the line is drawn over the button face.
        MyBase.OnPaint(pevent)

        pevent.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality

        Dim rect As Rectangle = ClientRectangle

        Using path As New Drawing2D.GraphicsPath
        path.StartFigure()
        ' The ellipse box spans the width less LinePadding on each side and its top sits
        ' LineHeight above the bottom; sweeping 180 degrees from 180 traces only the upper half,
        ' so with the defaults on a 200 px wide button the filled shape runs from x=10 to x=190
        ' and is 1.5 px thick at its middle.
        path.AddArc(New Rectangle(rect.X + _sidePadding, rect.Bottom - _lineHeight, rect.Width - (_sidePadding * 2), _lineHeight), 180, 180)
        path.CloseFigure()

        Using lineBrush As New SolidBrush(_lineColor)
            pevent.Graphics.FillPath(lineBrush, path)
        End Using
        End Using
    End Sub

End Class
