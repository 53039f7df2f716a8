' Builds a filter bar for a linked DataGridView and turns its rows into a row filter over the
' grid's DataTable. Each click of the add button places a delete button, a connecting label, a
' column combo, an operator combo and a value textbox in one TableLayoutPanel1 row. It also adds a
' DataGridViewFilterItem to _filters at index row minus one, so layout rows and list indices stay
' in step. Combo changes and Enter in a textbox update that item. UpdateDataSource joins the
' complete items into one expression and binds a DataView of the source table back to the grid. A
' grid must be linked first; without a grid and a source table, UpdateDataSource does nothing.
Imports System.ComponentModel
<Serializable()> _
Public Class DataGridViewFilter

    ''' <summary>
    ''' The values run 0 to 5 in declaration order and match the id column of _dtOperador, so
    ''' OperatorChange can cast a selected id straight to this enum.
    ''' </summary>
    Public Enum DataGridViewFilterCompareOperator
        Igual
        Como
        MayorQue
        MenorQue
        MayorQueIgual
        MenorQueIgual
    End Enum

    ''' <summary>
    ''' Holds one item per filter row: item i belongs to layout row i + 1. Row 0 holds no filter,
    ''' and the add button moves to the last row after each add or delete.
    ''' </summary>
    Private _filters As New List(Of DataGridViewFilterItem)
    <NonSerialized()> _
    Private _datagrid As DataGridView
    <NonSerialized()> _
    Private _DatagridViewSource As DataTable
    Private _crossImage As Drawing.Image = My.Resources.Resources.cross
    Private _addImage As Drawing.Image = My.Resources.Resources.plus
    ''' <summary>
    ''' Supplies the id and symbol pairs shown in every operator combo; ids 0 to 5 follow the enum
    ''' order.
    ''' </summary>
    Private _dtOperador As New DataTable
    ''' <summary>
    ''' Holds one row per grid column header text and is refilled by getDataGridSource; every column
    ''' combo binds to this same table.
    ''' </summary>
    Private _dtHeader As New DataTable
    ''' <summary>
    ''' True when the DataView last bound to the grid carried a non-empty filter. This lets clearing
    ''' every filter still rebind once, showing all rows, before the flag drops.
    ''' </summary>
    Private _filtroAplicado As Boolean = False
    Private _autoUpdate As Boolean = True

    Public ReadOnly Property itemsCount() As Integer
        Get
            Return _filters.Count
        End Get
    End Property
    Public Property DondeTextAlign As ContentAlignment = ContentAlignment.MiddleCenter
    Public Property TextoDondeFont As Font = New Font("Segoe UI", 11)
    Public Property TextoY As String = " Y"
    Public Property TextoDonde As String = "Donde"

#Region "Add Filter Button Properties"
    Public Property AddFilterSize() As Size
        Get
            Return btnAddRow.Size
        End Get
        Set(ByVal value As Size)
            btnAddRow.Size = value
        End Set
    End Property
    Public Property AddFilterText() As String
        Get
            Return btnAddRow.Text
        End Get
        Set(ByVal value As String)
            btnAddRow.Text = value
        End Set
    End Property
    Public Property AddFilterFont() As Font
        Get
            Return btnAddRow.Font
        End Get
        Set(ByVal value As Font)
            btnAddRow.Font = value
        End Set
    End Property
