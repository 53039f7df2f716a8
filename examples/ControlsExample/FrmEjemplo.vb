Imports Cynovan.UIControls

''' <summary>
''' Ejemplo de los controles de Cynovan.UIControls que ToolsNG no usa: un menú de
''' ModuloMenuItem, un GanttChart con tareas fechadas, un DataGridViewFilter enlazado a una
''' tabla de clientes y un Expander2 que se abre y se cierra.
''' </summary>
Public Class FrmEjemplo
    Inherits Form

    ''' <summary>
    ''' A plain Panel docked on the left, 180 px wide; every other control is placed from x = 200,
    ''' so nothing is drawn under it.
    ''' </summary>
    Private _menu As New System.Windows.Forms.Panel
    Private _lblEstado As New Label
    Private _gantt As New GanttChart
    Private _filtro As New DataGridViewFilter
    Private _grid As New DataGridView
    ''' <summary>
    ''' WithEvents is what lets the Handles clause on _expander_ExpanderStateChanged attach to this
    ''' field; without it that method would not compile.
    ''' </summary>
    Private WithEvents _expander As New Expander2

    Public Sub New()
        Text = "Cynovan.UIControls - ejemplo"
        ClientSize = New Size(1100, 820)
        ' With Manual the Location set on the next line is honoured; under the default start
        ' position Windows picks the place and that value is ignored.
        StartPosition = FormStartPosition.Manual
        Location = New Point(0, 0)

#Region "   Menú"
        _menu.Dock = DockStyle.Left
        _menu.Width = 180
        _menu.BackColor = Color.WhiteSmoke
        ' Los elementos se acoplan arriba, así que el último añadido queda el primero.
        For Each texto As String In {"Clientes", "Tareas", "Inicio"}
            Dim item As New ModuloMenuItem
            item.Text = texto
            ' One lambda serves all three items because it reads the text from the sender, cast to
            ' Control, rather than from the loop variable.
            AddHandler item.Click, Sub(s, e) _lblEstado.Text = "Menú: " & CType(s, Control).Text
            _menu.Controls.Add(item)
        Next
        ' El botón de la cabecera del Expander2 usa imágenes en blanco; este elemento también lo
        ' abre y lo cierra.
        Dim itemDetalles As New ModuloMenuItem
        itemDetalles.Text = "Abrir/cerrar detalles"
        ' Docked at the bottom, so it stays at the foot of the panel, apart from the three items
        ' stacked at the top.
        itemDetalles.Dock = DockStyle.Bottom
        ' Only Expanded switches to Collapsed; any other state switches to Expanded.
        AddHandler itemDetalles.Click, Sub(s, e) _expander.State = If(_expander.State = Expander2.ExpanderStateEnum.Expanded, _
                                                                      Expander2.ExpanderStateEnum.Collapsed, Expander2.ExpanderStateEnum.Expanded)
        _menu.Controls.Add(itemDetalles)
        ' y = 790 puts the status line below the grid and the expander, which end at 600, inside
        ' the 820 px client height.
        _lblEstado.Location = New Point(200, 790)
        _lblEstado.AutoSize = True
        _lblEstado.Text = "Menú: -"
#End Region

#Region "   Gantt"
        _gantt.Location = New Point(200, 10)
        _gantt.Size = New Size(880, 230)
        ' The visible range runs from two days before today to twelve days after, so every task
        ' below falls inside it: the earliest starts at day -1 and the latest ends at day 9.
        _gantt.FromDate = Date.Today.AddDays(-2)
        _gantt.ToDate = Date.Today.AddDays(12)
        Dim columna As New DataGridViewTextBoxColumn
        columna.HeaderText = "Tarea"
        columna.Width = 160
        columna.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The chart shows a single data column, and each item fills it through its Values.Add.
        _gantt.DataColumns.Add(columna)

        Dim proyecto As GanttChartItem = _gantt.NewGanttChartitem()
        proyecto.Type = GanttChartItemType.Group
        proyecto.Values.Add("Proyecto")
        proyecto.Label = "Proyecto"
        Dim tareas() As String = {"Análisis", "Diseño", "Pruebas"}
        ' inicios and finales are day offsets from today, read in parallel with tareas by index;
        ' for example, Diseño runs from today + 3 to today + 6.
        Dim inicios() As Integer = {-1, 3, 7}
        Dim finales() As Integer = {2, 6, 9}
        For i As Integer = 0 To tareas.Length - 1
            Dim tarea As GanttChartItem = proyecto.NewGanttChartitem()
            tarea.Type = GanttChartItemType.Normal
            tarea.Values.Add(tareas(i))
            tarea.Label = tareas(i)
            tarea.FromDate = Date.Today.AddDays(inicios(i))
            tarea.toDate = Date.Today.AddDays(finales(i))
        Next
        ' El grupo toma sus fechas de las tareas que contiene.
        proyecto.AutoCalculateDates = True
#End Region

#Region "   Filtro y tabla"
        Dim clientes As New DataTable("Clientes")
        clientes.Columns.Add("Nombre", GetType(String))
        clientes.Columns.Add("Ciudad", GetType(String))
        clientes.Columns.Add("Edad", GetType(Integer))
        clientes.Rows.Add("Ana", "Madrid", 34)
        clientes.Rows.Add("Luis", "Sevilla", 51)
        clientes.Rows.Add("Marta", "Madrid", 27)
        clientes.Rows.Add("Pedro", "Bilbao", 45)
        clientes.Rows.Add("Sara", "Valencia", 38)
        clientes.Rows.Add("Jorge", "Madrid", 62)

        _filtro.Location = New Point(200, 250)
        _filtro.Width = 880
        _filtro.EstablecerTitulo = "Filtrar clientes por:"
        _filtro.AddFilterText = "Añadir filtro"
        _grid.Location = New Point(200, 380)
        _grid.Size = New Size(500, 220)
        ' The grid builds its Nombre, Ciudad and Edad columns from the DataTable, which LinkTo
        ' later relies on.
        _grid.DataSource = clientes
        ' No empty new-row line and no editing, so the grid shows only the six rows added above.
        _grid.AllowUserToAddRows = False
        _grid.ReadOnly = True
#End Region

#Region "   Expander2"
        _expander.Location = New Point(720, 380)
        _expander.Size = New Size(360, 220)
        _expander.BorderStyle = BorderStyle.FixedSingle
        _expander.ExpanderTitle = "Detalles"
        _expander.HeaderBackColor = Color.Gainsboro
        Dim detalle As New Label
        detalle.Dock = DockStyle.Fill
        detalle.Text = "Contenido del expander." & vbCrLf & "El botón de la cabecera lo abre y lo cierra."
        ' The label fills Panel2, which is the part of the Expander2 that holds content.
        _expander.Panel2.Controls.Add(detalle)
#End Region

        Controls.AddRange(New Control() {_gantt, _filtro, _grid, _expander, _lblEstado, _menu})
    End Sub

    Private Sub FrmEjemplo_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' El filtro lee las columnas de la tabla cuando la rejilla ya las ha creado.
        _filtro.LinkTo(_grid)
    End Sub

    ''' <summary>
    ''' This writes to the same label as the menu clicks, so it shows whichever event came last.
    ''' </summary>
    Private Sub _expander_ExpanderStateChanged(state As Expander2.ExpanderStateEnum) Handles _expander.ExpanderStateChanged
        _lblEstado.Text = "Expander: " & state.ToString()
    End Sub
End Class

Public Module Programa
    Public Sub Main()
        ' Visual styles must be switched on before the form and its controls are created, which is
        ' why this call comes before New FrmEjemplo().
        Application.EnableVisualStyles()
        Application.Run(New FrmEjemplo())
    End Sub
End Module
