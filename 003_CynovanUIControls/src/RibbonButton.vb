' Draws a clickable ribbon button in one of two layouts, Big (image centered above the text) or
' Small (image at the left with text beside it), and keeps its slot in a parent RibbonPanel in
' step. Initializate applies the layout for the current type, resets image size, color and font,
' and, when the parent is a RibbonPanel, takes size and location from the panel's
' RibbonButtonRect. Changing Type or RibbonButtonIndex calls back into the panel, while
' ChangeRibbonButtonIndex sets the index without those callbacks. Mouse handlers only flip the
' hover and pressed flags and invalidate, and the two paint overrides read those flags to pick
' colors.
Imports System.Windows.Forms.Design
Imports System.ComponentModel
<System.ComponentModel.Designer(GetType(RibbonButtonDesigner))> _
<Drawing.ToolboxBitmap(GetType(Ribbon), "ui-button.png")> _
Public Class RibbonButton
    Inherits Control
#Region "Type"
    ''' <summary>
    ''' Each value also fixes the image size Initializate applies: 40 for Big, 20 for Small.
    ''' </summary>
    Public Enum RibbonButtonType
        Big
        Small
    End Enum
#End Region
#Region "Events"
    ''' <summary>
    ''' Raised after the field is updated; the first change reports -1 as oldIndex because the field
    ''' starts there.
    ''' </summary>
    Public Event RibbonButtonIndexChanged(ByVal sender As RibbonButton, ByVal oldIndex As Integer, ByVal newIndex As Integer)
    Public Event TypeChanged(ByVal sender As RibbonButton)
#End Region
#Region "Variables"
    Private _imgTopMargin As Integer = 10
    Private _textTopMargin As Integer = 5
    Private _type As RibbonButtonType = RibbonButtonType.Big
    Private _mouseOver As Boolean = False

    ''' <summary>
    ''' Default picture until Image is set; setting Image to Nothing removes the picture and lets
    ''' the text move into its space.
    ''' </summary>
    Private _image As Image = My.Resources.CreateDocument
    Private _imageSize As Integer = 40
    ''' <summary>
    ''' Shared by both layouts; Initializate rewrites its alignment each time the type changes.
    ''' </summary>
    Private _strFormat As StringFormat = New StringFormat
    ''' <summary>
    ''' The brushes live as long as the control, and the color properties edit their Color in place
    ''' instead of replacing them.
    ''' </summary>
    Private _mouseOverBackcolor As SolidBrush = New SolidBrush(Color.WhiteSmoke)
    ''' <summary>
    ''' -1 means no index has been assigned yet, so any first assignment (clamped to 0 or above)
    ''' counts as a change.
    ''' </summary>
    Private _ribbonButtonIndex As Integer = -1
    Private _mouseDownBackColor As SolidBrush = New SolidBrush(Color.Gainsboro)
    Private _mouseDown As Boolean = False
#End Region