#End Region
#Region "TituloFiltrado Properties"
    Public Property EstablecerTitulo() As String
        Get
            Return lblTitulo.Text
        End Get
        Set(ByVal value As String)
            lblTitulo.Text = value
        End Set
    End Property
    Public Property TituloFont() As Font
        Get
            Return lblTitulo.Font
        End Get
        Set(ByVal value As Font)
            lblTitulo.Font = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The columns are added with no declared type, so they default to String. The ids are
    ''' therefore held as text, and ComboOperatorSelectionChange converts them back with CInt.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler btnAddRow.Click, AddressOf AddNewFilter
        _dtHeader = New DataTable
        _dtHeader.Columns.Add("Nombre")
        _dtOperador = New DataTable
        _dtOperador.Columns.Add("id")
        _dtOperador.Columns.Add("Nombre")
        Dim row As DataRow
        row = _dtOperador.NewRow
        row.Item(0) = 0 : row.Item(1) = "="
        _dtOperador.Rows.Add(row)
        row = _dtOperador.NewRow
        row.Item(0) = 1 : row.Item(1) = "Contiene"
        _dtOperador.Rows.Add(row)
        row = _dtOperador.NewRow
        row.Item(0) = 2 : row.Item(1) = ">"
        _dtOperador.Rows.Add(row)
        row = _dtOperador.NewRow
        row.Item(0) = 3 : row.Item(1) = "<"
        _dtOperador.Rows.Add(row)
        row = _dtOperador.NewRow
        row.Item(0) = 4 : row.Item(1) = ">="
        _dtOperador.Rows.Add(row)
        row = _dtOperador.NewRow
        row.Item(0) = 5 : row.Item(1) = "<="
        _dtOperador.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Links at construction. The DataSourceChanged handler rebuilds the column list each time the
    ''' grid gets a new source, and the direct call fills it now.
    ''' </summary>
    Public Sub New(ByRef control As DataGridView)
        Me.New()
        _datagrid = control
        If Not IsNothing(_datagrid.DataSource) Then _DatagridViewSource = TryCast(_datagrid.DataSource, DataTable)
        AddHandler _datagrid.DataSourceChanged, AddressOf getDataGridSource
        getDataGridSource(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Does the same linking for a control built with the parameterless constructor.
    ''' </summary>
    Public Sub LinkTo(ByRef datagrid As DataGridView)
        _datagrid = datagrid
        _DatagridViewSource = TryCast(_datagrid.DataSource, DataTable)
        AddHandler _datagrid.DataSourceChanged, AddressOf getDataGridSource
        getDataGridSource(Nothing, Nothing)
    End Sub

    Public Sub Filter()
        UpdateDataSource()
    End Sub

#Region "Defaults"
    Private Function NewTextBox() As Windows.Forms.TextBox
        Dim newTxt As New TextBox
        newTxt.Height = 24
        newTxt.Width = 260
        AddHandler newTxt.KeyDown, AddressOf TextboxKeyDown
        Return newTxt
    End Function
    Private Function NewDeleteButton() As Windows.Forms.Button
        Dim newbutton As New Button
        newbutton.FlatStyle = FlatStyle.Flat
        newbutton.FlatAppearance.BorderSize = 0
        newbutton.Size = New Size(40, 40)
        newbutton.Image = _crossImage
        newbutton.Cursor = Cursors.Hand
        newbutton.ImageAlign = ContentAlignment.MiddleLeft
        AddHandler newbutton.Click, AddressOf DeleteFilterButtonClick
        Return newbutton
    End Function
    Private Sub setComboBoxProperties(ByRef control As ComboBox)
        control.Height = 24
    End Sub
    Private Function NewLabel() As Windows.Forms.Label
        Dim newLbl As New Label
        newLbl.AutoSize = False
        newLbl.Dock = DockStyle.Fill
        newLbl.TextAlign = ContentAlignment.MiddleLeft
        Return newLbl
    End Function
    ''' <summary>
    ''' Sets the drop-down width to the widest measured item text plus 10 pixels. For example, items
    ''' measuring 80 and 120 pixels give a width of 130.
    ''' </summary>
    Private Sub ChangeComboBoxDropDownWidth(ByRef control As ComboBox)
        Dim sizeStr As SizeF = Nothing
        Dim g As Graphics = control.CreateGraphics()

        Dim maxwidth As Integer = 0

        For i As Integer = 0 To control.Items.Count - 1
            If Not IsNothing(g) Then
                sizeStr = g.MeasureString(control.Items(i).ToString(), control.Font)
                If sizeStr.Width > maxwidth Then maxwidth = CInt(sizeStr.Width)
                control.DropDownWidth = maxwidth + 10
            End If

        Next
        g.Dispose()
    End Sub
