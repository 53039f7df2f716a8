' Paints a bordered panel by filling the back color and drawing a rectangle with a shared border
' pen into an off-screen bitmap, then copying that bitmap onto the control. Both properties edit
' the pen directly and call Invalidate so the next paint uses the new values.
Imports System.Windows.Forms, System.Drawing, System.Drawing.Drawing2D
Imports System.ComponentModel

<ToolboxBitmap(GetType(Ribbon), "ui-panel.png")> _
Public Class Panel
    Inherits System.Windows.Forms.Panel

#Region " Constructor and Fields "

    Public Sub New()
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    ''' <summary>
    ''' Holds both border color and width, so the properties keep no separate fields.
    ''' </summary>
    Private _borderPen As New Pen(Brushes.Silver)

#End Region

#Region " Properties "

    <Browsable(True),DefaultValue(0)> _
    Public Property BorderWidth() As Integer
        Get
            ' CInt rounds the pen's single-precision width to the nearest integer.
            Return CInt(_borderPen.Width)
        End Get
        Set(ByVal value As Integer)
            _borderPen.Width = value
            Me.Invalidate()
        End Set
    End Property

    <Browsable(True),DefaultValue(GetType(Color),"Silver")> _
    Public Property BorderColor() As Color
        Get
            Return _borderPen.Color
        End Get
        Set(ByVal value As Color)
            _borderPen.Color = value
            Me.Invalidate()
        End Set
    End Property

#End Region

#Region " Painting "

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim imgOut As Bitmap = New Bitmap(Me.Width, Me.Height + 1)
        Dim gOut As Graphics = Graphics.FromImage(imgOut)

        gOut.SmoothingMode = SmoothingMode.AntiAlias
        gOut.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit

        Dim borderBox As New Rectangle(New Point(0, 0), imgOut.Size)
        gOut.Clear(Color.White)
        Using backBrush As New SolidBrush(Me.BackColor)
            gOut.FillRectangle(backBrush, borderBox)
        End Using

        ' DrawRectangle covers Width+1 pixels, so a 100-wide bitmap needs width 99 to draw columns
        ' 0 through 99 and keep the right and bottom edges visible.
        borderBox.Width -= 1
        borderBox.Height -= 1
        gOut.DrawRectangle(_borderPen, borderBox)

        e.Graphics.DrawImage(imgOut, New Point(0, 0))
        gOut.Dispose()
        imgOut.Dispose()
    End Sub

#End Region

End Class
