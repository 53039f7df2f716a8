Imports System.Reflection
Imports System.ComponentModel
Imports ProtocoloNG.Dispositivos
Imports Cynovan.UIControls


''' <summary>
''' Shared helpers for controls, deviations, languages and drawing. The UI helpers use
''' Control.Invoke, which blocks the calling thread until the UI thread has run the call again with
''' InvokeRequired False.
''' </summary>
Module MetodosAuxiliares


    Private _objSync As New Object

    ''' <summary>
    ''' Indica si el control existe y está vacío, excluyendo el control activo indicado.
    ''' </summary>
    ''' <param name="control">Control a comprobar</param>
    ''' <param name="nombreControlActivo">Nombre del control que está activo y se quiere excluir</param>
    Public Function IsControlNullAndNotFocused(ByVal control As Control, Optional ByVal nombreControlActivo As String = "") As Boolean
        ' Nothing, disposed or handle-less controls return False. True means an existing control
        ' whose text is empty or whitespace.
        If IsNothing(control) OrElse control.IsDisposed OrElse Not control.IsHandleCreated Then
            Return False
        Else
            ' The name is compared exactly and is case-sensitive. A blank name means no control is
            ' excluded.
            If Not String.IsNullOrWhiteSpace(nombreControlActivo) Then
                'Caso 1 - con nombre de control activo
                'El control tiene que estar vacío y no ser el control recibido en nombreControlActivo
                Return (String.IsNullOrWhiteSpace(control.Text) And control.Name <> nombreControlActivo)
            Else
                'Caso 2 - sin nombre de control activo
                'El control tiene que estar vacío
                Return (String.IsNullOrWhiteSpace(control.Text))
            End If
        End If
    End Function

    ''' <summary>
    ''' Indica si un elemento ya existe en el combo
    ''' </summary>
    ''' <param name="elemento">Elemento a comprobar en la lista</param>
    ''' <param name="cbox">Combobox donde está la lista</param>
    Public Function ExisteElementoEnCombo(ByVal elemento As String, ByVal cbox As ComboBox) As Boolean
        ' Items are compared by ToString with an exact, case-sensitive match. cbox must not be
        ' Nothing.
        If String.IsNullOrWhiteSpace(elemento) Then Return False
        Dim res As Boolean

        res = False
        For i = 0 To cbox.Items.Count - 1
            If cbox.Items(i).ToString.Equals(elemento) Then
                res = True
                Exit For
            End If
        Next
        Return (res)
    End Function

    ''' <summary>
    ''' Indica si un indice ya existe en el combo
    ''' </summary>
    ''' <param name="indice">Índice</param>
    ''' <param name="cbox">Combobox donde está la lista</param>
    Public Function ExisteIndiceEnCombo(ByVal indice As Integer, ByVal cbox As ComboBox) As Boolean
        If IsNothing(cbox) OrElse IsNothing(cbox.Items) Then Return False
        ' Only the upper bound is checked, so any negative indice counts as existing while the
        ' list has items.
        Return (cbox.Items.Count > indice)
    End Function

    ''' <summary>
    ''' Trae el control recibido al frente
    ''' </summary>
    ''' <param name="control">Control a mostrar delante de los demás</param>
    Public Sub BringControlToFront(ByVal control As Control)
        ' Nothing is not filtered out here. It goes to the else branch, so callers must pass a
        ' control.
        If Not IsNothing(control) AndAlso control.InvokeRequired Then
            control.Invoke(New Action(Of Control)(AddressOf BringControlToFront), control)
        Else
            control.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Modifica la propiedad FormStartPosition de un formulario recibido 
    ''' </summary>
    ''' <param name="location">Posición</param>
    ''' <param name="form">Formulario</param>
    Public Sub AsignarFormStartPosition(ByVal location As FormStartPosition, ByVal form As Form)
        If Not IsNothing(form) AndAlso form.InvokeRequired Then
            form.Invoke(New Action(Of Windows.Forms.FormStartPosition, Windows.Forms.Form)(AddressOf AsignarFormStartPosition), location, form)
        Else
            form.StartPosition = location
        End If
    End Sub

    ''' <summary>
    ''' Muestra el formulario recibido
    ''' </summary>
    ''' <param name="frm">Formulario</param>
    Public Sub MostrarFrm(ByVal frm As Form)
        If Not IsNothing(frm) AndAlso frm.InvokeRequired Then
            frm.Invoke(New Action(Of Form)(AddressOf MostrarFrm), frm)
        Else
            frm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Modifica el valor del Step de la Barra de Progreso recibida
    ''' </summary>
    ''' <param name="valor">Valor de Step</param>
    ''' <param name="pb">Barra de progreso</param>
    Public Sub ModificarStepBarraProgreso(ByVal valor As Integer, ByVal pb As ProgressBar)
        If Not IsNothing(pb) AndAlso pb.InvokeRequired Then
            pb.Invoke(New Action(Of Integer, ProgressBar)(AddressOf ModificarStepBarraProgreso), valor, pb)
        Else
            pb.Step = valor
        End If
    End Sub

    ''' <summary>
    ''' Aumenta la Barra de Progreso en el valor del Step
    ''' </summary>
    ''' <param name="pb">Barra de progreso</param>
    Public Sub AumentarBarraProgreso(ByVal pb As ProgressBar)
        If Not IsNothing(pb) AndAlso pb.InvokeRequired Then
            pb.Invoke(New Action(Of ProgressBar)(AddressOf AumentarBarraProgreso), pb)
        Else
            pb.PerformStep()
        End If
    End Sub

    ''' <summary>
    ''' Refresca el control recibido
    ''' </summary>
    ''' <param name="control">Control a refrescar</param>
    Public Sub RefrescarControl(ByVal control As Control)
        If Not IsNothing(control) AndAlso control.InvokeRequired Then
            control.Invoke(New Action(Of Control)(AddressOf RefrescarControl), control)
        Else
            control.Refresh()
            ' DoEvents processes pending messages so the repaint appears at once. It can also run
            ' other event handlers before this returns.
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Oculta el formulario recibido
    ''' </summary>
    ''' <param name="frm">Formulario</param>
    Public Sub EsconderFrm(ByVal frm As Form)
        If Not IsNothing(frm) AndAlso frm.InvokeRequired Then
            frm.Invoke(New Action(Of Form)(AddressOf EsconderFrm), frm)
        Else
            frm.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Modifica la imagen del botón recibido
    ''' </summary>
    ''' <param name="btn">Botón</param>
    ''' <param name="img">Imagen</param>
    Public Sub AsignarImagenRibbonButton(ByVal btn As RibbonButton, ByVal img As Image)
        If Not IsNothing(btn) AndAlso btn.InvokeRequired Then
            btn.Invoke(New Action(Of RibbonButton, Image)(AddressOf AsignarImagenRibbonButton), btn, img)
        Else
            btn.Image = img
            btn.Invalidate()
        End If
    End Sub
    ''' <summary>
    ''' Modifica la imagen del picturebox recibido
    ''' </summary>
    ''' <param name="pbox">Box de imagen</param>
    ''' <param name="img">Imagen</param>
    Public Sub AsignarImagen(ByVal img As Image, ByVal pbox As PictureBox)
        If Not IsNothing(pbox) AndAlso pbox.InvokeRequired Then
            pbox.Invoke(New Action(Of Image, PictureBox)(AddressOf AsignarImagen), img, pbox)
        Else
            pbox.Image = img
        End If
    End Sub

    ''' <summary>
    ''' Modifica el tamaño del control recibido
    ''' </summary>
    ''' <param name="control">Control</param>
    ''' <param name="size">Size</param>
    Public Sub ModificarControlSize(ByVal size As Size, ByVal control As Control)
        If Not IsNothing(control) AndAlso control.InvokeRequired Then
            control.Invoke(New Action(Of Size, Control)(AddressOf ModificarControlSize), size, control)
        Else
            control.Size = size
        End If
    End Sub

    ''' <summary>
    ''' Modifica el valor de la barra de progreso recibida
    ''' </summary>
    ''' <param name="valor">Valor</param>
    ''' <param name="pb">Barra de progreso</param>
    Public Sub AsignarValorProgressBar(ByVal valor As Single, ByVal pb As ProgressBar)
        If Not IsNothing(pb) AndAlso pb.InvokeRequired Then
            pb.Invoke(New Action(Of Single, ProgressBar)(AddressOf AsignarValorProgressBar), valor, pb)
        Else
            ' Limits the value to the bar's range before the conversion, because a Value outside
            ' Minimum..Maximum throws. CInt rounds halves to even: 2.5 gives 2 and 3.5 gives 4.
            If valor > pb.Maximum Then
                valor = pb.Maximum
            ElseIf valor < pb.Minimum Then
                valor = pb.Minimum
            End If
            pb.Value = CInt(valor)
        End If
    End Sub

    ''' <summary>
    ''' Modifica la localización del control recibido
    ''' </summary>
    ''' <param name="control">Control a modificar</param>
    ''' <param name="point">Location</param>
    Public Sub ModificarControlLocation(ByVal point As Point, ByVal control As Control)
        If Not IsNothing(control) AndAlso control.InvokeRequired Then
            control.Invoke(New Action(Of Point, Control)(AddressOf ModificarControlLocation), point, control)
        Else
            control.Location = point
        End If
    End Sub

    ''' <summary>
    ''' Modifica la visibilidad del control recibido
    ''' </summary>
    ''' <param name="visib">Visibilidad</param>
    ''' <param name="control">Control</param>
    Public Sub ModificarControlVisible(ByVal visib As Boolean, ByVal control As Control)
        If Not IsNothing(control) AndAlso control.InvokeRequired Then
            control.Invoke(New Action(Of Boolean, Control)(AddressOf ModificarControlVisible), visib, control)
        Else
            control.Visible = visib
        End If
    End Sub

    ''' <summary>
    ''' Añade el control recibido al panel recibido
    ''' </summary>
    ''' <param name="control">Control</param>
    ''' <param name="controlParent">Panel padre</param>
    Public Sub AñadirControl(ByVal control As Control, ByVal controlParent As Panel)
        If Not IsNothing(controlParent) AndAlso controlParent.InvokeRequired Then
            controlParent.Invoke(New Action(Of Control, Panel)(AddressOf AñadirControl), control, controlParent)
        Else
            controlParent.Controls.Add(control)
        End If
    End Sub

    ''' <summary>
    ''' Modifica el color del label recibido
    ''' </summary>
    ''' <param name="color">Color</param>
    ''' <param name="lbl">Label</param>
    Public Sub ModificarColorLabel(ByVal color As Color, ByVal lbl As Label)
        If Not IsNothing(lbl) AndAlso lbl.InvokeRequired Then
            lbl.Invoke(New Action(Of Color, Label)(AddressOf ModificarColorLabel), color, lbl)
        Else
            lbl.ForeColor = color
        End If
    End Sub

    ''' <summary>
    ''' Asigna un texto establecido a un control sólo en caso de que el control no esté activo
    ''' </summary>
    ''' <param name="texto">Texto a mostrar</param>
    ''' <param name="ctrl">Control</param>
    Public Sub AsignarTextoIfNotFocused(ByVal texto As String, ByVal ctrl As Control)
        If Not IsNothing(ctrl) AndAlso ctrl.InvokeRequired Then
            ctrl.Invoke(New Action(Of String, Control)(AddressOf AsignarTextoIfNotFocused), texto, ctrl)
        Else
            ' Text is not replaced while the user is typing in the control.
            If Not ctrl.Focused Then
                ctrl.Text = texto
            End If
        End If
    End Sub

    ''' <summary>
    ''' Modifica la propiedad Enabled de un control
    ''' </summary>
    ''' <param name="enab">Valor</param>
    ''' <param name="control">Control</param>
    Public Sub ModificarControlEnabled(ByVal enab As Boolean, ByVal control As Control)
        If Not IsNothing(control) AndAlso control.InvokeRequired Then
            control.Invoke(New Action(Of Boolean, Control)(AddressOf ModificarControlEnabled), enab, control)
        Else
            control.Enabled = enab
        End If
    End Sub

    ''' <summary>
    ''' Modifica la propiedad ExpanderState de un Expander
    ''' </summary>
    ''' <param name="state">Estado</param>
    ''' <param name="exp">Expander</param>
    Public Sub ModificarExpanderState(ByVal state As Expander.ExpanderStateEnum, ByVal exp As Expander)
        If Not IsNothing(exp) AndAlso exp.InvokeRequired Then
            exp.Invoke(New Action(Of Expander.ExpanderStateEnum, Expander)(AddressOf ModificarExpanderState), state, exp)
        Else
            exp.State = state
        End If
    End Sub

    ''' <summary>
    ''' Modifica la propiedad expandHeight de un Expander
    ''' </summary>
    ''' <param name="exp">Expander</param>
    ''' <param name="height">Alto</param>
    Public Sub ModificarExpanderHeight(ByVal height As Integer, ByVal exp As Expander)
        ' No Nothing check here: exp must exist.
        If exp.InvokeRequired Then
            exp.Invoke(New Action(Of Integer, Expander)(AddressOf ModificarExpanderHeight), height, exp)
        Else
            exp.ExpandedHeight = height
        End If
    End Sub

    ''' <summary>
    ''' Cierra un formulario
    ''' </summary>
    ''' <param name="frm">Formulario</param>
    Public Sub CerrarForm(ByVal frm As Form)
        ' Invoke needs a window handle. Without one, Close runs on the calling thread.
        If Not IsNothing(frm) AndAlso frm.InvokeRequired AndAlso frm.IsHandleCreated Then
            frm.Invoke(New Action(Of Form)(AddressOf CerrarForm), frm)
        Else
            frm.Close()
        End If
    End Sub

    ''' <summary>
    ''' Modifica el valor máximo del eje Y del gráfico
    ''' </summary>
    ''' <param name="max">Valor</param>
    ''' <param name="chart">Gráfico</param>
    Public Sub ModificarMaxGrafico(ByVal max As Integer, ByVal chart As DataVisualization.Charting.Chart)
        ' InvokeRequired is read before any Nothing check, so chart must exist.
        If chart.InvokeRequired Then
            chart.Invoke(New Action(Of Integer, DataVisualization.Charting.Chart)(AddressOf ModificarMaxGrafico), max, chart)
        Else
            ' Only the first chart area is changed. Without a handle or any area, the call does
            ' nothing.
            If Not IsNothing(chart) AndAlso chart.IsHandleCreated AndAlso chart.ChartAreas.Count > 0 Then
                chart.ChartAreas(0).AxisY.Maximum = max
            End If
        End If
    End Sub

    ''' <summary>
    ''' Devuelve el valor de la desviación típica
    ''' </summary>
    ''' <param name="pesoMedio">Peso medio</param>
    ''' <param name="pesoSensor">Peso del sensor</param>
    Public Function HallarDesviacionTipica(ByVal pesoMedio As Single, ByVal pesoSensor As Single) As Single
        ' Returns the percentage deviation of the sensor from the mean, e.g. mean 50 and sensor 55
        ' give 10, sensor 45 gives -10. A zero mean with a different sensor value returns -1
        ' instead of dividing by zero.
        If pesoMedio = 0 AndAlso pesoMedio <> pesoSensor Then
            Return -1
        Else
            ' Equal values return 0 directly, which also covers a zero mean with a zero sensor.
            If pesoSensor = pesoMedio Then
                Return 0
            Else
                Return ((pesoSensor - pesoMedio) / pesoMedio) * 100
            End If
        End If
    End Function

    ''' <summary>
    ''' Devuelve el valor mínimo de la lista recibida
    ''' </summary>
    ''' <param name="valores">Lista</param>
    Public Function HallarValorMin(ByVal valores As Single()) As Single
        Dim minimo As Single
        ' Long.MaxValue is about 9.22e18 and acts as a "nothing seen yet" marker. {3.5, -2, 7}
        ' returns -2.
        minimo = Long.MaxValue

        For i = 0 To valores.Count - 1
            If minimo > valores(i) Then
                minimo = valores(i)
            End If
        Next
        ' An empty array, or one whose values are all at least the marker, returns 0.
        If minimo >= Long.MaxValue Then
            minimo = 0
        End If
        Return minimo
    End Function

    ''' <summary>
    ''' Devuelve el valor máximo absoluto de la lista recibida
    ''' </summary>
    ''' <param name="valores">Lista</param>
    Public Function HallarValorMaximoAbsoluto(ByVal valores As List(Of Single)) As Single
        If IsNothing(valores) Then Return 0

        ' Returns the largest absolute value, e.g. {-12.5, 8} gives 12.5. A list that exists but
        ' is empty makes Max throw InvalidOperationException.
        Return valores.Max(Function(p) Math.Abs(p))

    End Function

    ''' <summary>
    ''' Devuelve las desviaciones
    ''' </summary>
    ''' <param name="pesoMedio">Peso medio</param>
    ''' <param name="datosSensores">Datos de los sensores</param>
    Public Sub HallarDesviacionesTipicas(ByVal pesoMedio As Single, ByVal datosSensores As List(Of Single), _
                                         ByRef desvMax As Single, ByRef listaDesviaciones As List(Of Single))
        Dim desviacion As Single
        ' listaDesviaciones must not be Nothing, because the later Add calls use it without a
        ' check.
        If Not IsNothing(listaDesviaciones) Then listaDesviaciones.Clear()

        If pesoMedio <> 0 Then
            For i = 0 To datosSensores.Count - 1
                desviacion = HallarDesviacionTipica(pesoMedio, datosSensores(i))
                ' Leaves out any result at the Single limits, so the list can hold fewer entries
                ' than datosSensores. The mean is not zero here, so -1 is a real deviation.
                If desviacion < Single.MaxValue And desviacion > Single.MinValue Then
                    listaDesviaciones.Add(desviacion)
                End If
            Next
            ' When nothing was added, desvMax keeps whatever value the caller passed in.
            If listaDesviaciones.Count > 0 Then
                ' The largest magnitude, rounded to 2 decimals, e.g. {-12.345, 8} gives 12.35. The
                ' sign is lost.
                desvMax = CSng(Math.Round(HallarValorMaximoAbsoluto(listaDesviaciones), 2))
            End If
        Else
            ' A zero mean gives every sensor a deviation of 0, so the list has one entry per
            ' sensor.
            desvMax = 0
            For i = 0 To datosSensores.Count - 1
                listaDesviaciones.Add(0)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Devuelve el número en formato decimal
    ''' </summary>
    ''' <param name="numero">Número</param>
    ''' <param name="separador">Separador</param>
    Public Function ObtenerNumeroConFormatoDecimal(ByVal numero As String, ByVal separador As String) As String
        Dim numero_formateado As String = String.Empty
        Dim parteEnteraYDecimal() As String

        If Not IsNothing(numero) Then
            ' Only the first character of separador is used to split. Every separator except the
            ' last is dropped, e.g. "1.234.5" with "." gives "1234.5".
            parteEnteraYDecimal = numero.Split(CChar(separador))
            For i = 0 To parteEnteraYDecimal.Length - 1
                ' A string with no separator has a single part and comes back unchanged, e.g.
                ' "1234" gives "1234". Nothing gives an empty string.
                If i = 0 OrElse i <> parteEnteraYDecimal.Length - 1 Then
                    numero_formateado = numero_formateado & parteEnteraYDecimal(i)
                Else
                    numero_formateado = numero_formateado & separador & parteEnteraYDecimal(i)
                End If
            Next
        End If

        Return numero_formateado
    End Function

    ''' <summary>
    ''' Modifica el formato de un numero en uno Decimal usando el punto como separador
    ''' </summary>
    ''' <param name="valor">Valor a convertir</param>
    ''' <param name="lugaresRedondeo">Número de decimales</param>
    Public Function DarFormatoADecimalesConPunto(valor As Single, ByVal lugaresRedondeo As Integer) As String
        ' FormatNumber follows the current culture, so the decimal mark may be a comma or a point.
        ' Digits are not grouped, so the only comma or point left is the decimal mark.
        Dim str As String = FormatNumber(valor, lugaresRedondeo, GroupDigits:=TriState.False)
        Dim parts() As String = Nothing

        If str.Contains(",") Then
            parts = str.Split(","c)
            If parts.Length = 2 Then
                parts(1) = parts(1).PadRight(2, "0"c)
                valor = CSng(parts(0) & "," & parts(1))
            End If
        ElseIf Not str.Contains(",") And Not str.Contains(".") Then
            ' ".00" is appended whatever lugaresRedondeo is, e.g. a result of "12" becomes
            ' "12.00".
            str += ".00"
        End If

        ' Commas become points, so the returned text always uses the point as its separator.
        Return str.Replace(",", ".")
    End Function

    ''' <summary>
    ''' Devuelve el nombre de la alarma recibida
    ''' </summary>
    ''' <param name="nombre">Nombre de la alarma</param>
    Public Function ObtenerNombreAlarma(ByVal nombre As Alarma.TipoNombre) As Object
        ' Values not listed here return "-".
        Select Case nombre
            Case Alarma.TipoNombre.Completa
                Return Traducciones.Glob.alarma_completo
            Case Alarma.TipoNombre.SOBRECARGA
                Return Traducciones.Glob.alarma_sobrecarga
            Case Alarma.TipoNombre.AUXILIAR
                Return Traducciones.Glob.alarma_auxiliar
            Case Alarma.TipoNombre.Vacía
                Return Traducciones.Glob.alarma_vacia
            Case Alarma.TipoNombre.DESTENSADA
                Return Traducciones.Glob.alarma_destensada
            Case Else
                Return "-"
        End Select
    End Function

    ''' <summary>
    ''' Devuelve el idioma seleccionado dentro del combo recibido
    ''' </summary>
    ''' <param name="cboxIdioma">Combobox</param>
    Public Function ObtenerIdiomaSeleccionado(ByVal cboxIdioma As ComboBox) As String
        Dim unProvedorCultura As System.Globalization.CultureInfo
        Dim idiomaSeleccionado As String = String.Empty

        If Not IsNothing(cboxIdioma) AndAlso cboxIdioma.Items.Count > 0 AndAlso Not IsNothing(cboxIdioma.SelectedItem) Then
            ' The combo holds native names (see EstablecerIdiomaCbox), so the match is made on
            ' NativeName. The result is the culture Name, or an empty string when nothing is
            ' selected or nothing matches.
            unProvedorCultura = Idioma.CulturasDisponibles.FirstOrDefault(Function(p) p.NativeName.Equals(cboxIdioma.SelectedItem.ToString))
            If Not IsNothing(unProvedorCultura) Then
                idiomaSeleccionado = unProvedorCultura.Name
            End If
        End If

        Return idiomaSeleccionado
    End Function

    ''' <summary>
    ''' Añade los valores al combo
    ''' </summary>
    ''' <param name="valorLeidoIni">Idioma leído del fichero</param>
    ''' <param name="culturasDisponibles">Culturas disponibles</param>
    ''' <param name="cbox">Combo donde cargar los idiomas</param>
    Public Sub EstablecerIdiomaCbox(ByVal valorLeidoIni As String, ByVal culturasDisponibles As List(Of Globalization.CultureInfo), ByVal cbox As ComboBox)
        Dim valorItemCulture As String = String.Empty
        Dim maxLength As Integer = 0
        Dim sf As New SizeF
        ' CreateGraphics runs before the Nothing check below, so cbox must exist.
        Dim canvas As Graphics = cbox.CreateGraphics()

        If Not IsNothing(cbox) AndAlso cbox.Items.Count > 0 Then
            cbox.Items.Clear()
        End If

        For i = 0 To culturasDisponibles.Count - 1
            valorItemCulture = culturasDisponibles(i).NativeName
            cbox.Items.Add(valorItemCulture)

            ' The culture Name must match the value read from the file exactly. With no match, no
            ' item is selected.
            If culturasDisponibles.Item(i).Name.Equals(valorLeidoIni) Then
                cbox.SelectedItem = culturasDisponibles(i).NativeName
            End If

            sf = canvas.MeasureString(valorItemCulture, cbox.Font)
            If sf.Width > maxLength Then maxLength = CInt(sf.Width)

            ' Width of the widest text so far plus 10 px, e.g. widths 60.4 and 83.7 give CInt 84,
            ' so 94. An empty culture list leaves DropDownWidth unchanged.
            cbox.DropDownWidth = maxLength + 10
        Next

        canvas.Dispose()
        canvas = Nothing
    End Sub

    ''' <summary>
    ''' Dibuja una línea degradada de colores
    ''' </summary>
    ''' <param name="alto">Alto</param>
    ''' <param name="ancho">Ancho</param>
    ''' <param name="colores">Array de colores</param>
    ''' <param name="valores">Array de valores</param>
    ''' <param name="e">Evento</param>
    ''' <param name="modo">Modo</param>
    ''' <param name="rec">Rectánculo</param>
    Public Sub DibujarLinea(ByVal alto As Integer, ByVal ancho As Integer, ByVal colores() As Color, ByVal valores() As Single, _
                            ByRef e As System.Windows.Forms.PaintEventArgs, _
                            Optional ByVal modo As Drawing2D.LinearGradientMode = Drawing2D.LinearGradientMode.Horizontal, _
                            Optional ByVal rec As Rectangle = Nothing)
        Dim rectangulo As Rectangle
        Dim brushRectangle As Drawing2D.LinearGradientBrush
        Dim cBlend As System.Drawing.Drawing2D.ColorBlend

        ' A rectangle left at Nothing is (0,0,0,0), which IsEmpty reports as empty, so the area
        ' becomes (0,0,ancho,alto).
        If Not rec.IsEmpty Then
            rectangulo = rec
        Else
            Dim rectArea As Rectangle = New Rectangle(0, 0, ancho, alto)
            rectangulo = rectArea
        End If

        ' The two colours passed here are replaced by InterpolationColors. A zero width or height
        ' makes the brush constructor throw.
        brushRectangle = New Drawing2D.LinearGradientBrush(rectangulo, Color.FromArgb(232, 232, 240), Color.WhiteSmoke, modo)
        cBlend = New Drawing2D.ColorBlend
        cBlend.Colors = colores
        ' GDI+ requires colores and valores to have the same length, with positions starting at 0
        ' and ending at 1. Otherwise setting InterpolationColors throws.
        cBlend.Positions = valores
        brushRectangle.InterpolationColors = cBlend
        e.Graphics.FillRectangle(brushRectangle, rectangulo)
    End Sub

    ''' <summary>
    ''' Aplica estilos al combo recibido
    ''' </summary>
    ''' <param name="sender">Combo a modificar</param>
    ''' <param name="e">Evento DrawItemEventArgs</param>
    ''' <param name="tipoDato">Tipo de dato del formato</param>
    Public Sub AplicarEstiloCombo(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs, ByVal tipoDato As ProtocoloNG.Tipos.ETipoDato)
        Dim _combo As ComboBox
        Dim _sf As StringFormat
        Dim _textoItemCbox As String

        ' dibujamos el fondo del combo
        e.DrawBackground()

        ' Index -1 means there is no item to draw. The background is still cleared first.
        If e.Index = -1 Then Return

        _combo = DirectCast(sender, ComboBox)
        _sf = New StringFormat()

        ' establecemos la alineacion a la derecha
        If tipoDato <> ProtocoloNG.Tipos.ETipoDato.Cadena Then
            _sf.LineAlignment = StringAlignment.Center
            _sf.Alignment = StringAlignment.Far
        End If

        ' damos calidad al dibujado
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        ' Si el item está seleccionado
        If (e.State And DrawItemState.Selected) <> 0 Then
            ' pintamos el fondo                            
            e.Graphics.FillRectangle(New SolidBrush(Color.LightGray), e.Bounds)
        Else
            ' pintamos el fondo normal
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(240, 240, 240)), e.Bounds)
        End If

        ' Obtenemos el texto del item
        _textoItemCbox = _combo.Items(e.Index).ToString()

        e.Graphics.DrawString(_textoItemCbox, _combo.Font, New SolidBrush(Color.Black), e.Bounds, _sf)

        ' Runs on every item draw. From then on the combo cannot grow beyond its current size.
        _combo.MaximumSize = _combo.Size

    End Sub

    ''' <summary>
    ''' Extrae la descripción del Enumerable recibido
    ''' </summary>
    ''' <param name="valor">Elemento</param>
    Public Function ObtenerDescripcionEnum(ByVal valor As System.Enum) As String
        Dim fi As System.Reflection.FieldInfo
        Dim atributos As ComponentModel.DescriptionAttribute()
        ' valor must be a single defined member. Combined or undefined values have no field with
        ' that name, and the next line then fails.
        fi = valor.GetType().GetField(valor.ToString())
        atributos = CType(fi.GetCustomAttributes(GetType(System.ComponentModel.DescriptionAttribute), False), ComponentModel.DescriptionAttribute())

        If atributos IsNot Nothing AndAlso _
            atributos.Length > 0 Then

            Return atributos(0).Description
        Else

            Return valor.ToString()
        End If
    End Function

    ''' <summary>
    ''' Deshabilita la funcionalidad de la rueda del ratón en los combobox 
    ''' </summary>
    ''' <param name="parent">Control padre</param>
    Public Sub DeshabilitarScrollCombobox_Recursivo(ByVal parent As Control)
        For i = 0 To parent.Controls.Count - 1
            If TypeOf parent.Controls(i) Is ComboBox Then
                ' Each call adds the handler again. A repeated handler only sets Handled again.
                AddHandler DirectCast(parent.Controls(i), ComboBox).MouseWheel, AddressOf GestionarMouseWheelComboBox
            ElseIf parent.Controls(i).HasChildren Then
                DeshabilitarScrollCombobox_Recursivo(parent.Controls(i))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Controla el mouseWheel para no tener la funcionalidad de scroll en los combos
    ''' </summary>
    ''' <param name="sender">Objeto</param>
    ''' <param name="e">Evento MouseEventArgs</param>
    Public Sub GestionarMouseWheelComboBox(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Windows Forms raises MouseWheel with a HandledMouseEventArgs. Setting Handled stops the
        ' wheel from changing the selected item.
        DirectCast(e, HandledMouseEventArgs).Handled = True
    End Sub

    ''' <summary>
    ''' Detiene y libera un timer recibido
    ''' </summary>
    ''' <param name="timer">Timer</param>
    Public Sub DetenerTimer(ByVal timer As Timers.Timer)
        If Not IsNothing(timer) Then
            If timer.Enabled Then timer.Stop()
            timer.Dispose()
            ' The timer is passed ByVal, so this only clears the local copy. The caller keeps its
            ' reference to the disposed timer.
            timer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Detiene y libera un timer recibido
    ''' </summary>
    ''' <param name="timer">Timer</param>
    Public Sub DetenerTimer(ByVal timer As System.Windows.Forms.Timer)
        If Not IsNothing(timer) Then
            If timer.Enabled Then timer.Stop()
            timer.Dispose()
            ' The timer is passed ByVal, so this only clears the local copy. The caller keeps its
            ' reference to the disposed timer.
            timer = Nothing
        End If
    End Sub

End Module