#End Region

    Private Sub getDataGridSource(ByVal sender As Object, ByVal e As EventArgs)
        _autoUpdate = False
        _DatagridViewSource = TryCast(_datagrid.DataSource, DataTable)
        ' Saves each filter row's column selection, rows 1 to RowCount - 2. Clearing _dtHeader
        ' below moves the position of every combo bound to it.
        Dim Comboboxes As New List(Of Integer)
        If TableLayoutPanel1.RowCount > 2 Then
            For a As Integer = 0 To TableLayoutPanel1.RowCount - 3
                Comboboxes.Add(CType(TableLayoutPanel1.GetControlFromPosition(2, a + 1), ComboBox).SelectedIndex)
            Next
        End If

        _dtHeader.Rows.Clear()
        Dim row As DataRow
        For Q As Integer = 0 To _datagrid.Columns.Count - 1
            row = _dtHeader.NewRow
            row.Item(0) = _datagrid.Columns(Q).HeaderText
            _dtHeader.Rows.Add(row)
        Next

        ' Restores each saved index, which also calls ColumnChange through the combo handler. If
        ' the new source has fewer columns, an index falls out of range and the catch removes
        ' every filter row. It does this by deleting row 1 once per row, since later rows shift up
        ' after each delete and the loop bound is fixed at entry.
        If Comboboxes.Count > 0 Then
            Try
                For i As Integer = 0 To Comboboxes.Count - 1
                    CType(TableLayoutPanel1.GetControlFromPosition(2, i + 1), ComboBox).SelectedIndex = Comboboxes(i)
                Next
            Catch ex As Exception
                For i As Integer = 0 To TableLayoutPanel1.RowCount - 3
                    DeleteFilter(1)
                Next
            End Try
        End If
        _autoUpdate = True
        UpdateDataSource()
    End Sub

