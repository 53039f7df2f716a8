' A WinForms user control that shows one weighing sensor: a numbered, translated name, an add or
' remove action text and a weight followed by the device's unit text. The constructor loads the
' translated words through AplicarIdioma before it sets SensorId, because the SensorId setter
' builds the label from the cached name. Property setters write labels through AsignarTexto, which
' moves the write onto the UI thread when needed. MinValue marks a weight that has not been set.
Imports ProtocoloNG
Imports System.Threading
Imports System.Globalization
Imports ProtocoloNG.Dispositivos

Public Class ControlSensor
    Private _dispositivo As Dispositivo = Nothing
    Private _pesoSensor As Single = Single.MinValue
    Private _sensorId As Integer = Integer.MinValue
    Private _añadir As String = String.Empty
    Private _quitar As String = String.Empty
    Private _nombre As String = String.Empty
    Public Property DibujarLineaSeparadora As Boolean = True
    ''' <summary>
    ''' Desviación del sensor en %, tal como la calcula EPanelSensores.
    ''' </summary>
    Public Property PorcentajeDesviacion As Single = Single.MinValue
    Public Enum Accion
        Añada
        Quite
    End Enum


    ''' <summary>
    ''' A Nothing culture falls back to the current UI culture, so the cached texts always load
    ''' before SensorId builds the label.
    ''' </summary>
    Public Sub New(ByVal disp As Dispositivo, ByVal idioma As CultureInfo, ByVal indice As Integer)
        InitializeComponent()
        _dispositivo = disp
        ' With no language given, the texts load in the thread's current one.
        AplicarIdioma(If(idioma, Thread.CurrentThread.CurrentUICulture))
        Me.SensorId = indice
    End Sub

    ''' <summary>
    ''' Stores the weight only; unlike the PesoMostrado setter, it updates no label.
    ''' </summary>
    Public Sub Iniciar(ByVal peso As Single, ByVal desviacion As Single, ByVal diferencia As Single, ByRef unidadMedida As String)
        _pesoSensor = peso
    End Sub

    Public Property SensorId As Integer
        Get
            Return _sensorId
        End Get
        Set(value As Integer)

            _sensorId = value
            Dim msg As String = Me.lblNombre.Text
            ' Labels are one-based: index 0 with a cached name of "Sensor" shows "Sensor 1". The
            ' label is rewritten only when it differs, which avoids a needless cross-thread
            ' Invoke.
            If String.IsNullOrWhiteSpace(msg) OrElse Not msg.Equals(_nombre & " " & (_sensorId + 1).ToString()) Then
                Me.AsignarTexto(_nombre & " " & (_sensorId + 1).ToString(), Me.lblNombre)
            End If
        End Set
    End Property
    Public Property CantidadPositiva As Boolean
        Get
            Dim valor As Boolean = False
            Dim msg As String
            msg = lblAccion.Text
            If Not String.IsNullOrWhiteSpace(msg) Then
                ' The setter writes "text: " with a trailing space, which Trim removes here. The
                ' result is True only for the cached add word, and False for an empty label or any
                ' other text.
                valor = msg.Trim().Equals(Me._añadir & ":")
            End If
            Return valor
        End Get
        Set(value As Boolean)
            Dim msg As String
            msg = lblAccion.Text
            Dim accionTexto As String = If(value = False, Traducciones.Glob.quite, Traducciones.Glob.annadir)
            If String.IsNullOrWhiteSpace(msg) OrElse Not msg.Contains(accionTexto) Then
                AsignarTexto(accionTexto & ": ", Me.lblAccion)
            End If
        End Set
    End Property
    Public Property PesoMostrado As Single
        Get
            Return _pesoSensor
        End Get
        Set(value As Single)
            Dim txt As String = "-"
            ' A weight of MinValue is shown as "-" followed by the unit text; other weights are
            ' formatted with CStr, which uses the current culture.
            If value <> Single.MinValue Then txt = CStr(value)
            _pesoSensor = value
            AsignarTexto(txt & " " & _dispositivo.ModuloPesaje.cUNIDADES_toString, Me.lblDesviacion)
        End Set
    End Property
  
    Private Sub AsignarTexto(ByVal texto As String, ByVal control As Control)

        If control.InvokeRequired Then
            ' Invoke blocks until the UI thread has re-run this method, so the label is set by the
            ' time the caller continues.
            control.Invoke(New Action(Of String, Control)(AddressOf AsignarTexto), texto, control)
            Exit Sub
        End If
        control.Text = texto

    End Sub

    Public Sub AplicarIdioma(idioma As CultureInfo)
        ' This changes the culture of the calling thread, not just of this control, and later
        ' Traducciones lookups on that thread use it.
        Thread.CurrentThread.CurrentUICulture = idioma
        _añadir = Traducciones.Glob.annadir
        _quitar = Traducciones.Glob.quite
        _nombre = Traducciones.Glob.sensor
    End Sub
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim WidthAndHeight As Integer = 10
        Dim flecha As Integer = 3
        Dim borderColor As Color = Color.Silver


        MyBase.OnPaint(e)
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        'Create a GraphicsPath.
        Dim rect As Rectangle = Me.ClientRectangle
        Using my_graphics_path As New Drawing2D.GraphicsPath()
        my_graphics_path.StartFigure()
        ' The arc's box is inset 10 px from each side and is 3 px tall at the bottom edge. A start
        ' of 180 and a sweep of 180 trace its upper half, and CloseFigure joins the ends, so a
        ' flat half-ellipse is filled.
        my_graphics_path.AddArc(New Rectangle(rect.X + WidthAndHeight, rect.Bottom - flecha, rect.Width - (WidthAndHeight * 2), flecha), 180, 180)

        my_graphics_path.CloseFigure()
        Using brocha As New SolidBrush(borderColor)
            e.Graphics.FillPath(brocha, my_graphics_path)
        End Using
        End Using
    End Sub
    Public Sub ModificarVisibilidad(ByVal visib As Boolean)
        ' Same thread-marshalling pattern as AsignarTexto, for showing or hiding the control.
        If Me.InvokeRequired Then Me.Invoke(New Action(Of Boolean)(AddressOf Me.ModificarVisibilidad), visib) : Exit Sub
        Me.Visible = visib
    End Sub

End Class
