Imports System.Reflection
Imports Cynovan.UIControls
Imports Xunit

''' <summary>
''' Reglas de 003_CynovanUIControls: el filtro de DataGridViewFilter, la colocación de páginas y
''' botones del Ribbon, los estados de los expanders y los estilos de LabelRedondeada.
''' </summary>
Public Class UIControlsTests

    ''' <summary>Llama al OnXxx protegido del control, como lo haría el mensaje de Windows.</summary>
    Private Shared Sub Lanzar(control As Control, metodo As String, e As EventArgs)
        ' Finds the protected method by name among instance non-public members; a misspelt name
        ' yields Nothing, and Invoke then fails with NullReferenceException.
        control.GetType().GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {e})
    End Sub

    Private Shared Function NuevoForm(ParamArray controles() As Control) As Form
        ' Wide enough for the 1298-pixel ribbon; showing the form and pumping messages creates
        ' handles and runs layout before any assertion reads sizes.
        Dim frm As New Form With {.ClientSize = New Size(1300, 600)}
        frm.Controls.AddRange(controles)
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Four rows chosen for the filter cases: two in Madrid, two older than 40 (Luis 51, O'Neil
    ''' 45), and an apostrophe in O'Neil to exercise quote doubling.
    ''' </summary>
    Private Shared Function Clientes() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("Nombre", GetType(String))
        dt.Columns.Add("Ciudad", GetType(String))
        dt.Columns.Add("Edad", GetType(Integer))
        dt.Rows.Add("Ana", "Madrid", 34)
        dt.Rows.Add("Luis", "Sevilla", 51)
        dt.Rows.Add("Marta", "Madrid", 27)
        dt.Rows.Add("O'Neil", "Bilbao", 45)
        Return dt
    End Function

    ''' <summary>
    ''' Operator indexes depend on the column type: on text 0 is = and 1 is LIKE, and on Edad 2 is
    ''' &gt; and 5 is &lt;=. Under es-ES, "40,5" is read with the comma and written as 40.5, which
    ''' still matches Luis and O'Neil.
    ''' </summary>
    <Theory>
    <InlineData(1, 0, "Madrid", "[Ciudad] = 'Madrid'", 2)>
    <InlineData(2, 2, "40", "[Edad] > 40", 2)>
    <InlineData(2, 5, "34", "[Edad] <= 34", 2)>
    <InlineData(0, 1, "ar", "[Nombre] LIKE '%ar%'", 1)>
    <InlineData(0, 0, "O'Neil", "[Nombre] = 'O''Neil'", 1)>
    <InlineData(0, 1, "34", "[Nombre] LIKE '%34%'", 0)>
    <InlineData(2, 2, "40,5", "[Edad] > 40.5", 2, "es-ES")>
    <InlineData(2, 2, "40", "[Edad] > 40", 0, "", True)>
    Public Sub Filtro_FiltraLaRejillaEnlazadaYAlQuitarloVuelvenTodas(columna As Integer, operador As Integer, valor As String, esperado As String, filas As Integer, Optional cultura As String = "", Optional vacia As Boolean = False)
        ' Saved so the test can put the thread culture back after the es-ES case.
        Dim culturaPrevia = Threading.Thread.CurrentThread.CurrentCulture
        If cultura <> "" Then Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(cultura)
        ' Una tabla vacía sigue vacía: la fila nueva de la rejilla no se copia en ella.
        Dim grid As New DataGridView With {.DataSource = If(vacia, Clientes().Clone(), Clientes())}
        Dim filtro As New DataGridViewFilter
        Using frm As Form = NuevoForm(grid, filtro)
            filtro.LinkTo(grid)
            Dim tabla As TableLayoutPanel = filtro.Controls.OfType(Of TableLayoutPanel).Single()
            ' The filter panel's only button adds the row of controls that the next lines find at
            ' row 1.
            tabla.Controls.OfType(Of Button).Single().PerformClick()

            ' Columns 2, 3 and 4 of that row hold the column, operator and value editors, and the
            ' column index follows the DataTable's column order.
            CType(tabla.GetControlFromPosition(2, 1), ComboBox).SelectedIndex = columna
            CType(tabla.GetControlFromPosition(3, 1), ComboBox).SelectedIndex = operador
            Dim txt As TextBox = CType(tabla.GetControlFromPosition(4, 1), TextBox)
            txt.Text = valor
            ' Enter in the value box applies the filter, after which the grid's source is expected
            ' to be a DataView carrying the RowFilter.
            Lanzar(txt, "OnKeyDown", New KeyEventArgs(Keys.Enter))

            Dim vista As DataView = CType(grid.DataSource, DataView)
            Assert.Equal(esperado, vista.RowFilter)
            Assert.Equal(filas, vista.Count)

            ' The button at column 0 removes the filter, which must clear RowFilter and bring back
            ' all four rows, or none for the cloned empty table.
            CType(tabla.GetControlFromPosition(0, 1), Button).PerformClick()
            vista = CType(grid.DataSource, DataView)
            Assert.Equal("", vista.RowFilter)
            Assert.Equal(If(vacia, 0, 4), vista.Count)
        End Using
        Threading.Thread.CurrentThread.CurrentCulture = culturaPrevia
    End Sub

    <Fact>
    Public Sub Ribbon_ColocaLaPaginaBajoLasPestanasYLosBotonesSobreElTitulo()
        ' Expected page: left and right padding of 3 give 1298 - 6 = 1292 wide, the top is 8 + 30
        ' = 38, and the height is 147 - 38 - 3 = 106.
        Dim ribbon As New Ribbon With {.Size = New Size(1298, 147)}
        Dim pagina As New RibbonTabpage With {.Text = "OPCIONES"}
        Dim panel As New RibbonPanel With {.Text = "Informe"}
        Dim boton As New RibbonButton With {.Text = "Informe"}
        panel.Controls.Add(boton)
        pagina.Controls.Add(panel)
        ribbon.Controls.Add(pagina)
        Using frm As Form = NuevoForm(ribbon)
            ' Padding 3,8,3,3 y TabsHeight 30.
            Assert.Equal(New Rectangle(3, 38, 1292, 106), pagina.Bounds)
            ' Panel acoplado a la izquierda: los botones grandes ocupan la altura sin la franja
            ' del título (20), y caben 86 \ 28 = 3 filas de botones pequeños.
            Assert.Equal(106, panel.Height)
            ' The large button's height is the panel height without the 20-pixel title strip: 106
            ' - 20 = 86.
            Assert.Equal(New Rectangle(0, 0, 60, 86), boton.Bounds)
            Assert.Equal(3, panel.MaxSmallButtonInColumn)

            ' Same arithmetic after resizing: top 8 + 40 = 48, height 200 - 48 - 3 = 149, button
            ' 149 - 20 = 129.
            ribbon.TabsHeight = 40
            ribbon.Height = 200
            Application.DoEvents()
            Assert.Equal(New Rectangle(3, 48, 1292, 149), pagina.Bounds)
            Assert.Equal(New Rectangle(0, 0, 60, 129), boton.Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub Ribbon_ElBotonMenuLanzaRibbonButtonClickYLasPestanasNo()
        Dim ribbon As New Ribbon With {.Size = New Size(600, 147)}
        ribbon.Controls.Add(New RibbonTabpage With {.Text = "OPCIONES"})
        Dim clics As Integer = 0
        AddHandler ribbon.RibbonButtonClick, Sub(s) clics += 1
        Using frm As Form = NuevoForm(ribbon)
            ' El botón empieza en FirstTabMargin (5); la pestaña va detrás de él.
            Lanzar(ribbon, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
            Assert.Equal(1, clics)
            ' With the button hidden, the same point hits only the tab, which must not raise
            ' RibbonButtonClick.
            ribbon.ButtonVisible = False
            Lanzar(ribbon, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
            Assert.Equal(1, clics)
        End Using
    End Sub

    <Fact>
    Public Sub Expander_MantieneLosHijosBajoLaCabeceraYPliegaASuAltura()
        Dim exp As New Expander With {.Size = New Size(300, 200)}
        Dim etiqueta As New Label
        exp.Controls.Add(etiqueta)
        Using frm As Form = NuevoForm(exp)
            ' Placed at top 0, the label is expected to be pushed down below the header.
            etiqueta.Location = New Point(5, 0)
            ' HeaderHeight 24 + Margin.Top 3 + 1.
            Assert.Equal(28, etiqueta.Top)
            exp.State = Expander.ExpanderStateEnum.Collapsed
            ' Collapsing shrinks the expander to 30, and expanding must restore the original 200.
            Assert.Equal(30, exp.Height)
            exp.State = Expander.ExpanderStateEnum.Expanded
            Assert.Equal(200, exp.Height)
        End Using
    End Sub

    <Fact>
    Public Sub Expander2_SeCierraYSeAbreConSuBoton()
        Dim exp As New Expander2 With {.Size = New Size(300, 200)}
        Dim estados As New List(Of Expander2.ExpanderStateEnum)
        AddHandler exp.ExpanderStateChanged, Sub(st) estados.Add(st)
        Using frm As Form = NuevoForm(exp)
            ' The toggle is the single button in Panel1.
            Dim boton As Button = exp.Panel1.Controls.OfType(Of Button).Single()
            boton.PerformClick()
            Assert.True(exp.Panel2Collapsed)
            Assert.Equal(30, CType(exp, Control).Height)
            boton.PerformClick()
            Assert.False(exp.Panel2Collapsed)
            Assert.Equal(200, CType(exp, Control).Height)
            ' Each click raises ExpanderStateChanged once, in the order Collapsed then Expanded.
            Assert.Equal(New Expander2.ExpanderStateEnum() {Expander2.ExpanderStateEnum.Collapsed, Expander2.ExpanderStateEnum.Expanded}, estados.ToArray())
        End Using
    End Sub

    <Theory>
    <InlineData(LabelRedondeada.Style.RoundRect, True)>
    <InlineData(LabelRedondeada.Style.BordeCompleto, False)>
    Public Sub LabelRedondeada_RellenaSoloConRoundRect(estilo As LabelRedondeada.Style, relleno As Boolean)
        Dim lbl As New LabelRedondeada With {.BackColor = Color.Red, .Size = New Size(120, 60),
                                              .BorderStyleLabelRedondeada = estilo, .Radius = 30}
        ' With a white container behind the label, the centre pixel (60, 30) is expected to be red
        ' only when the style fills the body, and white otherwise.
        Dim contenedor As New System.Windows.Forms.Panel With {.BackColor = Color.White, .Size = New Size(200, 100)}
        contenedor.Controls.Add(lbl)
        Using bmp As New Bitmap(120, 60)
            lbl.DrawToBitmap(bmp, New Rectangle(0, 0, 120, 60))
            Assert.Equal(If(relleno, Color.Red, Color.White).ToArgb(), bmp.GetPixel(60, 30).ToArgb())
        End Using
    End Sub

End Class