#Region "New Row Control"
    Private Sub AddNewFilter()
        ' Computed before the item is added, so the first filter gets row 1. After the increment,
        ' controls go in row RowCount - 2, which is that same row while one row sits above the
        ' filters and the button row below.
        Dim newFilterIndex As Integer = itemsCount + 1
        _filters.Add(New DataGridViewFilterItem)
        Dim combo As ComboBox

        With TableLayoutPanel1
            .RowCount += 1
            ' The fixed 26-pixel rows match the 26 pixels per row that ResizeHeight assumes.
            .RowStyles.Insert(newFilterIndex, New RowStyle(SizeType.Absolute, 26))

            Dim NewButton As Button = NewDeleteButton()
            NewButton.Location = New Point(0, 0)

            .Controls.Add(NewButton, 0, .RowCount - 2)


            '' Aberta combo box

            Dim newlabel As Label = Me.NewLabel()
            If newFilterIndex = 1 Then newlabel.Text = TextoDonde Else newlabel.Text = TextoY
            newlabel.TextAlign = ContentAlignment.BottomLeft
            newlabel.Dock = DockStyle.Fill
            newlabel.Font = TextoDondeFont
            .Controls.Add(newlabel, 1, .RowCount - 2)

            combo = New ComboBox
            setComboBoxProperties(combo)

            combo.DataSource = _dtHeader
            ' Each combo gets its own BindingContext so combos sharing one table keep separate
            ' positions. Without it, picking a column in one row would change every row.
            combo.BindingContext = New BindingContext
            combo.DisplayMember = "Nombre"
            .Controls.Add(combo, 2, .RowCount - 2)
            ' Attached once the combo has its table row, which the handler reads; binding above
            ' already changes the selection.
            AddHandler combo.SelectedIndexChanged, AddressOf ComboColumnNameSelectionChange
            ' Clears the selection so a new row shows no column chosen until the user picks
            ' one, even the first.
            combo.SelectedIndex = -1

            '' end of combo box

            Dim cmbOperador As New ComboBox
            setComboBoxProperties(cmbOperador)
            .Controls.Add(cmbOperador, 3, .RowCount - 2)
            cmbOperador.DataSource = _dtOperador
            cmbOperador.BindingContext = New BindingContext
            cmbOperador.DisplayMember = "Nombre"
            cmbOperador.ValueMember = "id"
            cmbOperador.Width = 60
            ' Attached after binding, so the first-row selection made by setting DataSource does
            ' not reach OperatorChange.
            AddHandler cmbOperador.SelectedIndexChanged, AddressOf ComboOperatorSelectionChange
            cmbOperador.SelectionLength = 0

            Dim newTxt As New TextBox
            newTxt = NewTextBox()
            .Controls.Add(newTxt, 4, .RowCount - 2)


            ' Moves the add button into the new last row so it stays below the filters.
            .SetRow(btnAddRow, .RowCount - 1)
        End With
        ResizeHeight()
        ChangeComboBoxDropDownWidth(combo)
    End Sub

    ''' <summary>
    ''' Removes the item, disposes the controls in the row, then moves each lower filter row up one
    ''' so rows and _filters indices stay aligned. For example, deleting row 2 of rows 1 to 3 moves
    ''' row 3's controls to row 2, matching its item's shift from index 2 to 1.
    ''' </summary>
    Private Sub DeleteFilter(ByVal RowIndex As Integer)
        _filters.RemoveAt(RowIndex - 1)
        TableLayoutPanel1.SuspendLayout()
        For q As Integer = 0 To TableLayoutPanel1.ColumnCount - 1
            Dim c As Control = TableLayoutPanel1.GetControlFromPosition(q, RowIndex)
            TableLayoutPanel1.Controls.Remove(c)
            c.Dispose()
        Next

        If RowIndex < TableLayoutPanel1.RowCount - 1 Then
            For i As Integer = RowIndex + 1 To TableLayoutPanel1.RowCount - 2
                For a As Integer = 0 To TableLayoutPanel1.ColumnCount - 1
                    Dim c As Control = TableLayoutPanel1.GetControlFromPosition(a, i)
                    TableLayoutPanel1.SetRow(c, i - 1)
                Next
            Next
            ' Drops the last filter-row style; every filter row is 26 pixels, so it does not
            ' matter which one goes.
            TableLayoutPanel1.RowStyles.RemoveAt(TableLayoutPanel1.RowCount - 2)
        Else
            TableLayoutPanel1.RowStyles.RemoveAt(RowIndex)
        End If

        With TableLayoutPanel1
            .RowCount -= 1
            ' Row 1 may now hold a former later row with the TextoY label, so its label is reset
            ' to the first-row wording.
            If _filters.Count > 0 Then
                Dim lbl As Label = CType(TableLayoutPanel1.GetControlFromPosition(1, 1), Label)
                lbl.Text = "Donde"
            End If

            .ResumeLayout(False)
            .PerformLayout()
            .SetRow(btnAddRow, .RowCount - 1)
        End With
        ResizeHeight()
        UpdateDataSource()

    End Sub
    Private Sub DeleteFilterButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        ' The row is read from the button's position at click time, because earlier deletes may
        ' have shifted it.
        Dim rowIndex As Integer = TableLayoutPanel1.GetRow(CType(sender, Control))
        DeleteFilter(rowIndex)
    End Sub
#End Region

#Region "Filter Value Change Events"
    Private Sub OperatorChange(ByVal rowIndex As Integer, ByVal value As Integer)
        ' Example: choosing "Contiene" gives the id "1", which casts to Como and later becomes
        ' LIKE in UpdateDataSource.
        _filters(rowIndex - 1).CompareOperator = CType(value, DataGridViewFilterCompareOperator)
        ' Rebuilds the view only once the item reports complete, so a half-filled row leaves the
        ' grid as it is.
        If _filters(rowIndex - 1).isComplete Then UpdateDataSource()
    End Sub

    Private Sub ColumnChange(ByVal rowIndex As Integer, ByVal value As String)
        ' The displayed header text becomes the column name and is later placed in brackets in the
        ' filter expression, so it must match a column name of the source DataTable.
        _filters(rowIndex - 1).ColumnName = value
        If _filters(rowIndex - 1).isComplete Then UpdateDataSource()
    End Sub

    Private Sub ComboOperatorSelectionChange(ByVal sender As Object, ByVal e As EventArgs)
        Dim rowIndex As Integer = TableLayoutPanel1.GetRow(CType(sender, Control))
        Dim combo As ComboBox = CType(sender, ComboBox)
        OperatorChange(rowIndex, CInt(combo.SelectedValue))
    End Sub
    Private Sub ComboColumnNameSelectionChange(ByVal sender As Object, ByVal e As EventArgs)
        Dim rowIndex As Integer = TableLayoutPanel1.GetRow(CType(sender, Control))
        Dim combo As ComboBox = CType(sender, ComboBox)
        ColumnChange(rowIndex, combo.Text)
    End Sub

    Private Sub FilterValueChanged(ByVal rowIndex As Integer, ByVal value As String)
        _filters(rowIndex - 1).Value = value
        If _filters(rowIndex - 1).isComplete Then UpdateDataSource()
    End Sub

    Private Sub TextboxKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' The value is committed only on Enter; typing alone does not filter.
        If e.KeyCode = Keys.Enter Then
            Dim rowIndex As Integer = TableLayoutPanel1.GetRow(CType(sender, Control))
            Dim txt As TextBox = CType(sender, TextBox)
            FilterValueChanged(rowIndex, txt.Text)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Example: three filters make RowCount 5, giving a panel height of 5 * 26 + 3 = 133 and a
    ''' control height of 143. With no filter rows, the panel is 54 and the control 64.
    ''' </summary>
    Private Sub ResizeHeight()
        Dim newheight As Integer
        If TableLayoutPanel1.RowCount > 2 Then
            newheight = (TableLayoutPanel1.RowCount * 26) + 3
        Else
            newheight = 54
        End If
        Me.Height = newheight + 10
        TableLayoutPanel1.Height = newheight
    End Sub

    Private Sub UpdateDataSource()
        If Not IsNothing(_datagrid) AndAlso Not IsNothing(_DatagridViewSource) Then

            Dim query As String = String.Empty
            Dim isFirstField As Boolean = True
            Dim QueryOp As String
            ' Example: [Precio] MayorQue "10" and [Nombre] Como "d'or" give the expression
            ' "[Precio] > 10 and [Nombre] LIKE '%d''or%'".
            For i As Integer = 0 To _filters.Count - 1
                If _filters(i).isComplete Then
                    ' Incomplete items are skipped entirely, so " and " goes only between items
                    ' that made it into the query.
                    If isFirstField Then isFirstField = False Else query = query & " and "
                    query = query & "[" & _filters(i).ColumnName & "]"
                    ' Igual has no Case and keeps this default "=".
                    QueryOp = "="
                    Select Case _filters(i).CompareOperator
                        Case DataGridViewFilterCompareOperator.Como : QueryOp = "LIKE"
                        Case (DataGridViewFilterCompareOperator.MayorQue) : QueryOp = ">"
                        Case (DataGridViewFilterCompareOperator.MenorQue) : QueryOp = "<"
                        Case DataGridViewFilterCompareOperator.MayorQueIgual : QueryOp = ">="
                        Case DataGridViewFilterCompareOperator.MenorQueIgual : QueryOp = "<="
                    End Select
                    query = query & " " & QueryOp
                    ' Numeric values stay unquoted, written with the point the filter expects. LIKE
                    ' and other values are quoted with embedded single quotes doubled.
                    If IsNumeric(_filters(i).Value) AndAlso _filters(i).CompareOperator <> DataGridViewFilterCompareOperator.Como Then
                        ' The value is parsed with CDbl in the current culture, then written with
                        ' the invariant culture. For example, "1,5" under a comma-decimal culture
                        ' becomes 1.5.
                        query = query & " " & CDbl(_filters(i).Value).ToString(Globalization.CultureInfo.InvariantCulture)
                    ElseIf _filters(i).CompareOperator = DataGridViewFilterCompareOperator.Como Then
                        query = query & " '%" & Replace(_filters(i).Value, "'", "''") & "%'"
                    Else
                        query = query & " '" & Replace(_filters(i).Value, "'", "''") & "'"
                    End If
                End If
            Next

            ' An empty query still rebinds when a filter was applied before, so removing the last
            ' filter shows every row again.
            If (Not String.IsNullOrEmpty(query)) Or _filtroAplicado Then
                Try
                    ' An empty source table is filled from the grid first, so the view has rows to
                    ' filter. Cells go in by position, so the table's columns must follow the
                    ' grid's column order.
                    If _DatagridViewSource.Rows.Count = 0 Then
                        ' Each grid row adds its cell values; the new-row placeholder holds no data.
                        For i As Integer = 0 To _datagrid.Rows.Count - 1
                            If Not _datagrid.Rows(i).IsNewRow Then _DatagridViewSource.Rows.Add(_datagrid.Rows(i).Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value).ToArray())
                        Next
                    End If
                    ' The grid now shows a DataView rather than the table itself.
                    ' _DatagridViewSource keeps the unfiltered table for the next rebuild.
                    Dim npDIM As New DataView(_DatagridViewSource, query, "", DataViewRowState.CurrentRows)
                    ' The handler is detached while the view is bound. A DataView is not a
                    ' DataTable, so getDataGridSource would set the source to Nothing and call
                    ' UpdateDataSource again.
                    RemoveHandler _datagrid.DataSourceChanged, AddressOf getDataGridSource
                    _datagrid.DataSource = npDIM
                    AddHandler _datagrid.DataSourceChanged, AddressOf getDataGridSource

                    ' Records whether this binding filtered anything, for the check at the top of
                    ' the next call.
                    If String.IsNullOrEmpty(query) Then
                        _filtroAplicado = False
                    Else
                        _filtroAplicado = True
                    End If

                Catch ex As Exception
                    Throw ex
                End Try

            End If

        End If
    End Sub

End Class
