' STAND-IN for System.Windows.Forms.DataVisualization.Charting, not that library: Mono ships it with
' most members unimplemented (BeginInit throws, ChartArea.AxisX is Nothing), so the panels that hold
' a chart cannot even be created. This is a small chart control with only the members ToolsNG's
' designers and panels use; it draws column series with their labels and line/step-line series
' over the same categories, with the Y range of the first chart area.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum DateTimeIntervalType
        Auto
        Number
    End Enum

    Public Enum ChartDashStyle
        NotSet
        Dash
        DashDot
        DashDotDot
        Dot
        Solid
    End Enum

    Public Enum ChartColorPalette
        None
        Grayscale
    End Enum

    Public Enum LabelOutsidePlotAreaStyle
        [Partial]
        Yes
        No
    End Enum

    Public Enum ChartValueType
        Auto
        [Double]
        [Single]
        Int32
        [String]
    End Enum

    Public Enum SeriesChartType
        Column
        Line
        StepLine
    End Enum

    Public Class Grid
        Public Property LineColor As Color = Color.Silver
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
    End Class

    Public Class TickMark
        Public Property LineColor As Color = Color.Black
    End Class

    Public Class LabelStyle
        Public Property ForeColor As Color = Color.Black
    End Class

    Public Class Axis
        Public Property Interval As Double
        Public Property IntervalOffset As Double
        Public Property IntervalOffsetType As DateTimeIntervalType
        Public Property IntervalType As DateTimeIntervalType
        Public Property LineColor As Color = Color.Black
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property MajorGrid As New Grid
        Public Property MinorGrid As New Grid
        Public Property MajorTickMark As New TickMark
        Public Property LabelStyle As New LabelStyle
        Public Property TitleForeColor As Color = Color.Black
        Public Property Title As String = String.Empty
        ''' <summary>NaN: el límite sale de los datos.</summary>
        Public Property Minimum As Double = Double.NaN
        Public Property Maximum As Double = Double.NaN
    End Class

    Public Class ChartArea
        Public Property Name As String = String.Empty
        Public Property AxisX As New Axis
        Public Property AxisY As New Axis
        Public Property BorderColor As Color = Color.Black
    End Class

    Public Class SmartLabelStyle
        Public Property AllowOutsidePlotArea As LabelOutsidePlotAreaStyle
        Public Property MaxMovingDistance As Double
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property AxisLabel As String = String.Empty
        Public Property YValues As Double() = {0}
        Public Property Label As String = String.Empty
        Public Property LabelForeColor As Color = Color.Black
        Public Property Color As Color = Color.Empty

        Public Sub SetValueY(ParamArray valores As Object())
            YValues = valores.Select(Function(v) Convert.ToDouble(v)).ToArray()
        End Sub
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)

        ''' <summary>Una X de texto es la etiqueta de la categoría; la X numérica pasa a XValue.</summary>
        Public Function AddXY(ByVal x As Object, ParamArray y As Object()) As Integer
            Dim punto As New DataPoint
            If TypeOf x Is String Then
                punto.AxisLabel = CStr(x)
                punto.XValue = Count + 1
            Else
                punto.XValue = Convert.ToDouble(x)
            End If
            punto.SetValueY(y)
            Add(punto)
            Return Count - 1
        End Function
    End Class

    Public Class Series
        Private ReadOnly _propiedades As New Dictionary(Of String, String)

        Public Property Name As String = String.Empty
        Public Property ChartArea As String = String.Empty
        Public Property ChartType As SeriesChartType = SeriesChartType.Column
        Public Property Color As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty
        Public Property BorderWidth As Integer = 1
        Public Property BorderDashStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property IsValueShownAsLabel As Boolean
        Public Property Label As String = String.Empty
        Public Property SmartLabelStyle As New SmartLabelStyle
        Public Property XValueType As ChartValueType
        Public Property YValueType As ChartValueType
        Public ReadOnly Property Points As New DataPointCollection

        ''' <summary>Propiedades con nombre, como "PixelPointWidth".</summary>
        Default Public Property Item(ByVal nombre As String) As String
            Get
                Dim valor As String = Nothing
                _propiedades.TryGetValue(nombre, valor)
                Return valor
            End Get
            Set(ByVal value As String)
                _propiedades(nombre) = value
            End Set
        End Property
    End Class

    Public Class ChartAreaCollection
        Inherits Collection(Of ChartArea)
    End Class

    Public Class SeriesCollection
        Inherits Collection(Of Series)
    End Class

    ''' <summary>
    ''' Gráfico de columnas y líneas sobre las categorías de la primera serie. Se repinta solo cada
    ''' medio segundo, porque los puntos cambian sin avisar al control.
    ''' </summary>
    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Private Const MARGEN_IZQ As Integer = 45
        Private Const MARGEN_INF As Integer = 38
        Private Const MARGEN As Integer = 10
        Private ReadOnly _repintado As New Timer With {.Interval = 500}

        Public ReadOnly Property ChartAreas As New ChartAreaCollection
        Public ReadOnly Property Series As New SeriesCollection
        ''' <summary>
        ''' Stored but never read by OnPaint; a series with no color is drawn gray, whereas the
        ''' library's Chart gives it a color from the palette.
        ''' </summary>
        Public Property Palette As ChartColorPalette
        ''' <summary>
        ''' Stored and never read here; the library uses it to decide whether non-critical chart
        ''' errors are thrown.
        ''' </summary>
        Public Property SuppressExceptions As Boolean

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            ' Repaints every 500 ms whether or not the data changed, whereas the library's Chart
            ' invalidates itself when its series or points change.
            AddHandler _repintado.Tick, Sub() If Visible Then Invalidate()
            _repintado.Start()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then _repintado.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim categorias As DataPointCollection = Series.Select(Function(s) s.Points).FirstOrDefault(Function(p) p.Count > 0)
            If IsNothing(categorias) OrElse ChartAreas.Count = 0 Then Return
            ' Only the first chart area is drawn, and every series is plotted in it whatever its
            ' ChartArea name, unlike the library, which places each series in its named area.
            Dim area As ChartArea = ChartAreas(0)
            Dim g As Graphics = e.Graphics
            Dim zona As New Rectangle(MARGEN_IZQ, MARGEN, Width - MARGEN_IZQ - MARGEN, Height - MARGEN - MARGEN_INF)
            If zona.Width <= 0 OrElse zona.Height <= 0 Then Return
            g.SmoothingMode = SmoothingMode.AntiAlias

            ' Rango Y: el del eje si está fijado; si no, el de los datos con el 0 dentro.
            Dim valores = Series.SelectMany(Function(s) s.Points).Select(Function(p) p.YValues(0)).ToList()
            Dim minimo As Double = If(Double.IsNaN(area.AxisY.Minimum), Math.Min(0, valores.Min()), area.AxisY.Minimum)
            Dim maximo As Double = If(Double.IsNaN(area.AxisY.Maximum), Math.Max(0, valores.Max()), area.AxisY.Maximum)
            If maximo <= minimo Then maximo = minimo + 1
            Dim aY = Function(v As Double) CSng(zona.Bottom - (Math.Max(minimo, Math.Min(maximo, v)) - minimo) / (maximo - minimo) * zona.Height)
            Dim ancho As Single = CSng(zona.Width / categorias.Count)
            Dim aX = Function(i As Integer) zona.Left + ancho * (i + 0.5F)

            Using fuente As New Font("Segoe UI", 8)
                ' Ejes, rejilla y etiquetas.
                Using lapiz As New Pen(area.AxisY.MajorGrid.LineColor)
                    ' There are always five grid lines, whatever Axis.Interval holds, while the
                    ' library spaces gridlines by the axis interval.
                    For paso As Integer = 0 To 4
                        Dim v As Double = minimo + (maximo - minimo) * paso / 4
                        g.DrawLine(lapiz, zona.Left, aY(v), zona.Right, aY(v))
                        TextRenderer.DrawText(g, Math.Round(v).ToString(), fuente, New Rectangle(0, CInt(aY(v)) - 8, MARGEN_IZQ - 4, 16), area.AxisY.LabelStyle.ForeColor, TextFormatFlags.Right)
                    Next
                End Using
                Using lapiz As New Pen(area.AxisX.LineColor)
                    g.DrawLine(lapiz, zona.Left, aY(0), zona.Right, aY(0))
                End Using
                For i As Integer = 0 To categorias.Count - 1
                    TextRenderer.DrawText(g, categorias(i).AxisLabel, fuente, New Rectangle(CInt(aX(i) - ancho / 2), zona.Bottom + 2, CInt(ancho), 16), area.AxisX.TitleForeColor, TextFormatFlags.HorizontalCenter)
                Next
                TextRenderer.DrawText(g, area.AxisX.Title, fuente, New Rectangle(zona.Left, zona.Bottom + 18, zona.Width, 16), area.AxisX.TitleForeColor, TextFormatFlags.HorizontalCenter)

                For Each serie As Series In Series
                    Dim colorSerie As Color = If(serie.Color.IsEmpty, If(serie.BorderColor.IsEmpty, Color.Gray, serie.BorderColor), serie.Color)
                    If serie.ChartType = SeriesChartType.Column Then
                        Dim anchoBarra As Single = ancho * 0.6F
                        Dim pixeles As Single
                        If Single.TryParse(serie("PixelPointWidth"), pixeles) Then anchoBarra = Math.Min(anchoBarra, pixeles)
                        For i As Integer = 0 To serie.Points.Count - 1
                            Dim p As DataPoint = serie.Points(i)
                            Dim y0 As Single = aY(0), y1 As Single = aY(p.YValues(0))
                            Using pincel As New SolidBrush(If(p.Color.IsEmpty, colorSerie, p.Color))
                                g.FillRectangle(pincel, aX(i) - anchoBarra / 2, Math.Min(y0, y1), anchoBarra, Math.Abs(y1 - y0))
                            End Using
                            Dim texto As String = If(String.IsNullOrEmpty(p.Label), If(serie.IsValueShownAsLabel, Math.Round(p.YValues(0)).ToString(), String.Empty), p.Label)
                            TextRenderer.DrawText(g, texto, fuente, New Point(CInt(aX(i) - anchoBarra / 2), CInt(Math.Min(y0, y1)) - 16), p.LabelForeColor)
                        Next
                    ElseIf serie.Points.Count > 0 Then
                        ' Línea por categorías; la escalonada ocupa el ancho de cada categoría.
                        Using lapiz As New Pen(colorSerie, Math.Max(1, serie.BorderWidth))
                            ' Only Dash is applied here and every other dash style is drawn solid,
                            ' while the library draws each ChartDashStyle.
                            If serie.BorderDashStyle = ChartDashStyle.Dash Then lapiz.DashStyle = DashStyle.Dash
                            Dim puntos As New List(Of PointF)
                            For i As Integer = 0 To serie.Points.Count - 1
                                Dim y As Single = aY(serie.Points(i).YValues(0))
                                If serie.ChartType = SeriesChartType.StepLine Then
                                    puntos.Add(New PointF(aX(i) - ancho / 2, y))
                                    puntos.Add(New PointF(aX(i) + ancho / 2, y))
                                Else
                                    puntos.Add(New PointF(aX(i), y))
                                End If
                            Next
                            If puntos.Count > 1 Then g.DrawLines(lapiz, puntos.ToArray())
                        End Using
                    End If
                Next
            End Using
        End Sub
    End Class

End Namespace
