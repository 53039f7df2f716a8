' Represents one row of a Gantt chart as a node in a tree: each item holds a date range, drawing
' settings and a list of child items, and points back to its parent and to the chart that owns it.
' Every appearance setter asks that chart to repaint, so an item needs a chart from the start,
' which the Friend constructors and NewGanttChartitem supply. GetFullListOfItems flattens the
' subtree depth-first, and CalculateDates uses that list to stretch an item's range over its
' descendants. Each item gets a time-based UID from a shared counter guarded by a lock.
Imports System.Collections.ObjectModel

Public Class GanttChartItem
    Private _label As String = String.Empty
    Private _toDate As DateTime
    Private _fromDate As DateTime

    Private _type As GanttChartItemType = GanttChartItemType.Normal
    Private _backColor As Color = Color.FromArgb(11, 41, 113)
    Private _borderColor As Color = Color.BlueViolet
    Private _dependency As DependencyType = DependencyType.InTheEnd
    Private _showLabel As Boolean = True
    Private _autoCalculateDates As Boolean = False

    Private _expandState As GanttCharItemExpandState = GanttCharItemExpandState.Expand

    Private _UID As String = String.Empty
    ''' <summary>
    ''' Last UID time handed out by any instance, shared by all items so UIDs keep increasing, and
    ''' read and written only inside the _uidLock block.
    ''' </summary>
    Private Shared _lastUidTime As DateTime = DateTime.MinValue
    Private Shared ReadOnly _uidLock As New Object

    Public ReadOnly Property UID As String
        Get
            Return _UID
        End Get
    End Property

    Public Property ExpandState As GanttCharItemExpandState
        Get
            Return _expandState
        End Get
        Set(value As GanttCharItemExpandState)
            _expandState = value
            GanttChart.Invalidate()
        End Set
    End Property

    Public Property AutoCalculateDates As Boolean
        Get
            AutoCalculateDates = _autoCalculateDates
        End Get
        Set(value As Boolean)
            ' Only switching this on recalculates, and only once; switching it off keeps the dates
            ' already computed, and later changes to children do not re-run it from this setter.
            _autoCalculateDates = value
            If _autoCalculateDates Then CalculateDates()
        End Set
    End Property

    Public Property toDate As DateTime
        Get
            toDate = _toDate
        End Get
        Set(value As DateTime)
            _toDate = value
            GanttChart.Invalidate()
        End Set
    End Property
    Public Property FromDate As DateTime
        Get
            FromDate = _fromDate
        End Get
        Set(value As DateTime)
            _fromDate = value
            GanttChart.Invalidate()
        End Set
    End Property


    Public Property Label As String
        Get
            Return _label
        End Get
        Set(value As String)
            _label = value
            GanttChart.Invalidate()
        End Set
    End Property
    Public Property Type As GanttChartItemType
        Get
            Return _type
        End Get
        Set(value As GanttChartItemType)
            _type = value
            GanttChart.Invalidate()
        End Set
    End Property
    Public Property BackColor As Color
        Get
            Return _backColor
        End Get
        Set(value As Color)
            _backColor = value
            GanttChart.Invalidate()
        End Set
    End Property
    Public Property BorderColor As Color
        Get
            Return _borderColor
        End Get
        Set(value As Color)
            _borderColor = value
            GanttChart.Invalidate()
        End Set
    End Property
    Public Property Dependency As DependencyType
        Get
            Return _dependency
        End Get
        Set(value As DependencyType)
            _dependency = value
            GanttChart.Invalidate()
        End Set
    End Property

    Public Property ShowLabel As Boolean
        Get
            Return _showLabel
        End Get
        Set(value As Boolean)
            _showLabel = value
            GanttChart.Invalidate()
        End Set
    End Property


    Property ChildItem As New List(Of GanttChartItem)
    Property Values As New ArrayList
    Property Parent As GanttChartItem = Nothing

    Friend Property GanttChart As GanttChart
    Friend Property VisibleRowIndex As Integer = 0


    Friend Sub New(ByVal ganttChart As GanttChart)
        Me.GanttChart = ganttChart
        ' The UID is the creation time to the millisecond, 17 digits from year to milliseconds.
        ' Items created within the same millisecond take the next unused millisecond instead.
        _UID = NextUID()
    End Sub
    Friend Sub New(ByRef ganttChart As GanttChart, ByVal ganttChartItem As GanttChartItem)
        Me.GanttChart = ganttChart
        Me.Parent = ganttChartItem
        _UID = NextUID()
    End Sub

    Private Shared Function NextUID() As String
        SyncLock _uidLock
            Dim t As DateTime = DateTime.Now
            ' Drops the sub-millisecond ticks, e.g. 12:00:00.1234567 becomes 12:00:00.123, so the
            ' comparison below works at the same precision as the UID text.
            t = t.AddTicks(-(t.Ticks Mod TimeSpan.TicksPerMillisecond))
            ' A reading equal to or earlier than the last one (same millisecond, or the clock set
            ' back) takes the last value plus 1 ms, e.g. two calls at .123 yield ...123 and
            ' ...124, so UIDs never repeat.
            If t <= _lastUidTime Then t = _lastUidTime.AddMilliseconds(1)
            _lastUidTime = t
            Return t.ToString("yyyyMMddHHmmssfff")
        End SyncLock
    End Function

    Function NewGanttChartitem() As GanttChartItem
        ' The child shares this item's chart and gets this item as its Parent, and is appended at
        ' the end of ChildItem.
        Dim Item As New GanttChartItem(GanttChart, Me)
        ChildItem.Add(Item)
        Return Item
    End Function

    Function GetFullListOfItems(Optional onlyVisible As Boolean = True) As ReadOnlyCollection(Of GanttChartItem)
        Dim allChildItems As New List(Of GanttChartItem)
        ' VB binds And before Or, so this reads (onlyVisible And expanded) Or Not onlyVisible: a
        ' collapsed item hides all its descendants, but its own parent still lists it.
        If onlyVisible And _expandState = GanttCharItemExpandState.Expand Or onlyVisible = False Then
            For i As Integer = 0 To ChildItem.Count - 1
                allChildItems.Add(ChildItem(i))
                ' Each child is followed immediately by its own flattened subtree, giving
                ' depth-first pre-order, e.g. A, A1, A2, B.
                allChildItems.AddRange(ChildItem(i).GetFullListOfItems(onlyVisible))
            Next
        End If
        Return New ReadOnlyCollection(Of GanttChartItem)(allChildItems)
    End Function

    Friend Sub CalculateDates()
        ' Uses the default onlyVisible = True, so descendants under a collapsed item, or all of
        ' them if this item is collapsed, are left out of the range.
        Dim allChildItems As ReadOnlyCollection(Of GanttChartItem) = GetFullListOfItems()
        Dim minFrom As DateTime = DateTime.MaxValue
        Dim maxTo As DateTime = DateTime.MinValue

        ' With no listed descendants the dates are left unchanged instead of becoming MaxValue and
        ' MinValue.
        If allChildItems.Count > 0 Then
            For i As Integer = 0 To allChildItems.Count - 1
                If allChildItems(i).toDate > maxTo Then maxTo = allChildItems(i).toDate
                If allChildItems(i).FromDate < minFrom Then minFrom = allChildItems(i).FromDate
            Next
            ' Writes the fields directly rather than through the setters, so the chart is
            ' invalidated once instead of twice.
            _toDate = maxTo
            _fromDate = minFrom

            GanttChart.Invalidate()
        End If
    End Sub

End Class
