' Draws a Gantt chart on a self-painted Panel: a grid of data columns on the left, one column per
' calendar day from FromDate through ToDate on the right, a bar for each item and a connector
' arrow from each item to its parent. On every OnPaint, CheckScroll first sizes the scrollbars,
' then PaintChart rebuilds four layer bitmaps and PaintAllBitmaps composites them into a fifth,
' offset by the scroll values. Scroll events and mouse clicks reuse the bitmaps left by the last
' paint instead of rebuilding them. The flat item list from GetFullListOfItems fixes each item's
' row, so painting, row numbering, hit-testing and arrow routing all depend on that order. Most
' style setters change a shared pen or brush in place and call Invalidate.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Adds only its two scrollbars as child controls; everything else is drawn by the control itself.
''' </summary>
Public Class GanttChart
    Inherits Panel

    ''' <summary>
    ''' Layer bitmaps: column header, day header, data-column rows, day-grid rows with bars, and the
    ''' client-area composite. PaintChart disposes and recreates all five on each paint, sized from
    ''' the current columns, date range and item count. Between paints the scroll and click handlers
    ''' read them as they are, and before the first paint they are Nothing.
    ''' </summary>
    Dim bmpColumnsHeader As Bitmap = Nothing
    Dim bmpDaysHeaders As Bitmap = Nothing
    Dim bmpDataRows As Bitmap = Nothing
    Dim bmpDaysRows As Bitmap = Nothing
    Dim bmpClientArea As Bitmap = Nothing
    ''' <summary>
    ''' Weekdays painted as holidays in both the day header and the day grid; isHoliday tests these
    ''' first. Defaults to Saturday and Sunday and is replaced as a whole through DayOfWeekHolidays.
    ''' </summary>
    Dim _diasSemanaFestivos() As DayOfWeek = {DayOfWeek.Sunday, DayOfWeek.Saturday}
    ''' <summary>
    ''' Specific holiday dates, exposed live through Holidays. isHoliday matches them with
    ''' List.Contains, so a date counts only if its full DateTime, time of day included, equals the
    ''' tested day, whose time part comes from FromDate.
    ''' </summary>
    Dim _diasFestivos As New List(Of DateTime)
    ''' <summary>
    ''' Inclusive date range: the number of day columns is always DateDiff in days plus one, so the
    ''' 1st to the 10th gives 10 columns. Bars and arrows are positioned in whole days counted from
    ''' _fromDate.
    ''' </summary>
    Dim _fromDate As DateTime
    Dim _toDate As Date
    ''' <summary>
    ''' Floor for the auto-sized day width in CalcDayWidth; MinimumDayWidth never lets it go below
    ''' 6.
    ''' </summary>
    Dim _minWidthDay As Integer = 20
    ''' <summary>
    ''' Day width used only when AutoSizeDayColumn is False.
    ''' </summary>
    Dim _dayWidth As Integer = 30
    ''' <summary>
    ''' Column definitions; only Visible, Width, HeaderText and DefaultCellStyle.Alignment are read.
    ''' Column i shows the item's Values(i), so values are matched to columns by position, hidden
    ''' columns included.
    ''' </summary>
    Private WithEvents _dataColumns As New System.Collections.ObjectModel.ObservableCollection(Of DataGridViewColumn)
    ''' <summary>
    ''' Top-level items only; nested items are reached through each item and flattened by
    ''' GetFullListOfItems before painting.
    ''' </summary>
    Private WithEvents _items As New System.Collections.ObjectModel.ObservableCollection(Of GanttChartItem)
    ''' <summary>
    ''' Header height in pixels. The day header splits it into a month band on top (halfHeigth, 24
    ''' at the default) and day cells below; it is also the top of the vertical scrollbar when
    ''' headers are frozen.
    ''' </summary>
    Private _headerHeight As Integer = 48

    ''' <summary>
    ''' Header pens and brushes are shared by every header cell and reused across paints; the
    ''' properties change them in place rather than replacing them.
    ''' </summary>
    Private _HeaderBorderPen As New System.Drawing.Pen(Brushes.Black, 1)
    Private _HeaderBackColorBrush As New System.Drawing.SolidBrush(Color.White)
    Private _HeaderForeColorBrush As New System.Drawing.SolidBrush(Color.Black)
    Private _HeaderHolidayForeColorBrush As New System.Drawing.SolidBrush(Color.White)
    Private _HeaderHolidayBackColorBrush As New System.Drawing.SolidBrush(Color.SteelBlue)
    Private _HeaderHolidayBorderPen As New System.Drawing.Pen(Brushes.Black, 1)
    ''' <summary>
    ''' Set up in the constructor: _headerStringFormat centres text both ways,
    ''' _headerMonthStringFormat left-aligns it; both are single-line with an ellipsis. The month
    ''' format is also used for bar labels.
    ''' </summary>
    Private _headerStringFormat As New StringFormat
    Private _headerMonthStringFormat As New StringFormat
    Private _headerTodayBackColorbrush As New SolidBrush(Color.PeachPuff)
    Private _HeaderTodayBorderPen As New System.Drawing.Pen(Brushes.Black, 1)
    Private _headerTodayForeColorBrush As New System.Drawing.SolidBrush(Color.Black)

    ''' <summary>
    ''' Height of every row in both row bitmaps; the vertical scrollbar steps by it and the click
    ''' handler divides by it to find the row.
    ''' </summary>
    Private _rowHeight As Integer = 26

    ''' <summary>
    ''' Cell styles for the grid. Day cells pick the today, holiday or normal background in that
    ''' order of priority.
    ''' </summary>
    Private _CellBackColorBrush As New System.Drawing.SolidBrush(Color.White)
    Private _CellHorizontalLinePen As New Pen(Brushes.Gray, 1)
    Private _CellVerticalLinePen As New Pen(Brushes.Silver, 1)
    Private _CellHolidayBackColorBrush As New System.Drawing.SolidBrush(Color.FromArgb(228, 235, 245))
    Private _CellTodayBackColorBrush As New SolidBrush(Color.PeachPuff)
    ''' <summary>
    ''' Vertical separators in cells stop this many pixels short of the top and bottom edges,
    ''' leaving gaps where rows meet; with 26-pixel rows and 4 the line runs 18 pixels.
    ''' </summary>
    Private _verticalLineMargin As Integer = 4

    ''' <summary>
    ''' Child scrollbars, hidden until CheckScroll finds content wider or taller than the panel. The
    ''' Scroll events of both go to hScrollBar_ValueChanged.
    ''' </summary>
    Private WithEvents vScrollBar As New VScrollBar
    Private WithEvents hScrollBar As New HScrollBar

    ''' <summary>
    ''' Freeze flags: frozen headers stay at the top while rows scroll vertically, frozen data
    ''' columns stay at the left while day cells scroll horizontally. They change both the scrollbar
    ''' layout in CheckScroll and the offsets in PaintAllBitmaps.
    ''' </summary>
    Private _inmovilizeHeaders As Boolean = True
    Private _inmovilizeDataColumns As Boolean = True

    Private _showRowNumber As Boolean = True
    ''' <summary>
    ''' Width of the row-number column, counted in DataColumnsWidth and in the click hit-test only
    ''' while _showRowNumber is True.
    ''' </summary>
    Private _rowColumnWidth As Integer = 40
    Private _autoSizeDayColumns As Boolean = True
    ''' <summary>
    ''' Font for bar labels; cell and header text use the control's Font instead.
    ''' </summary>
    Private _itemLabelFont As New Font("Segoe UI", 9.75!, FontStyle.Bold)
    Public Property ItemLabelFont() As Font
        Get
            Return _itemLabelFont
        End Get
        Set(ByVal value As Font)
            _itemLabelFont = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Changes the today brush in place; this setter does not call Invalidate, so the change
    ''' appears at the next repaint.
    ''' </summary>
    Public Property CellTodayBackColor() As Color
        Get
            Return _CellTodayBackColorBrush.Color
        End Get
        Set(ByVal value As Color)
            _CellTodayBackColorBrush.Color = value
        End Set
    End Property
    Public Property HeaderTodayForeColor() As Color
        Get
            Return _headerTodayForeColorBrush.Color
        End Get
        Set(ByVal value As Color)
            _headerTodayForeColorBrush.Color = value
            Invalidate()
        End Set
    End Property
    Public Property HeaderTodayBackColor() As Color
        Get
            Return _headerTodayBackColorbrush.Color
        End Get
        Set(ByVal value As Color)
            _headerTodayBackColorbrush.Color = value
            Invalidate()
        End Set
    End Property
    Public Property HeaderTodayBorderColor() As Color
        Get
            Return _HeaderTodayBorderPen.Color
        End Get
        Set(ByVal value As Color)
            _HeaderTodayBorderPen.Color = value
            Invalidate()
        End Set
    End Property
    Public Property HeaderTodayBorderWidth As Integer
        Get
            Return _HeaderTodayBorderPen.Width
        End Get
        Set(ByVal value As Integer)
            _HeaderTodayBorderPen.Width = value
            Invalidate()
        End Set
    End Property
    Public ReadOnly Property Items() As System.Collections.ObjectModel.ObservableCollection(Of GanttChartItem)
        Get
            Return _items
        End Get
    End Property
    ''' <summary>
    ''' Returns the list held by the control, so callers add or remove dates directly and the change
    ''' shows on the next paint.
    ''' </summary>
    Public ReadOnly Property Holidays() As List(Of DateTime)
        Get
            Return _diasFestivos
        End Get
    End Property
    ''' <summary>
    ''' When True, CalcDayWidth spreads the panel width left over after the columns across the days;
    ''' when False, DayWidth is used as is.
    ''' </summary>
    Public Property AutoSizeDayColumn() As Boolean
        Get
            Return _autoSizeDayColumns
        End Get
        Set(ByVal value As Boolean)
            _autoSizeDayColumns = value
            Invalidate()
        End Set
    End Property
    Public Property ShowRowNumber() As Boolean
        Get
            Return _showRowNumber
        End Get
        Set(ByVal value As Boolean)
            _showRowNumber = value
            Invalidate()
        End Set
    End Property
    Public Property VerticalLineaMargin As Integer
        Get
            Return _verticalLineMargin
        End Get
        Set(ByVal value As Integer)
            _verticalLineMargin = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Pen.Width is a Single; these Integer properties convert on get and set, so widths stay whole
    ''' pixels through them.
    ''' </summary>
    Public Property CellVerticalLineaWidth() As Integer
        Get
            Return _CellVerticalLinePen.Width
        End Get
        Set(ByVal value As Integer)
            _CellVerticalLinePen.Width = value
            Invalidate()
        End Set
    End Property
    Public Property CellVerticalLineColor() As Color
        Get
            Return _CellVerticalLinePen.Color
        End Get
        Set(ByVal value As Color)
            _CellVerticalLinePen.Color = value
            Invalidate()
        End Set
    End Property
    Public Property CellHorizontalLineaWidth() As Integer
        Get
            Return _CellHorizontalLinePen.Width
        End Get
        Set(ByVal value As Integer)
            _CellHorizontalLinePen.Width = value
            Invalidate()
        End Set
    End Property
    Public Property CellHorizontalLineColor() As Color
        Get
            Return _CellHorizontalLinePen.Color
        End Get
        Set(ByVal value As Color)
            _CellHorizontalLinePen.Color = value
            Invalidate()
        End Set
    End Property
    Public Property CellBackColor As Color
        Get
            Return _CellBackColorBrush.Color
        End Get
        Set(ByVal value As Color)
            _CellBackColorBrush.Color = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Besides the paint offsets, this decides whether the vertical scrollbar starts below the
    ''' header and whether header cells get the two-line bottom edge drawn in PaintHeaders.
    ''' </summary>
    Public Property InmovilizeHeaders() As Boolean
        Get
            Return _inmovilizeHeaders
        End Get
        Set(ByVal value As Boolean)
            _inmovilizeHeaders = value
            Invalidate()

        End Set
    End Property
    Public Property InmovilizeDataColumns() As Boolean
        Get
            Return _inmovilizeDataColumns
        End Get
        Set(ByVal value As Boolean)
            _inmovilizeDataColumns = value
            Invalidate()
        End Set
    End Property
    Public Property HeaderHolidayBorderColor As Color
        Get
            Return _HeaderHolidayBorderPen.Color
        End Get
        Set(ByVal value As Color)
            _HeaderHolidayBorderPen.Color = value
        End Set
    End Property
    Public Property HeaderHolidayBorderWidth As Integer
        Get
            Return _HeaderHolidayBorderPen.Width
        End Get
        Set(ByVal value As Integer)
            _HeaderHolidayBorderPen.Width = value
        End Set
    End Property
    Public Property HeaderHolidayForeColor As Color
        Get
            Return _HeaderHolidayForeColorBrush.Color
        End Get
        Set(ByVal value As Color)
            _HeaderHolidayForeColorBrush.Color = value
            Invalidate()
        End Set
    End Property
    Public Property HeaderHolidayBackColor As Color
        Get
            Return _HeaderHolidayBackColorBrush.Color
        End Get
        Set(ByVal value As Color)
            _HeaderHolidayBackColorBrush.Color = value
            Invalidate()
        End Set
    End Property
    Public Property HeaderForeColor() As Color
        Get
            Return _HeaderForeColorBrush.Color
        End Get
        Set(ByVal value As Color)
            _HeaderForeColorBrush.Color = value
            Invalidate()
        End Set
    End Property
    Public Property HeaderBackColor() As Color
        Get
            Return _HeaderBackColorBrush.Color
        End Get
        Set(ByVal value As Color)
            _HeaderBackColorBrush.Color = value
            Invalidate()
        End Set
    End Property
    Public Property HeaderBorderWidth() As Integer
        Get
            Return _HeaderBorderPen.Width
        End Get
        Set(ByVal value As Integer)
            _HeaderBorderPen.Width = value
            Invalidate()
        End Set
    End Property
    Public Property HeaderBorderColor() As Color
        Get
            Return _HeaderBorderPen.Color
        End Get
        Set(ByVal value As Color)
            _HeaderBorderPen.Color = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Start of the day grid; every bar's x-offset is the day count from here times the day width.
    ''' </summary>
    Public Property FromDate As DateTime
        Get
            Return _fromDate
        End Get
        Set(ByVal value As DateTime)
            _fromDate = value
            Invalidate()
        End Set
    End Property
    Public Property ToDate As DateTime
        Get
            Return _toDate
        End Get
        Set(ByVal value As DateTime)
            _toDate = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Replaces the whole array of holiday weekdays read by isHoliday.
    ''' </summary>
    Public Property DayOfWeekHolidays() As DayOfWeek()
        Get
            Return _diasSemanaFestivos
        End Get
        Set(ByVal value As DayOfWeek())
            _diasSemanaFestivos = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Content serialization makes the designer persist the columns inside the existing collection,
    ''' which is read-only and created with the control.
    ''' </summary>
    <CategoryAttribute("Data")> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)> _
    <Description("The items with sub items that should be displayed")> _
    Public ReadOnly Property DataColumns() As System.Collections.ObjectModel.ObservableCollection(Of DataGridViewColumn)
        Get
            Return _dataColumns
        End Get
    End Property
    Public Property DayWidth() As Integer
        Get
            Return (_dayWidth)
        End Get
        Set(ByVal value As Integer)
            _dayWidth = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Values below 6 are raised to 6, so an auto-sized day never shrinks past 6 pixels.
    ''' </summary>
    Public Property MinimumDayWidth() As Integer
        Get
            Return _minWidthDay
        End Get
        Set(ByVal value As Integer)
            If value < 6 Then value = 6
            _minWidthDay = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Recomputed on every read through CalcDayWidth, which sums the column widths again; the
    ''' painting loops read it many times per paint.
    ''' </summary>
    Private ReadOnly Property DayCellWidth() As Integer
        Get
            Return CalcDayWidth()
        End Get
    End Property
    Public Property RowHeight() As Integer
        Get
            Return _rowHeight
        End Get
        Set(ByVal value As Integer)
            _rowHeight = value
            Invalidate()
        End Set
    End Property
    Public Sub New()
        MyBase.New()
        ' UserPaint with AllPaintingInWmPaint and DoubleBuffer lets OnPaint do all drawing into a
        ' back buffer, skipping the separate background erase.
        SetStyle(System.Windows.Forms.ControlStyles.UserPaint Or System.Windows.Forms.ControlStyles.AllPaintingInWmPaint Or System.Windows.Forms.ControlStyles.DoubleBuffer, True)
        ' Default range is yesterday through tomorrow, three day columns, set through the
        ' properties so each also requests a repaint.
        FromDate = DateAdd(DateInterval.Day, -1, Date.Today)
        ToDate = DateAdd(DateInterval.Day, 1, Date.Today)
        _headerStringFormat.Alignment = StringAlignment.Center
        _headerMonthStringFormat.Alignment = StringAlignment.Near
        _headerStringFormat.LineAlignment = StringAlignment.Center
        _headerMonthStringFormat.LineAlignment = StringAlignment.Center
        _headerStringFormat.Trimming = StringTrimming.EllipsisCharacter
        _headerMonthStringFormat.Trimming = StringTrimming.EllipsisCharacter
        _headerStringFormat.FormatFlags = StringFormatFlags.NoWrap
        _headerMonthStringFormat.FormatFlags = StringFormatFlags.NoWrap
        Me.Font = New Font("Segoe UI", 9.75!)

        ' The scrollbars start hidden; these first locations are replaced by CheckScroll at the
        ' first resize or paint.
        Controls.Add(vScrollBar)
        vScrollBar.Visible = False
        vScrollBar.Location = New Point(Me.Right - vScrollBar.Width, 0)
        Controls.Add(hScrollBar)
        hScrollBar.Visible = False
        hScrollBar.Location = New Point(0, Me.Bottom - hScrollBar.Height)

    End Sub
    Public Sub New(ByVal fromDate As DateTime, ByVal toDate As DateTime)
        ' MyClass.New runs the parameterless constructor's setup first; the given dates then
        ' replace its default range.
        MyClass.New()
        Me.FromDate = fromDate
        Me.ToDate = toDate

    End Sub

    ''' <summary>
    ''' Devuelve una nueva instancia del objeto GanttChartItem y la añade a la colección 
    ''' de items del GanttChart
    ''' </summary>
    Public Function NewGanttChartitem() As GanttChartItem

        ' The new item receives this chart and is appended to the top level of Items, and is
        ' returned so the caller can fill it.
        Dim i As New GanttChartItem(Me)
        _items.Add(i)
        Return i
    End Function
    ''' <summary>
    ''' Devuelve una lista con todos los elemntos, incluyendo todos los subniveles, generando una lista plana de todos los elementos
    ''' </summary>
    ''' <remarks>Se usa principalmente para generar el bitmap con las líneas de la tabla.
    ''' Cada línea del bitmap será unn item</remarks>
    Public Function GetFullListOfItems() As ReadOnlyCollection(Of GanttChartItem)
        ' Builds a flat list by walking the top-level items in order, putting each one directly
        ' before the list its own GetFullListOfItems(True) returns; if A returns A1 and A2, the
        ' result is A, A1, A2, B. A new read-only wrapper is built on every call, and a single
        ' paint calls this several times.
        Dim fullList As New List(Of GanttChartItem)
        For i As Integer = 0 To _items.Count - 1
            fullList.Add(_items(i))
            fullList.AddRange(_items(i).GetFullListOfItems(True))
        Next
        Return New System.Collections.ObjectModel.ReadOnlyCollection(Of GanttChartItem)(fullList)
    End Function
    Public Sub RePaintChart()
        ' Only invalidates, so the actual work happens in the next OnPaint.
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        ' CheckScroll runs before painting so scrollbar visibility, maximum and clamped value
        ' match the current size, columns and item count before PaintAllBitmaps offsets the layers
        ' by them.
        CheckScroll()
        PaintChart(e.Graphics)
    End Sub

    Private Sub PaintChart(ByRef g As Graphics)
        ' After clearing g, rebuilds every layer from scratch and then composites them onto g.
        g.Clear(Me.BackColor)

        ' Old layers are disposed before new ones replace them, releasing their GDI+ memory on
        ' every paint.
        If bmpClientArea IsNot Nothing Then bmpClientArea.Dispose()
        If bmpColumnsHeader IsNot Nothing Then bmpColumnsHeader.Dispose()
        If bmpDaysHeaders IsNot Nothing Then bmpDaysHeaders.Dispose()
        If bmpDataRows IsNot Nothing Then bmpDataRows.Dispose()
        If bmpDaysRows IsNot Nothing Then bmpDaysRows.Dispose()
        ' Each bitmap is one pixel larger than its content so border lines drawn on the right and
        ' bottom edges stay inside. For the 1st to the 10th at 30 pixels a day the day header is
        ' 10*30+1 = 301 wide; with no items the row bitmaps are 1 pixel high.
        bmpClientArea = New Bitmap(Width + 1, Height + 1)
        bmpColumnsHeader = New Bitmap(DataColumnsWidth() + 1, _headerHeight + 1)
        bmpDaysHeaders = New Bitmap(CInt(Math.Ceiling(DateDiff(DateInterval.Day, FromDate, ToDate) + 1)) * DayCellWidth + 1, _headerHeight + 1)
        Dim rowsBitmapHeight As Integer = GetFullListOfItems.Count * _rowHeight + 1
        bmpDataRows = New Bitmap(bmpColumnsHeader.Width, rowsBitmapHeight)
        bmpDaysRows = New Bitmap(bmpDaysHeaders.Width, rowsBitmapHeight)
        ' Order matters: PaintBarRows assigns VisibleRowIndex to each item while it draws, and the
        ' arrow routing in the same pass reads those indices.
        PaintHeaders()
        PaintDataRow()
        PaintBarRows()

        PaintAllBitmaps(g)

    End Sub

    ''' <summary>
    ''' Composites the four layers into bmpClientArea and copies that to g in one DrawImage, so a
    ''' scroll repaint through CreateGraphics shows a complete frame. Drawing order is day rows,
    ''' data rows, column header, day header, so each later layer covers earlier ones where they
    ''' overlap; that is how frozen columns and headers hide the content scrolled under them.
    ''' </summary>
    Private Sub PaintAllBitmaps(ByRef g As Graphics)
        Dim gCa As Graphics = Graphics.FromImage(bmpClientArea)
        gCa.Clear(Me.BackColor)
        Dim myPoint As New Point
        ' Example with frozen columns 200 wide (bitmap 201), frozen headers (bitmap 49 high),
        ' hScroll 60 and vScroll 26: day rows land at (201+1-60, 49-1-26) = (142, 22), and the
        ' data rows drawn next at X 0 cover everything left of 201.
        If _inmovilizeDataColumns Then
            myPoint.X = bmpColumnsHeader.Width + 1 - _hScrollBar.Value
        Else
            myPoint.X = bmpColumnsHeader.Width - 1 - _hScrollBar.Value
        End If
        If _inmovilizeHeaders Then
            myPoint.Y = bmpColumnsHeader.Height - 1 - _vScrollBar.Value
        Else
            myPoint.Y = bmpColumnsHeader.Height - 2 - _vScrollBar.Value
        End If
        gCa.DrawImage(bmpDaysRows, myPoint)
        ' Y is left as computed for the day rows, so data rows and day rows share the same
        ' vertical offset and stay aligned row by row.
        If _inmovilizeDataColumns Then
            myPoint.X = 0
        Else
            myPoint.X = hScrollBar.Value * -1
        End If
        gCa.DrawImage(bmpDataRows, myPoint)
        ' Frozen headers stay at Y 0; otherwise they move up with the vertical scroll value.
        If _inmovilizeHeaders Then
            myPoint.Y = 0
        Else
            myPoint.Y = _vScrollBar.Value * -1
        End If
        gCa.DrawImage(bmpColumnsHeader, myPoint)
        ' The day header keeps the column header's Y and is placed just right of it.
        If _inmovilizeDataColumns Then
            myPoint.X += bmpColumnsHeader.Width + 1
        Else
            myPoint.X += bmpColumnsHeader.Width
        End If
        gCa.DrawImage(bmpDaysHeaders, myPoint)
        ' One copy to the screen; gCa is disposed afterwards, while bmpClientArea stays until the
        ' next paint disposes it.
        g.DrawImage(bmpClientArea, New Point)
        gCa.Dispose()

    End Sub
  

    ''' <summary>
    ''' Paints bmpColumnsHeader (row-number cell and one cell per visible column) and then
    ''' bmpDaysHeaders (month bands over day cells). With frozen headers each cell rectangle is
    ''' drawn 2 pixels shorter and a separate line is drawn at the full header height, giving a
    ''' two-line bottom edge.
    ''' </summary>
    Private Sub PaintHeaders()

        Dim myRect As System.Drawing.Rectangle
        Dim currentX As Integer = 0
        Dim gCHeadres As Graphics = Graphics.FromImage(bmpColumnsHeader)
        If _showRowNumber Then

            myRect = New System.Drawing.Rectangle(currentX, 0, _rowColumnWidth, _headerHeight)
            currentX += _rowColumnWidth
            gCHeadres.FillRectangle(_HeaderBackColorBrush, myRect)
            If _inmovilizeHeaders = False Then
                gCHeadres.DrawRectangle(_HeaderBorderPen, myRect)
            Else
                myRect.Height -= 2
                gCHeadres.DrawRectangle(_HeaderBorderPen, myRect)
                gCHeadres.DrawLine(_HeaderBorderPen, currentX - _rowColumnWidth, _headerHeight, currentX, _headerHeight)
            End If
            gCHeadres.DrawString("#", Me.Font, _HeaderForeColorBrush, myRect, _headerStringFormat)
        End If
        ' Hidden columns take no header space: currentX advances only for visible ones, matching
        ' DataColumnsWidth.
        For i As Integer = 0 To _dataColumns.Count - 1
            If _dataColumns(i).Visible = True Then
                myRect = New System.Drawing.Rectangle(currentX, 0, _dataColumns(i).Width, _headerHeight)
                gCHeadres.FillRectangle(_HeaderBackColorBrush, myRect)
                If _inmovilizeHeaders = False Then
                    gCHeadres.DrawRectangle(_HeaderBorderPen, myRect)
                Else
                    myRect.Height -= 2
                    gCHeadres.DrawRectangle(_HeaderBorderPen, myRect)
                    gCHeadres.DrawLine(_HeaderBorderPen, currentX, _headerHeight, currentX + _dataColumns(i).Width, _headerHeight)
                End If
                currentX += _dataColumns(i).Width
                If Not String.IsNullOrEmpty(_dataColumns(i).HeaderText) Then
                    gCHeadres.DrawString(_dataColumns(i).HeaderText, Me.Font, _HeaderForeColorBrush, myRect, _headerStringFormat)
                End If

            End If
        Next
        gCHeadres.Dispose()

        '-------------PintamosLos HC de los dias-----------------------------
        currentX = 0
        Dim gCdays As Graphics = Graphics.FromImage(bmpDaysHeaders)
        ' Inclusive day count, the same formula the bitmap width and CalcDayWidth use.
        Dim length As Integer = DateDiff(DateInterval.Day, FromDate, ToDate) + 1
        Dim pixelsByDay As Integer = CalcDayWidth()
        ' Integer assignment rounds the division; 48 gives 24, the boundary between month band and
        ' day cells.
        Dim halfHeigth As Integer = _headerHeight / 2
        Dim Fechainterna As DateTime = FromDate
        Dim targetBrush As SolidBrush = Nothing
        Dim targetPen As Pen = Nothing
        Dim targetForeBrush As SolidBrush = Nothing
        For i As Integer = 0 To length
            ' Each date is FromDate plus i days, so every date keeps FromDate's time of day, which
            ' the today and holiday comparisons then include.
            Fechainterna = DateAdd(DateInterval.Day, i, FromDate)
            myRect = System.Drawing.Rectangle.FromLTRB(currentX, halfHeigth, currentX + pixelsByDay, _headerHeight)
            ' Today's styling wins over holiday styling; PaintBarRows uses the same priority for
            ' the grid.
            If Fechainterna = Date.Today Then
                targetBrush = _headerTodayBackColorbrush
                targetPen = _HeaderTodayBorderPen
                targetForeBrush = _headerTodayForeColorBrush
            ElseIf isHoliday(Fechainterna) = True Then
                targetBrush = _HeaderHolidayBackColorBrush
                targetPen = _HeaderHolidayBorderPen
                targetForeBrush = _HeaderHolidayForeColorBrush
            Else
                targetBrush = _HeaderBackColorBrush
                targetPen = _HeaderBorderPen
                targetForeBrush = _HeaderForeColorBrush
            End If
            gCdays.FillRectangle(targetBrush, myRect)

            If _inmovilizeHeaders = False Then
                gCdays.DrawRectangle(targetPen, myRect)
            Else
                myRect.Height -= 2
                gCdays.DrawRectangle(targetPen, myRect)
                gCdays.DrawLine(targetPen, currentX, _headerHeight, currentX + pixelsByDay, _headerHeight)
            End If
            Dim dayString As String
            ' The label depends on the current day width: 20 or more shows the two-digit day
            ' number (7 becomes 07), 15 to 19 shows the first letter of the current culture's
            ' weekday name uppercased, below 15 shows nothing.
            Dim presentAux As Integer = DayCellWidth

            If presentAux >= 20 Then
                Dim Total As Integer = Fechainterna.Day
                dayString = Total.ToString.PadLeft(2, "0"c)
            ElseIf presentAux >= 15 AndAlso presentAux <= 19 Then
                dayString = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.DayNames(Fechainterna.DayOfWeek).Substring(0, 1).ToUpper
            Else
                dayString = String.Empty
            End If
            gCdays.DrawString(dayString, Me.Font, targetForeBrush, myRect, _headerStringFormat)
            currentX += pixelsByDay
            ' A month band is closed after the last day of a month or after ToDate, spanning back
            ' to the month's first day or to FromDate if later. Example at 30 pixels with FromDate
            ' on the 28th of a 31-day month: at the 31st sD becomes the 28th, 4 days give 120
            ' pixels, and since currentX has already moved past the 31st the band starts 120
            ' pixels back.
            If Fechainterna.Day = Date.DaysInMonth(Fechainterna.Year, Fechainterna.Month) Or Fechainterna = ToDate Then

                Dim sD As New Date(Fechainterna.Year, Fechainterna.Month, 1)

                If sD < FromDate Then
                    sD = FromDate
                End If
                Dim monthLegth As Integer = (DateDiff(DateInterval.Day, sD, Fechainterna) + 1) * pixelsByDay
                myRect = New System.Drawing.Rectangle(currentX - monthLegth, 0, monthLegth, halfHeigth)
                gCdays.FillRectangle(_HeaderBackColorBrush, myRect)
                gCdays.DrawRectangle(_HeaderBorderPen, myRect)
                ' Month text starts 10 pixels inside the band and is left-aligned by the month
                ' format.
                myRect.X += 10
                myRect.Width -= 10

                ' MonthName follows the current culture; the name is uppercased and followed by
                ' the year.
                gCdays.DrawString(MonthName(Fechainterna.Month, False).ToUpperInvariant & " " & CType(Fechainterna.Year, String), Me.Font, _HeaderForeColorBrush, myRect, _headerMonthStringFormat)
            End If
        Next

        gCdays.Dispose()

    End Sub
  
    ''' <summary>
    ''' Paints bmpDataRows: one row per flat item, with the row-number cell and a cell per visible
    ''' column, plus an expander box and indentation in the first column for groups.
    ''' </summary>
    Private Sub PaintDataRow()
        ' Row numbers start at 1. After an item whose ExpandState is Collapse the counter also
        ' advances by the count from its GetFullListOfItems(False), so if that count is 3 the next
        ' row is numbered 4 higher.
        Dim rowCount As Integer = 1
        Dim ListOfItems As ReadOnlyCollection(Of GanttChartItem) = GetFullListOfItems()
        If ListOfItems.Count > 0 Then
            Dim xCoord As Integer = 0
            Dim yCoord As Integer = 0
            ' Indentation in pixels applied only to the first column's text. It grows by 22 for
            ' each group row that shows an expander and is lowered after each row by the parent
            ' checks at the end of the loop.
            Dim aditionalXcoordForGroup As Integer = 0 'espacio en blanco para hacer un identado
            Dim g As Graphics = Graphics.FromImage(bmpDataRows)
            For r As Integer = 0 To ListOfItems.Count - 1
                ' Columns whose index is at or beyond the item's value count get an empty cell.
                Dim x As Integer = ListOfItems(r).Values.Count
                Dim cellRectangle As System.Drawing.Rectangle
                If _showRowNumber Then
                    cellRectangle = New System.Drawing.Rectangle(xCoord, yCoord, _rowColumnWidth, _rowHeight)
                    xCoord += _rowColumnWidth
                    g.FillRectangle(_CellBackColorBrush, cellRectangle)
                    g.DrawLine(_CellHorizontalLinePen, cellRectangle.Left, cellRectangle.Top, cellRectangle.Right, cellRectangle.Top)
                    g.DrawLine(_CellHorizontalLinePen, cellRectangle.Left, cellRectangle.Bottom, cellRectangle.Right, cellRectangle.Bottom)
                    g.DrawLine(_CellVerticalLinePen, cellRectangle.Left, cellRectangle.Top + _verticalLineMargin, cellRectangle.Left, cellRectangle.Bottom - _verticalLineMargin) 'Dibujamos la linea izquierda.
                    g.DrawLine(_CellVerticalLinePen, cellRectangle.Right, cellRectangle.Top + _verticalLineMargin, cellRectangle.Right, cellRectangle.Bottom - _verticalLineMargin) 'Dibujamos la linea derecha derecha. 
                    g.DrawString(CStr(rowCount), Me.Font, _HeaderForeColorBrush, cellRectangle, _headerStringFormat)
                    rowCount += 1
                    If ListOfItems(r).ExpandState = GanttCharItemExpandState.Collapse Then
                        rowCount += ListOfItems(r).GetFullListOfItems(False).Count
                    End If
                End If
                For i As Integer = 0 To _dataColumns.Count - 1
                    If _dataColumns(i).Visible Then
                        cellRectangle = New System.Drawing.Rectangle(xCoord, yCoord, _dataColumns(i).Width, _rowHeight)
                        g.FillRectangle(_CellBackColorBrush, cellRectangle)
                        g.DrawLine(_CellHorizontalLinePen, cellRectangle.Left, cellRectangle.Top, cellRectangle.Right, cellRectangle.Top)
                        g.DrawLine(_CellHorizontalLinePen, cellRectangle.Left, cellRectangle.Bottom, cellRectangle.Right, cellRectangle.Bottom)
                        g.DrawLine(_CellVerticalLinePen, cellRectangle.Left, cellRectangle.Top + _verticalLineMargin, cellRectangle.Left, cellRectangle.Bottom - _verticalLineMargin) 'Dibujamos la linea izquierda.
                        g.DrawLine(_CellVerticalLinePen, cellRectangle.Right, cellRectangle.Top + _verticalLineMargin, cellRectangle.Right, cellRectangle.Bottom - _verticalLineMargin) 'Dibujamos la linea derecha derecha. 
                        ' The expander is drawn only in column 0 for Group items with at least one
                        ' item from GetFullListOfItems(False). Its 12-pixel box sits 5 pixels in
                        ' and (26-12)/2 = 7 down at the default row height, the same geometry the
                        ' click handler tests. A minus is always drawn; a vertical stroke turns it
                        ' into a plus while collapsed.
                        If ListOfItems(r).Type = GanttChartItemType.Group And ListOfItems(r).GetFullListOfItems(False).Count > 0 And i = 0 Then
                            Dim expandRect As System.Drawing.Rectangle = New System.Drawing.Rectangle(xCoord + 5, yCoord + (_rowHeight - 12) / 2, 12, 12)
                            g.FillRectangle(Brushes.White, expandRect)
                            g.DrawRectangle(Pens.Black, expandRect)
                            g.DrawLine(Pens.Black, expandRect.Left + 3, expandRect.Top + CInt(expandRect.Height / 2), expandRect.Right - 3, expandRect.Top + CInt(expandRect.Height / 2))
                            If ListOfItems(r).ExpandState = GanttCharItemExpandState.Collapse Then
                                g.DrawLine(Pens.Black, expandRect.Left + CInt(expandRect.Width / 2), expandRect.Top + 3, expandRect.Left + CInt(expandRect.Width / 2), expandRect.Bottom - 3)
                            End If

                            ' Adding before the text is drawn shifts the group's own label past
                            ' its box (5 + 12 + 5 = 22), and later rows keep the extra offset
                            ' until the checks below lower it.
                            aditionalXcoordForGroup += 22
                        End If
                        Dim cellString As String = String.Empty

                        If x > i Then
                            ' Any exception while reading or drawing the value, for example
                            ' Values(i) being Nothing, leaves the cell without text and painting
                            ' continues with the next column.
                            Try

                                ' Only the first column is indented; the rectangle narrows by the
                                ' same amount so text still ends at the cell's right edge.
                                If i = 0 Then
                                    cellRectangle.Width -= aditionalXcoordForGroup
                                    cellRectangle.X += aditionalXcoordForGroup
                                End If
                                Using sf As New StringFormat
                                sf.FormatFlags = StringFormatFlags.NoWrap
                                sf.Trimming = StringTrimming.EllipsisCharacter
                                sf.LineAlignment = StringAlignment.Center
                                ' Maps the column's alignment to a horizontal StringAlignment:
                                ' Left variants to Near, Center variants to Center, and the Right
                                ' variants and NotSet to Far. Vertical centring is fixed above
                                ' regardless of Top or Bottom.
                                Select Case _dataColumns(i).DefaultCellStyle.Alignment
                                    Case Windows.Forms.DataGridViewContentAlignment.BottomLeft, Windows.Forms.DataGridViewContentAlignment.MiddleLeft, Windows.Forms.DataGridViewContentAlignment.TopLeft
                                        sf.Alignment = StringAlignment.Near
                                    Case Windows.Forms.DataGridViewContentAlignment.BottomCenter, Windows.Forms.DataGridViewContentAlignment.MiddleCenter, Windows.Forms.DataGridViewContentAlignment.TopCenter
                                        sf.Alignment = StringAlignment.Center
                                    Case Else
                                        sf.Alignment = StringAlignment.Far
                                End Select
                                cellString = ListOfItems(r).Values(i).ToString
                                g.DrawString(cellString, Me.Font, _HeaderForeColorBrush, cellRectangle, sf)
                                End Using
                            Catch ex As Exception

                            End Try

                        End If


                    End If
                    xCoord += _dataColumns(i).Width
                Next
                ' Adjusts indentation from the next row: if both rows have parents, the parents
                ' differ and the next row is not a child of this one, it drops by 22; if this row
                ' is top-level and the next row's parent is another item, it resets to 0; a next
                ' row without a parent leaves it unchanged. E.g. G (22), its child group C1 (44),
                ' C1's child D, then C2 under G: after D it drops back to 22.
                If r + 1 <= ListOfItems.Count - 1 Then
                    If Not IsNothing(ListOfItems(r + 1).Parent) Then
                        If Not IsNothing(ListOfItems(r).Parent) AndAlso _
                            (ListOfItems(r).Parent.UID <> ListOfItems(r + 1).Parent.UID And ListOfItems(r + 1).Parent.UID <> ListOfItems(r).UID) Then

                            aditionalXcoordForGroup -= 22
                        ElseIf IsNothing(ListOfItems(r).Parent) AndAlso ListOfItems(r + 1).Parent.UID <> ListOfItems(r).UID Then
                            aditionalXcoordForGroup = 0
                        End If
                    End If
                End If

                xCoord = 0
                yCoord += _rowHeight
            Next
            g.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Paints bmpDaysRows: for each flat item a full row of day cells, then its bar and its
    ''' connector to the parent.
    ''' </summary>
    Private Sub PaintBarRows()
        Dim daysLength As Integer = DateDiff(DateInterval.Day, FromDate, ToDate) + 1
        Dim ListOfItems As ReadOnlyCollection(Of GanttChartItem) = GetFullListOfItems()
        Dim VisibleCounter As Integer = 0 'variable para dar valores de VisibleRowINdex
        If ListOfItems.Count > 0 Then
            Dim xCoord As Integer = 0
            Dim yCoord As Integer = 0
            Dim cellRectangle As System.Drawing.Rectangle
            Dim g As Graphics = Graphics.FromImage(bmpDaysRows)
            Dim calendarDay As Date = FromDate
            For r As Integer = 0 To ListOfItems.Count - 1
                ' Each item's VisibleRowIndex is its position in the flat list, reassigned on
                ' every paint. PaintLinesAndArrows later in this iteration reads the parent's
                ' index, which is this pass's value when the parent comes earlier in the flat
                ' list.
                ListOfItems(r).VisibleRowIndex = VisibleCounter
                VisibleCounter += 1
                For i As Integer = 0 To daysLength - 1
                    calendarDay = DateAdd(DateInterval.Day, i, FromDate)
                    cellRectangle = New System.Drawing.Rectangle(xCoord, yCoord, DayCellWidth, _rowHeight)
                    xCoord += DayCellWidth
                    If calendarDay = Date.Today Then
                        g.FillRectangle(_CellTodayBackColorBrush, cellRectangle)
                    ElseIf isHoliday(calendarDay) Then
                        g.FillRectangle(_CellHolidayBackColorBrush, cellRectangle)
                    Else
                        g.FillRectangle(_CellBackColorBrush, cellRectangle)
                    End If
                    g.DrawLine(_CellHorizontalLinePen, cellRectangle.Left, cellRectangle.Top, cellRectangle.Right, cellRectangle.Top)
                    g.DrawLine(_CellHorizontalLinePen, cellRectangle.Left, cellRectangle.Bottom, cellRectangle.Right, cellRectangle.Bottom)
                    g.DrawLine(_CellVerticalLinePen, cellRectangle.Left, cellRectangle.Top + _verticalLineMargin, cellRectangle.Left, cellRectangle.Bottom - _verticalLineMargin) 'Dibujamos la linea izquierda.
                    g.DrawLine(_CellVerticalLinePen, cellRectangle.Right, cellRectangle.Top + _verticalLineMargin, cellRectangle.Right, cellRectangle.Bottom - _verticalLineMargin) 'Dibujamos la linea derecha derecha. 

                Next
                Dim moveToY As Integer = 12
                ' Bar start in pixels: days from FromDate to the item's start times the day width.
                ' FromDate on the 1st, item on the 4th, 30 pixels a day gives 90. An item starting
                ' before FromDate gets a negative offset and is clipped by the bitmap.
                Dim moveToX As Integer = DateDiff(DateInterval.Day, FromDate, ListOfItems(r).FromDate) * DayCellWidth
                ' Inclusive length, so an item from the 4th to the 6th covers 3 days, 90 pixels at
                ' 30 a day.
                Dim sizeOfItemInCells As Integer = DateDiff(DateInterval.Day, ListOfItems(r).FromDate, ListOfItems(r).toDate) + 1 'obtenemos el tamaño que tendrá el bar del item


                ' Group items get the bar with hooks; every other type gets the rounded bar.
                Select Case ListOfItems(r).Type
                    Case GanttChartItemType.Group
                        PaintGroupBar(moveToX, yCoord, sizeOfItemInCells * DayCellWidth, ListOfItems(r), g)
                    Case Else
                        PaintNormalBar(moveToX, yCoord, sizeOfItemInCells * DayCellWidth, ListOfItems(r), g)
                End Select
                ' Connectors are drawn after the bar so they lie on top of it.
                PaintLinesAndArrows(moveToX, yCoord, ListOfItems(r), g)

                xCoord = 0
                yCoord += _rowHeight
                calendarDay = FromDate
            Next
            g.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Draws a thin rounded bar with a hook hanging below each end. At the default 26-pixel row the
    ''' bar is (26-4-2)/3 = 6.67, rounded to 7 pixels, starting 4 pixels below the row top; each
    ''' hook is 14 pixels tall: down and inward to half its height, back out to the end, then a
    ''' 14-pixel foot pointing into the bar.
    ''' </summary>
    Private Sub PaintGroupBar(ByVal xCoord As Integer, ByVal yCoord As Integer, ByVal barWidth As Integer, ByVal item As GanttChartItem, ByVal g As Graphics)

        Dim topMargin As Integer = 4
        Dim bottomMargin As Integer = 2
        Dim barHeigth As Integer = (_rowHeight - topMargin - bottomMargin) / 3
        Dim barFinHeigth As Integer = barHeigth * 2
        Dim lineWidth As Integer = 2
        Dim myPen As New Pen(item.BorderColor, 2)
        ' The smoothing mode is set on the shared Graphics, so it stays in force for everything
        ' drawn after this on bmpDaysRows during the same paint.
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Dim myRect As Rectangle = New Rectangle(xCoord, yCoord + topMargin, barWidth, barHeigth)
        ' Corner size is the line width, 2, giving almost square corners on the thin bar.
        Dim myPath As Drawing2D.GraphicsPath = RoundRectangle(myRect, lineWidth)
        Using backBrush As New SolidBrush(item.BackColor)
            g.FillPath(backBrush, myPath)
        End Using
        g.DrawPath(myPen, myPath)
        myPath.Dispose()

        g.DrawLine(myPen, myRect.Left, myRect.Bottom, myRect.Left + CInt(barFinHeigth / 2), myRect.Bottom + CInt(barFinHeigth / 2))
        g.DrawLine(myPen, myRect.Left + CInt(barFinHeigth / 2), myRect.Bottom + CInt(barFinHeigth / 2), myRect.Left, myRect.Bottom + barFinHeigth)
        g.DrawLine(myPen, myRect.Left, myRect.Bottom + barFinHeigth, myRect.Left + barFinHeigth, myRect.Bottom + barFinHeigth)

        g.DrawLine(myPen, myRect.Right, myRect.Bottom, myRect.Right - CInt(barFinHeigth / 2), myRect.Bottom + CInt(barFinHeigth / 2))
        g.DrawLine(myPen, myRect.Right - CInt(barFinHeigth / 2), myRect.Bottom + CInt(barFinHeigth / 2), myRect.Right, myRect.Bottom + barFinHeigth)
        g.DrawLine(myPen, myRect.Right, myRect.Bottom + barFinHeigth, myRect.Right - barFinHeigth, myRect.Bottom + barFinHeigth)

        ' The label starts half of (day width + 10) right of the bar end, 20 pixels at 30 a day;
        ' its rectangle spans the days left until ToDate minus one, so an item ending on the 6th
        ' with ToDate on the 10th gets 3 days, 90 pixels.
        If item.ShowLabel And Not String.IsNullOrEmpty(item.Label) Then
            Dim moveLabelToX As Integer = (DateDiff(DateInterval.Day, item.toDate, ToDate) - 1) * DayCellWidth
            myRect = New Drawing.Rectangle(myRect.Right + (DayCellWidth + 10) / 2, yCoord, moveLabelToX, _rowHeight)
            g.DrawString(item.Label, _itemLabelFont, _HeaderForeColorBrush, myRect, _headerMonthStringFormat)
        End If
        myPen.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the regular bar: 8 pixels shorter than the row and vertically centred, so 18 pixels
    ''' high starting 4 below the row top at the default row height, with the corner size a third of
    ''' the height, 6.
    ''' </summary>
    Private Sub PaintNormalBar(ByVal xCoord As Integer, ByVal yCoord As Integer, ByVal barWidth As Integer, ByVal item As GanttChartItem, ByVal g As Graphics)

        Dim barHeigth As Integer = _rowHeight - 2 * 4
        Dim marginRadio As Integer = barHeigth / 3
        Dim myRect As Rectangle = New Rectangle(xCoord, yCoord + (_rowHeight - barHeigth) / 2, barWidth, barHeigth)
        Dim myPath As Drawing2D.GraphicsPath = RoundRectangle(myRect, marginRadio)
        Using backBrush As New SolidBrush(item.BackColor)
            g.FillPath(backBrush, myPath)
        End Using
        Using borderPen As New Pen(item.BorderColor, 2)
            g.DrawPath(borderPen, myPath)
        End Using
        myPath.Dispose()

        If item.ShowLabel And Not String.IsNullOrEmpty(item.Label) Then
            Dim moveLabelToX As Integer = (DateDiff(DateInterval.Day, item.toDate, ToDate) - 1) * DayCellWidth
            myRect = New Drawing.Rectangle(myRect.Right + (DayCellWidth + 10) / 2, yCoord, moveLabelToX, _rowHeight)
            g.DrawString(item.Label, _itemLabelFont, _HeaderForeColorBrush, myRect, _headerMonthStringFormat)
        End If


    End Sub
    ''' <summary>
    ''' Draws the connector from an item to its parent in the parent's border colour; items without
    ''' a parent get nothing. InTheBeginning links the parent's start to the item's start, InTheEnd
    ''' links the parent's end to the item's start. Vertical distances come from row positions,
    ''' horizontal ones from whole-day differences times the day width.
    ''' </summary>
    Private Sub PaintLinesAndArrows(ByVal xCoord As Integer, ByVal yCoord As Integer, ByVal item As GanttChartItem, ByVal g As Graphics)

        If Not IsNothing(item.Parent) Then
            Dim myPath As New GraphicsPath
            Dim myBrush As New SolidBrush(item.Parent.BorderColor)
            Dim myPen As New Pen(item.Parent.BorderColor, 2)
            Dim moveToY As Integer = 0
            Dim moveToXIndex As Integer = 0
            Dim margin As Integer = 5
            'Dibujo de dependencia al inicio del rango de fechas
            Dim arrowInY As Integer = yCoord + CInt(_rowHeight / 2)
            ' arrowInY is the middle of the item's row; arrowInX is the middle of the item's first
            ' day cell, where the InTheEnd arrow for a one-day gap lands.
            Dim arrowInX As Integer = xCoord + CInt(DayCellWidth / 2)
            ' The InTheBeginning arrowhead is a filled triangle whose tip is 2 pixels left of the
            ' bar start at mid-row and whose base is 5 pixels further left, 10 pixels tall.
            If item.Dependency = DependencyType.InTheBeginning Then

                myPath.AddLine(xCoord - 2, arrowInY, xCoord - margin - 2, arrowInY - margin) 'dibujoamosla punta de la flecha
                myPath.AddLine(xCoord - margin - 2, arrowInY - margin, xCoord - margin - 2, arrowInY + margin)
                myPath.AddLine(xCoord - margin - 2, arrowInY + margin, xCoord - 2, arrowInY)
                ' Days from the parent's start to the item's start; its sign picks the route
                ' below.
                Dim primas As Integer = DateDiff(DateInterval.Day, item.Parent.FromDate, item.FromDate)

                ' Climb to the parent's row: when the parent is expanded, one row per position of
                ' the item in the parent's GetFullListOfItems(True) plus one, so the first entry
                ' climbs 26 pixels at the default height; when collapsed, one row.
                If item.Parent.ExpandState = GanttCharItemExpandState.Expand Then
                    Dim l As ReadOnlyCollection(Of GanttChartItem) = item.Parent.GetFullListOfItems(True)
                    Dim i As Integer = l.IndexOf(item)
                    moveToY = (i + 1) * _rowHeight
                Else
                    moveToY = _rowHeight
                End If

                ''INICIAMOS EL DIBUJO DE LA LINEA, ruptura y desvio

                g.FillPath(myBrush, myPath)
                Select Case primas
                    ' Same start: the line goes half a day left of the bar, up to the parent's
                    ' row, and back right to 2 pixels before the bar start, under the parent's
                    ' start.
                    Case 0
                        g.DrawLine(myPen, xCoord - margin - 2, arrowInY, xCoord - CInt(DayCellWidth / 2), arrowInY)
                        g.DrawLine(myPen, xCoord - CInt(DayCellWidth / 2), arrowInY, xCoord - CInt(DayCellWidth / 2), arrowInY - moveToY)
                        g.DrawLine(myPen, xCoord - CInt(DayCellWidth / 2), arrowInY - moveToY, xCoord - 2, arrowInY - moveToY)

                        'aqui no se rompe, pero se desvia con una linea
                    Case Is < 0
                        ' Item starts before the parent: the top segment runs right |primas| days
                        ' to reach the parent's start; with primas -2 at 30 a day it ends at
                        ' xCoord + 58.
                        g.DrawLine(myPen, xCoord - margin - 2, arrowInY, xCoord - CInt(DayCellWidth / 2), arrowInY)
                        g.DrawLine(myPen, xCoord - CInt(DayCellWidth / 2), arrowInY, xCoord - CInt(DayCellWidth / 2), arrowInY - moveToY)
                        g.DrawLine(myPen, xCoord - CInt(DayCellWidth / 2), arrowInY - moveToY, xCoord + (Math.Abs(primas) * DayCellWidth) - 2, arrowInY - moveToY)
                    ' Item starts after the parent: the turn is made half a day left of the
                    ' parent's start, primas days back; with primas 3 at 30 a day the vertical
                    ' segment is at xCoord - 105 and the top segment ends at xCoord - 92.
                    Case Is > 0
                        'aqui siempre debe de hacerse dos lineasd, una que recorre el retraso generado por el vinculo
                        g.DrawLine(myPen, xCoord - margin - 2, arrowInY, xCoord - (Math.Abs(primas) * DayCellWidth) - CInt(DayCellWidth / 2), arrowInY)
                        g.DrawLine(myPen, xCoord - (Math.Abs(primas) * DayCellWidth) - CInt(DayCellWidth / 2), arrowInY, xCoord - (Math.Abs(primas) * DayCellWidth) - CInt(DayCellWidth / 2), arrowInY - moveToY)
                        g.DrawLine(myPen, xCoord - (Math.Abs(primas) * DayCellWidth) - CInt(DayCellWidth / 2), arrowInY - moveToY, xCoord - (Math.Abs(primas) * DayCellWidth) - 2, arrowInY - moveToY)

                End Select

                'Dibujo de dependencia al final del rango de fechas
            ElseIf item.Dependency = DependencyType.InTheEnd Then
                ' Days from the parent's last day to the item's start; 1 means the item starts the
                ' day right after.
                moveToXIndex = DateDiff(DateInterval.Day, item.Parent.toDate, item.FromDate)
                Select Case moveToXIndex
                    ' Day-after case: the arrowhead points down onto the top of the item's row at
                    ' the middle of its first day, and the line rises half a row, then runs left
                    ' to 2 pixels past the item's start; at 30 a day it spans xCoord + 2 to xCoord
                    ' + 15.
                    Case 1 'Revisado, funciona!!
                        myPath.AddLine(arrowInX, yCoord, arrowInX + margin, yCoord - margin)
                        myPath.AddLine(arrowInX + margin, yCoord - margin, arrowInX - margin, yCoord - margin)
                        myPath.AddLine(arrowInX - margin, yCoord - margin, arrowInX, yCoord)
                        g.FillPath(myBrush, myPath)
                        g.DrawLine(myPen, arrowInX, yCoord - margin, arrowInX, yCoord - CInt(_rowHeight / 2))
                        g.DrawLine(myPen, arrowInX, yCoord - CInt(_rowHeight / 2), xCoord + 2, yCoord - CInt(_rowHeight / 2))

                    ' Item starts on or before the parent's last day: the line leaves the arrow
                    ' leftward, rises to the row top, runs right to half a day past the parent's
                    ' end, climbs to the parent's mid-row by the VisibleRowIndex difference, and
                    ' ends 2 pixels right of the parent's bar end. With moveToXIndex 0 at 30 a day
                    ' the climb is at xCoord + 45 and the end at xCoord + 32, while the parent's
                    ' bar ends at xCoord + 30.
                    Case Is < 1
                        myPath.AddLine(xCoord - 2, arrowInY, xCoord - margin - 2, arrowInY - margin) 'dibujoamosla punta de la flecha
                        myPath.AddLine(xCoord - margin - 2, arrowInY - margin, xCoord - margin - 2, arrowInY + margin)
                        myPath.AddLine(xCoord - margin - 2, arrowInY + margin, xCoord - 2, arrowInY)
                        g.FillPath(myBrush, myPath)

                        g.DrawLine(myPen, xCoord - 2, arrowInY, xCoord - CInt(DayCellWidth / 2), arrowInY)
                        g.DrawLine(myPen, xCoord - CInt(DayCellWidth / 2), arrowInY, xCoord - CInt(DayCellWidth / 2), yCoord)
                        g.DrawLine(myPen, xCoord - CInt(DayCellWidth / 2), yCoord, xCoord - (((moveToXIndex - 2) * DayCellWidth)) - CInt(DayCellWidth / 2), yCoord)
                        g.DrawLine(myPen, xCoord - ((moveToXIndex - 2) * DayCellWidth) - CInt(DayCellWidth / 2), yCoord, xCoord - ((moveToXIndex - 2) * DayCellWidth) - CInt(DayCellWidth / 2), yCoord - ((item.VisibleRowIndex - item.Parent.VisibleRowIndex) * _rowHeight) + CInt(_rowHeight / 2))
                        g.DrawLine(myPen, xCoord - ((moveToXIndex - 2) * DayCellWidth) - CInt(DayCellWidth / 2), yCoord - ((item.VisibleRowIndex - item.Parent.VisibleRowIndex) * _rowHeight) + CInt(_rowHeight / 2), xCoord - ((moveToXIndex - 2) * DayCellWidth) - DayCellWidth + 2, yCoord - ((item.VisibleRowIndex - item.Parent.VisibleRowIndex) * _rowHeight) + CInt(_rowHeight / 2))
                        
                    ' Gap of two days or more: the vertical segment sits half a day right of the
                    ' parent's end and climbs the row difference to the parent's mid-row, then
                    ' turns left to end 2 pixels right of the parent's bar. With moveToXIndex 3 at
                    ' 30 a day: climb at xCoord - 45, end at xCoord - 58, parent's bar ending at
                    ' xCoord - 60.
                    Case Is > 1
                        myPath.AddLine(xCoord - 2, arrowInY, xCoord - margin - 2, arrowInY - margin) 'dibujoamosla punta de la flecha
                        myPath.AddLine(xCoord - margin - 2, arrowInY - margin, xCoord - margin - 2, arrowInY + margin)
                        myPath.AddLine(xCoord - margin - 2, arrowInY + margin, xCoord - 2, arrowInY)
                        g.FillPath(myBrush, myPath)
                        g.DrawLine(myPen, xCoord - 2, arrowInY, xCoord - CInt(DayCellWidth / 2) - ((moveToXIndex - 2) * DayCellWidth), arrowInY)
                        g.DrawLine(myPen, xCoord - CInt(DayCellWidth / 2) - ((moveToXIndex - 2) * DayCellWidth), arrowInY, xCoord - CInt(DayCellWidth / 2) - ((moveToXIndex - 2) * DayCellWidth), arrowInY - ((item.VisibleRowIndex - item.Parent.VisibleRowIndex) * _rowHeight))
                        g.DrawLine(myPen, xCoord - CInt(DayCellWidth / 2) - ((moveToXIndex - 2) * DayCellWidth), arrowInY - ((item.VisibleRowIndex - item.Parent.VisibleRowIndex) * _rowHeight), xCoord - DayCellWidth - ((moveToXIndex - 2) * DayCellWidth) + 2, arrowInY - ((item.VisibleRowIndex - item.Parent.VisibleRowIndex) * _rowHeight))

                End Select
            End If
            myPath.Dispose()
            myPen.Dispose()
            myBrush.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' roundValue is the side of each corner's arc box, so the visible corner radius is half of it.
    ''' All pieces belong to one figure, so GraphicsPath joins each arc to the next line with a
    ''' straight segment, and FillPath closes the figure.
    ''' </summary>
    Private Function RoundRectangle(ByVal rect As Rectangle, ByVal roundValue As Integer) As Drawing2D.GraphicsPath
        Dim myPath As New Drawing2D.GraphicsPath

        ' Add 180 degree (top left) corner
        myPath.AddArc(New Rectangle(rect.Left, rect.Top, roundValue, roundValue), 180, 90)

        ' Add top line
        myPath.AddLine(rect.Left + roundValue, rect.Top, rect.Right - roundValue, rect.Top)

        ' Add 270 degree (top right) corner
        myPath.AddArc(New Rectangle(rect.Right - roundValue, rect.Top, roundValue, roundValue), 270, 90)

        ' Add right line
        myPath.AddLine(rect.Right, rect.Top + roundValue, rect.Right, rect.Bottom - roundValue)

        ' Add 0 degree (bottom right) corner
        myPath.AddArc(New Rectangle(rect.Right - roundValue, rect.Bottom - roundValue, roundValue, roundValue), 0, 90)

        ' Add bottom line
        myPath.AddLine(rect.Right - roundValue, rect.Bottom, rect.Left + roundValue, rect.Bottom)

        ' Add 90 degree (bottom left) corner
        myPath.AddArc(New Rectangle(rect.Left, rect.Bottom - roundValue, roundValue, roundValue), 90, 90)

        ' Add left line
        myPath.AddLine(rect.Left, rect.Bottom - roundValue, rect.Left, rect.Top + roundValue)

        Return myPath
    End Function
    ''' <summary>
    ''' Devuelve el ancho que ocupan actualmente las columnas de datos
    ''' </summary>
    Private Function DataColumnsWidth() As Integer
        ' Visible column widths plus the row-number column when shown: columns of 100, 80 hidden,
        ' and 60 with row numbers give 100 + 60 + 40 = 200. The column header bitmap, the
        ' horizontal scrollbar's left edge and CalcDayWidth all use it.
        Dim totalWidth As Integer = 0
        For i As Integer = 0 To DataColumns.Count - 1
            If DataColumns(i).Visible = True Then
                totalWidth += DataColumns(i).Width
            End If
        Next
        If _showRowNumber Then
            totalWidth += _rowColumnWidth
        End If
        Return totalWidth
    End Function
    Private Function CalcDayWidth() As Integer
        ' Auto mode divides the panel width left over after the columns by the number of days and
        ' floors it: 800 wide, 200 of columns and 10 days gives 60; 40 days gives 15, raised to
        ' the minimum 20. The full Me.Width is used, scrollbar included, and a panel narrower than
        ' the columns gives a negative result that the minimum replaces.
        If AutoSizeDayColumn = True Then
            Dim calcWidth As Integer = 0
            Dim columnWidth As Integer = DataColumnsWidth()
            calcWidth = Math.Floor(((Me.Width - columnWidth) / (DateDiff(DateInterval.Day, FromDate, ToDate) + 1)))
            If calcWidth < _minWidthDay Then
                calcWidth = _minWidthDay
            End If
            Return calcWidth
        Else
            Return DayWidth
        End If
    End Function
    Private Function RequiredWidth() As Integer
        ' Total content width, matching the two header bitmaps laid side by side: columns plus
        ' days times day width plus 1.
        Dim totalWidth As Integer = DataColumnsWidth()
        totalWidth += ((DateDiff(DateInterval.Day, FromDate, ToDate) + 1) * DayCellWidth + 1)
        Return totalWidth
    End Function
    Private Function RequiredHeight() As Integer
        
        ' Total content height: one row per item in the flat list plus the header.
        Dim numberOfRows As Integer = GetFullListOfItems().Count
        Dim totalHeight As Integer = numberOfRows * _rowHeight + _headerHeight
        Return totalHeight
    End Function
    Private Function FreeWidth() As Integer
        ' Panel width minus the vertical scrollbar when it is showing; FreeHeight does the same
        ' for the horizontal bar.
        Dim availableWidth As Integer = Me.Width
        If vScrollBar.Visible = True Then
            availableWidth -= vScrollBar.Width
        End If
        Return availableWidth
    End Function
    Private Function FreeHeight() As Integer
        Dim availableHeight As Integer = Me.Height
        If hScrollBar.Visible = True Then
            availableHeight -= hScrollBar.Height
        End If
        Return availableHeight
    End Function
    Private Sub GanttChart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Bitmap sizes and the auto day width depend on the panel size, so every size change
        ' recomputes the scrollbars and forces a full repaint.
        CheckScroll()
        Invalidate()
    End Sub

    Private Sub hScrollBar_ValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vScrollBar.Scroll, hScrollBar.Scroll
        ' Handles Scroll for both bars. Value is set from NewValue first so PaintAllBitmaps reads
        ' the new position; the handle comparison tells the vertical bar from the horizontal one.
        Dim origen As ScrollBar = TryCast(sender, Windows.Forms.ScrollBar)
        origen.Value = e.NewValue
        If origen.Handle = vScrollBar.Handle Then
            ' Repaints from the bitmaps built by the last OnPaint without rebuilding them.
            ' Vertical scrolls repaint here only when the position changes.
            ' Horizontal scrolls always repaint here.
            If e.NewValue <> e.OldValue Then
                Dim sg As Graphics = CreateGraphics()
                PaintAllBitmaps(sg)
                sg.Dispose()
            End If
        Else
            Dim sg As Graphics = CreateGraphics()
            PaintAllBitmaps(sg)
            sg.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Lays out and configures both scrollbars from the current size. Each bar is 17 pixels thick;
    ''' the vertical bar starts below the header when headers are frozen, and the horizontal bar
    ''' starts right of the columns when columns are frozen. The vertical bar's height uses
    ''' hScrollBar.Visible as it was before this call updates it.
    ''' </summary>
    Private Sub CheckScroll()
        Dim maximumVScrollValue As Integer
        Dim maximumHScrollValue As Integer
        If _inmovilizeHeaders Then
            If hScrollBar.Visible = True Then
                vScrollBar.Size = New System.Drawing.Size(17, Me.Height - _headerHeight - hScrollBar.Height)
            Else
                vScrollBar.Size = New System.Drawing.Size(17, Me.Height - _headerHeight)
            End If
            vScrollBar.Location = New Point(Me.Width - 17, _headerHeight)
        Else
            If hScrollBar.Visible = True Then
                vScrollBar.Size = New System.Drawing.Size(17, Me.Height - hScrollBar.Height)
            Else
                vScrollBar.Size = New System.Drawing.Size(17, Me.Height)
            End If
            vScrollBar.Location = New Point(Me.Width - 17, 0)
        End If
        If _inmovilizeDataColumns Then
            Dim caxWidth As Integer = DataColumnsWidth()
            hScrollBar.Size = New System.Drawing.Size(Me.Width - caxWidth, 17)
            hScrollBar.Location = New Point(caxWidth, Me.Height - hScrollBar.Height)
        Else
            hScrollBar.Size = New System.Drawing.Size(Me.Width, 17)
            hScrollBar.Location = New Point(0, Me.Height - hScrollBar.Height)
        End If
        '-------------------------
        Dim neededWidth As Integer = RequiredWidth()
        ' Maximum is set so the highest position the user can reach, Maximum - LargeChange + 1, is
        ' the overflow plus one. Example: needed 1101, panel 800 with the vertical bar showing
        ' gives FreeWidth 783, overflow 318 and Maximum 348 at 30 a day. FreeWidth reads the
        ' vertical bar's visibility before the vertical section below updates it.
        If neededWidth > Me.Width Then
            hScrollBar.Minimum = 0
            hScrollBar.SmallChange = DayCellWidth
            hScrollBar.LargeChange = DayCellWidth
            hScrollBar.Maximum = neededWidth - FreeWidth() + hScrollBar.LargeChange
            ' A newly shown bar starts at 0; an already visible one keeps its position unless the
            ' range shrank, in which case it is pulled back to Maximum - LargeChange.
            If hScrollBar.Visible = False Then
                hScrollBar.Value = 0
                hScrollBar.Visible = True
            Else
                maximumHScrollValue = hScrollBar.Maximum - hScrollBar.LargeChange
                If hScrollBar.Value > maximumHScrollValue Then
                    hScrollBar.Value = maximumHScrollValue
                End If
            End If
        Else
            ' When everything fits the bar hides and resets to 0, so PaintAllBitmaps applies no
            ' horizontal offset.
            hScrollBar.Visible = False
            hScrollBar.Value = 0
        End If
        '---------------------------
        Dim neededHeight As Integer = RequiredHeight()
        If neededHeight > Me.Height Then
            vScrollBar.Minimum = 0
            vScrollBar.SmallChange = _rowHeight
            vScrollBar.LargeChange = _rowHeight
            ' The vertical maximum is rounded up to a whole number of rows. Example: 20 items need
            ' 48 + 520 = 568; with height 400 and the horizontal bar showing, FreeHeight is 383,
            ' fVs = 185 + 26 = 211, and 211 is raised to 9 rows, 234.
            Dim fVs As Integer = neededHeight - FreeHeight() + vScrollBar.LargeChange
            If fVs Mod _rowHeight <> 0 Then
                fVs = ((fVs \ _rowHeight) + 1) * _rowHeight
            End If
            vScrollBar.Maximum = fVs
            If vScrollBar.Visible = False Then
                vScrollBar.Value = 0
                vScrollBar.Visible = True
            Else
                maximumVScrollValue = vScrollBar.Maximum - vScrollBar.LargeChange
                If vScrollBar.Value > maximumVScrollValue Then
                    vScrollBar.Value = maximumVScrollValue
                End If
            End If
        Else
            vScrollBar.Visible = False
            vScrollBar.Value = 0
        End If

    End Sub
    ''' <summary>
    ''' Toggles a group's ExpandState when its expander box is clicked. It reads bmpColumnsHeader
    ''' from the last paint for the header height and the width of the columns area, so it relies on
    ''' a paint having happened.
    ''' </summary>
    Private Sub GanttChart_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick


        ' Only clicks below the header and inside the columns area are handled.
        ' verticalCoordClicked adds the scroll value and indexes the flat list;
        ' verticalCoordClicked2 leaves it out and is the row as seen on screen, used to place the
        ' hit rectangle.
        If e.Location.Y > bmpColumnsHeader.Height And e.Location.X < bmpColumnsHeader.Width Then
            Dim verticalCoordClicked As Integer = Math.Floor(((e.Y + vScrollBar.Value) - bmpColumnsHeader.Height) / _rowHeight)

            Dim verticalCoordClicked2 As Integer = Math.Floor(((e.Y) - bmpColumnsHeader.Height) / _rowHeight)
            'Procedemos a calcular la columna en la que hemos hecho click.
            Dim columnClicked As Integer = 0
            Dim cumulatedWidth As Integer = -1
            If _showRowNumber = True Then
                cumulatedWidth += _rowColumnWidth
            End If
            If e.X >= cumulatedWidth Then
                For i As Integer = 1 To _dataColumns.Count
                    cumulatedWidth += _dataColumns(i - 1).Width
                    If e.X < cumulatedWidth Then
                        columnClicked = i
                        Exit For
                    End If
                Next
            End If
            ' Only the first column holds expanders. The hit box uses the same 5-pixel inset and
            ' centred 12-pixel square as PaintDataRow; with the example above its left edge is 189
            ' - 150 + 5 = 44.
            If columnClicked = 1 Then
                Dim rectTExpand As System.Drawing.Rectangle = New System.Drawing.Rectangle(cumulatedWidth - _dataColumns(columnClicked - 1).Width + 5, bmpColumnsHeader.Height + (verticalCoordClicked2 * _rowHeight) + (_rowHeight - 12) / 2, 12, 12)
                If rectTExpand.Contains(e.Location) Then
                    Dim il As ReadOnlyCollection(Of GanttChartItem) = GetFullListOfItems()
                    ' The index is checked against the flat list, so clicks on the empty area
                    ' below the last row do nothing; only Group items toggle between Collapse and
                    ' Expand.
                    If verticalCoordClicked < il.Count AndAlso il(verticalCoordClicked).Type = GanttChartItemType.Group Then
                        If il(verticalCoordClicked).ExpandState = GanttCharItemExpandState.Collapse Then
                            il(verticalCoordClicked).ExpandState = GanttCharItemExpandState.Expand
                        Else
                            il(verticalCoordClicked).ExpandState = GanttCharItemExpandState.Collapse
                        End If
                    End If
                End If
            End If

        End If
    End Sub
    Private Function isHoliday(ByVal value As DateTime) As Boolean
        ' A date is a holiday when its weekday is in the weekday list or when the exact DateTime
        ' is in the holiday list; the weekday test runs first.
        Dim r As Boolean = False
        If _diasSemanaFestivos.Contains(value.DayOfWeek) Then
            r = True
        End If
        If r = False Then
            If _diasFestivos.Contains(value) Then
                r = True
            End If
        End If
        Return r
    End Function
    Private Sub ClearAllItems()

    End Sub
End Class