#Region "Propiedades"
    Public Property ImageTopMargin() As Integer
        Get
            Return _imgTopMargin
        End Get
        Set(ByVal value As Integer)
            _imgTopMargin = value
        End Set
    End Property
    Public Property TextTopMargin() As Integer
        Get
            Return _textTopMargin
        End Get
        Set(ByVal value As Integer)
            _textTopMargin = value
        End Set
    End Property
    <ComponentModel.DefaultValue(RibbonButtonType.Big)> _
    <System.ComponentModel.Browsable(True)> _
    Public Property Type() As RibbonButtonType
        Get
            Return _type
        End Get
        Set(ByVal value As RibbonButtonType)
            ' The button is taken out of the panel's RibbonButtons before the type changes and put
            ' back only after Initializate has rebuilt its layout and size.
            Dim panelParent As RibbonPanel = TryCast(Parent, RibbonPanel)
            If Not IsNothing(panelParent) Then
                'Ya no necesitamos al RibbonButton ahora.
                'Pues ahora es un Tipo diferente.
                panelParent.RibbonButtons.Remove(Me)
            End If
            _type = value
            ' Initializate also resets ImageSize, ForeColor and Font, so values set before a type
            ' change are lost.
            Initializate()
            If Not IsNothing(panelParent) Then
                'Y como ahora es un nuevo elemento
                'pues nos suscribimos a las escuchadoras de eventos
                'del RibbonTab
                panelParent.RibbonButtons.Add(Me)
            End If
            'Ejecutamos el evento
            RaiseEvent TypeChanged(Me)
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    <System.ComponentModel.Browsable(True)> _
    Public Property RibbonButtonIndex() As Integer
        Get
            Return _ribbonButtonIndex
        End Get
        Set(ByVal value As Integer)
            ' Negative values are clamped, for example -3 becomes 0, and only a real change goes
            ' on to notify the panel and raise the event.
            If value < 0 Then value = 0

            If value <> _ribbonButtonIndex Then
                Dim oldIndex As Integer = _ribbonButtonIndex
                If Not IsNothing(Parent) Then
                    ' The panel is told the old and new index before the field changes, so during
                    ' that call RibbonButtonIndex still returns the old value.
                    CType(Parent, RibbonPanel).RibbonButtonIndexChange(Me, oldIndex, value)
                End If
                _ribbonButtonIndex = value
                RaiseEvent RibbonButtonIndexChanged(Me, oldIndex, value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Hidden from the property grid and not serialized; when the parent is a RibbonPanel,
    ''' Initializate sets size and location from the panel's RibbonButtonRect.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Overloads Property Size() As Size
        Get
            Return MyBase.Size
        End Get
        Set(ByVal value As Size)
            MyBase.Size = value
        End Set
    End Property
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Overloads Property Location() As Point
        Get
            Return MyBase.Location
        End Get
        Set(ByVal value As Point)
            MyBase.Location = value
        End Set
    End Property


    <System.ComponentModel.Browsable(True)> _
    Public Property Image() As Image
        Get
            Return _image
        End Get
        Set(ByVal value As Image)
            _image = value
        End Set
    End Property


    <System.ComponentModel.Browsable(True)> _
    Public Property ImageSize() As Integer
        Get
            Return _imageSize
        End Get
        Set(ByVal value As Integer)
            ' The setter does not invalidate, so the new size shows at the next repaint, and the
            ' next Type change resets it to 40 or 20.
            _imageSize = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True), ComponentModel.DefaultValue(GetType(Color), "WhiteSmoke")> _
    Public Property BackColorMouseOver() As Color
        Get
            Return _mouseOverBackcolor.Color
        End Get
        Set(ByVal value As Color)
            _mouseOverBackcolor.Color = value
        End Set
    End Property

    <ComponentModel.DefaultValue(GetType(Color), "Gainsboro"), System.ComponentModel.Browsable(True)> _
    Public Property BackColorMouseDown() As Color
        Get
            Return _mouseDownBackColor.Color
        End Get
        Set(ByVal value As Color)
            _mouseDownBackColor.Color = value

        End Set
    End Property
#End Region

#Region "Constructores"
    Public Sub New()
        Initializate()
    End Sub
    Public Sub New(ByVal type As RibbonButtonType)
        ' _type is stored before Initializate so the layout for the requested type is applied; the
        ' text constructors set Text only afterwards.
        _type = type
        Initializate()
    End Sub
    Public Sub New(ByVal Text As String)
        Initializate()
        Me.Text = Text
    End Sub
    Public Sub New(ByVal text As String, ByVal type As RibbonButtonType)
        _type = type
        Initializate()
        Me.Text = text
    End Sub
    ''' <summary>
    ''' Resets all layout-dependent state from the current Type; it runs from every constructor and
    ''' from the Type setter.
    ''' </summary>
    Private Sub Initializate()
        If Type = RibbonButtonType.Big Then
            _strFormat.LineAlignment = StringAlignment.Near
            _strFormat.Alignment = StringAlignment.Center
            _imageSize = 40
        Else
            _strFormat.LineAlignment = StringAlignment.Center
            _strFormat.Alignment = StringAlignment.Near
            _imageSize = 20
        End If
        ' Text too long for its area is cut with an ellipsis in both layouts.
        _strFormat.Trimming = StringTrimming.EllipsisCharacter
        ForeColor = Color.Black
        Font = New Font("Segoe UI", 8.25F)
        Dim panelParent As RibbonPanel = TryCast(Parent, RibbonPanel)
        If Not IsNothing(panelParent) Then
            Dim r As Rectangle = panelParent.RibbonButtonRect(Me)
            Size = r.Size
            Location = r.Location
        End If
        Cursor = Cursors.Hand
    End Sub

#End Region

#Region "Métodos de Pintados"
    ''' <summary>
    ''' Image width and height come from ImageSize; the text area starts below the image bottom plus
    ''' TextTopMargin and is inset 6 pixels on each side.
    ''' </summary>
    Private Sub PaintBigType(ByRef buffer As Bitmap, ByRef g As Graphics)

        Dim imgArea As Rectangle
        If Not IsNothing(Image) Then
            ' Centers horizontally: Width 80 and ImageSize 40 give x = 20 and y = ImageTopMargin
            ' (10), so the image spans y 10 to 50; the Double from / is rounded to Integer.
            imgArea = New Rectangle(New Point(((Width - _imageSize) / 2), _imgTopMargin), New Size(ImageSize, ImageSize))
            g.DrawImage(Image, imgArea)
        End If
        If Not IsNothing(Text) Then
            ' With the default margins the text starts at y = 50 + 5 = 55 and is 68 wide for Width
            ' 80; with no image imgArea is empty, its Bottom is 0 and the text starts at
            ' TextTopMargin.
            Dim strArea As New Rectangle(New Point(6, imgArea.Bottom + _textTopMargin), New Size(Width - 12, Height - (imgArea.Bottom + 5)))
            If Enabled Then
                Using textBrush As New SolidBrush(ForeColor)
                    g.DrawString(Text, Font, textBrush, strArea, _strFormat)
                End Using
            Else
                ' Disabled buttons draw their text in silver regardless of ForeColor.
                g.DrawString(Text, Font, Brushes.Silver, strArea, _strFormat)
            End If

        End If
    End Sub

    Private Sub PaintSmallType(ByRef buffer As Bitmap, ByRef g As Graphics)

        Dim imgArea As Rectangle
        If Not IsNothing(Image) Then
            ' The image sits 4 pixels from the left and is centered vertically: Height 24 and
            ' ImageSize 20 give y = 2.
            imgArea = New Rectangle(New Point(4, (Height - _imageSize) / 2), New Size(ImageSize, ImageSize))
            g.DrawImage(Image, imgArea)
        End If
        If Not IsNothing(Text) Then
            ' Text begins 4 pixels right of the image (x = 28 for a 20-pixel image) and takes the
            ' rest of the width and the full height; with no image imgArea.Right is 0 and the text
            ' starts at x = 4.
            Dim strArea As New Rectangle(New Point(imgArea.Right + 4, 0), New Size(Width - (imgArea.Right + 4), Height))
            If Enabled Then
                Using textBrush As New SolidBrush(ForeColor)
                    g.DrawString(Text, Font, textBrush, strArea, _strFormat)
                End Using
            Else
                g.DrawString(Text, Font, Brushes.Silver, strArea, _strFormat)
            End If
        End If
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Drawing goes to an off-screen bitmap the size of the control, which is copied to the
        ' screen in one call, then both are disposed.
        Dim buffer As Bitmap = New Bitmap(Width, Height)
        Dim g As Graphics = Graphics.FromImage(buffer)

        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

        If Type = RibbonButtonType.Big Then
            PaintBigType(buffer, g)
        Else
            PaintSmallType(buffer, g)

        End If

        e.Graphics.DrawImage(buffer, New Point(0, 0))
        g.Dispose()
        buffer.Dispose()
    End Sub
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        Dim buffer As Bitmap = New Bitmap(Width, Height)
        Dim g As Graphics = Graphics.FromImage(buffer)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        Dim r As New Rectangle(New Point(0, 0), buffer.Size)
        ' Pressed while hovered fills with BackColorMouseDown inside a BackColorMouseOver border,
        ' hover alone fills with BackColorMouseOver, and otherwise, even when pressed, BackColor
        ' is used.
        If _mouseOver Then
            'Dibujamos el fondo
            If _mouseDown Then
                g.FillRectangle(_mouseDownBackColor, r)
                Using p As New Pen(_mouseOverBackcolor)
                    g.DrawRectangle(p, r)
                End Using
            Else
                g.FillRectangle(_mouseOverBackcolor, r)
                Using p As New Pen(_mouseOverBackcolor)
                    g.DrawRectangle(p, r)
                End Using
            End If
        Else
            Dim d As New SolidBrush(BackColor)
            g.FillRectangle(d, r)
            Using p As New Pen(d)
                g.DrawRectangle(p, r)
            End Using
            d.Dispose()
        End If

        pevent.Graphics.DrawImage(buffer, New Point(0, 0))
        g.Dispose()
        buffer.Dispose()
    End Sub
#End Region

#Region "Métodos"
    ''' <summary>
    ''' Sets the index directly, skipping the clamp, the panel callback and the
    ''' RibbonButtonIndexChanged event that the RibbonButtonIndex setter performs.
    ''' </summary>
    Friend Sub ChangeRibbonButtonIndex(ByVal newIndex As Integer)
        _ribbonButtonIndex = newIndex
    End Sub
#End Region

#Region "Escuchadoras de Eventos"
    ''' <summary>
    ''' The pressed state only changes the background while the pointer is also over the button.
    ''' </summary>
    Private Sub RibbonButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        _mouseDown = True
        Invalidate()
    End Sub
    Private Sub RibbonButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        _mouseDown = False
        Invalidate()
    End Sub
    ''' <summary>
    ''' Handles MouseEnter despite its name; together with MouseLeave it drives the hover
    ''' background.
    ''' </summary>
    Private Sub RibbonBigButton_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        _mouseOver = True
        Invalidate()
    End Sub
    Private Sub RibbonBigButton_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        _mouseOver = False
        Invalidate()
    End Sub

    Private Sub RibbonButton_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        Invalidate()
    End Sub

    Private Sub RibbonButton_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Showing or hiding the button calls PerformResize on the panel only once the panel's
        ' handle exists; before that the change is not passed on from here.
        If Not IsNothing(Parent) AndAlso Parent.IsHandleCreated Then
            CType(Parent, RibbonPanel).PerformResize()
        End If
    End Sub
#End Region

End Class
