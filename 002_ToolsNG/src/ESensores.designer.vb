Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ESensores
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                Parar()
            End If
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series4 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series5 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.Expander31 = New Cynovan.UIControls.Expander3()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pboxDesvPermitida = New ToolsNG.PictureBoxToolsNG()
        Me.lblVisualizar = New System.Windows.Forms.Label()
        Me.pboxVisualizacion = New ToolsNG.PictureBoxToolsNG()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pboxSensores = New ToolsNG.PictureBoxToolsNG()
        Me.lblNumSensores = New System.Windows.Forms.Label()
        Me.chartSensores = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.lblPesoMedio = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblDesvMax = New System.Windows.Forms.Label()
        Me.txtNumSensores = New System.Windows.Forms.TextBox()
        Me.lblDesvDefecto = New System.Windows.Forms.Label()
        Me.txtPesoMedio = New System.Windows.Forms.TextBox()
        Me.txtDesvMaxima = New System.Windows.Forms.TextBox()
        Me.cboxVisualizar = New System.Windows.Forms.ComboBox()
        Me.txtDesvPermitida = New System.Windows.Forms.TextBox()
        Me.pboxAjSensStatus = New System.Windows.Forms.PictureBox()
        Me.lblDesvPermitida = New System.Windows.Forms.Label()
        Me.lblAjSensStatus = New System.Windows.Forms.Label()
        Me.lblPesoTotal = New System.Windows.Forms.Label()
        Me.lblPesoMedioUnd = New System.Windows.Forms.Label()
        Me.txtPesoTotal = New System.Windows.Forms.TextBox()
        Me.lblPesoSensoresUnd = New System.Windows.Forms.Label()
        Me.PanelCabecera = New Cynovan.UIControls.Panel()
        Me.btnToggle = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Expander31.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.pboxDesvPermitida, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxVisualizacion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxSensores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chartSensores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxAjSensStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelCabecera.SuspendLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Expander31
        '
        Me.Expander31.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Expander31.Body = Me.Panel1
        Me.Expander31.Controls.Add(Me.Panel1)
        Me.Expander31.Controls.Add(Me.PanelCabecera)
        Me.Expander31.Header = Me.PanelCabecera
        Me.Expander31.Location = New System.Drawing.Point(0, 0)
        Me.Expander31.Name = "Expander31"
        Me.Expander31.Size = New System.Drawing.Size(976, 295)
        Me.Expander31.TabIndex = 1
        Me.Expander31.ToggleControl = Me.btnToggle
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.pboxDesvPermitida)
        Me.Panel1.Controls.Add(Me.lblVisualizar)
        Me.Panel1.Controls.Add(Me.pboxVisualizacion)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.pboxSensores)
        Me.Panel1.Controls.Add(Me.lblNumSensores)
        Me.Panel1.Controls.Add(Me.chartSensores)
        Me.Panel1.Controls.Add(Me.lblPesoMedio)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.lblDesvMax)
        Me.Panel1.Controls.Add(Me.txtNumSensores)
        Me.Panel1.Controls.Add(Me.lblDesvDefecto)
        Me.Panel1.Controls.Add(Me.txtPesoMedio)
        Me.Panel1.Controls.Add(Me.txtDesvMaxima)
        Me.Panel1.Controls.Add(Me.cboxVisualizar)
        Me.Panel1.Controls.Add(Me.txtDesvPermitida)
        Me.Panel1.Controls.Add(Me.pboxAjSensStatus)
        Me.Panel1.Controls.Add(Me.lblDesvPermitida)
        Me.Panel1.Controls.Add(Me.lblAjSensStatus)
        Me.Panel1.Controls.Add(Me.lblPesoTotal)
        Me.Panel1.Controls.Add(Me.lblPesoMedioUnd)
        Me.Panel1.Controls.Add(Me.txtPesoTotal)
        Me.Panel1.Controls.Add(Me.lblPesoSensoresUnd)
        Me.Panel1.Location = New System.Drawing.Point(0, 30)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(976, 265)
        Me.Panel1.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(186, 184)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(17, 17)
        Me.Label1.TabIndex = 202
        Me.Label1.Text = "+"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pboxDesvPermitida
        '
        Me.pboxDesvPermitida.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.pboxDesvPermitida.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.pboxDesvPermitida.FechaPeticion = New Date(CType(0, Long))
        Me.pboxDesvPermitida.Image = My.Resources.Resources.ERR
        Me.pboxDesvPermitida.IndiceConexion = 0
        Me.pboxDesvPermitida.IndiceDispositivo = 0
        Me.pboxDesvPermitida.Location = New System.Drawing.Point(281, 188)
        Me.pboxDesvPermitida.Name = "pboxDesvPermitida"
        Me.pboxDesvPermitida.Size = New System.Drawing.Size(16, 16)
        Me.pboxDesvPermitida.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxDesvPermitida.TabIndex = 208
        Me.pboxDesvPermitida.TabStop = False
        Me.pboxDesvPermitida.TiempoEsperaPeticionSinResponder = 3
        Me.pboxDesvPermitida.Visible = True
        '
        'lblVisualizar
        '
        Me.lblVisualizar.AutoSize = True
        Me.lblVisualizar.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVisualizar.Location = New System.Drawing.Point(13, 32)
        Me.lblVisualizar.Name = "lblVisualizar"
        Me.lblVisualizar.Size = New System.Drawing.Size(66, 17)
        Me.lblVisualizar.TabIndex = 199
        Me.lblVisualizar.Text = "Visualizar:"
        '
        'pboxVisualizacion
        '
        Me.pboxVisualizacion.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.pboxVisualizacion.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.pboxVisualizacion.FechaPeticion = New Date(CType(0, Long))
        Me.pboxVisualizacion.Image = My.Resources.Resources.ERR
        Me.pboxVisualizacion.IndiceConexion = 0
        Me.pboxVisualizacion.IndiceDispositivo = 0
        Me.pboxVisualizacion.Location = New System.Drawing.Point(281, 33)
        Me.pboxVisualizacion.Name = "pboxVisualizacion"
        Me.pboxVisualizacion.Size = New System.Drawing.Size(16, 16)
        Me.pboxVisualizacion.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxVisualizacion.TabIndex = 207
        Me.pboxVisualizacion.TabStop = False
        Me.pboxVisualizacion.TiempoEsperaPeticionSinResponder = 3
        Me.pboxVisualizacion.Visible = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(188, 195)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 17)
        Me.Label2.TabIndex = 203
        Me.Label2.Text = "-"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pboxSensores
        '
        Me.pboxSensores.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.pboxSensores.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.pboxSensores.FechaPeticion = New Date(CType(0, Long))
        Me.pboxSensores.Image = My.Resources.Resources.ERR
        Me.pboxSensores.IndiceConexion = 0
        Me.pboxSensores.IndiceDispositivo = 0
        Me.pboxSensores.Location = New System.Drawing.Point(281, 64)
        Me.pboxSensores.Name = "pboxSensores"
        Me.pboxSensores.Size = New System.Drawing.Size(16, 16)
        Me.pboxSensores.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxSensores.TabIndex = 206
        Me.pboxSensores.TabStop = False
        Me.pboxSensores.TiempoEsperaPeticionSinResponder = 3
        Me.pboxSensores.Visible = True
        '
        'lblNumSensores
        '
        Me.lblNumSensores.AutoSize = True
        Me.lblNumSensores.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumSensores.Location = New System.Drawing.Point(13, 63)
        Me.lblNumSensores.Name = "lblNumSensores"
        Me.lblNumSensores.Size = New System.Drawing.Size(102, 17)
        Me.lblNumSensores.TabIndex = 186
        Me.lblNumSensores.Text = "Nº de sensores:"
        '
        'chartSensores
        '
        ChartArea1.AxisX.Interval = 1.0R
        ChartArea1.AxisX.IntervalOffset = 1.0R
        ChartArea1.AxisX.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea1.AxisX.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea1.AxisX.LineColor = System.Drawing.Color.DimGray
        ChartArea1.AxisX.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.NotSet
        ChartArea1.AxisX.TitleForeColor = System.Drawing.Color.DimGray
        ChartArea1.AxisY.LabelStyle.ForeColor = System.Drawing.Color.Silver
        ChartArea1.AxisY.LineColor = System.Drawing.Color.Silver
        ChartArea1.AxisY.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.NotSet
        ChartArea1.AxisY.MajorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea1.AxisY.MajorTickMark.LineColor = System.Drawing.Color.Silver
        ChartArea1.AxisY.MinorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea1.BorderColor = System.Drawing.Color.White
        ChartArea1.Name = "ChartArea1"
        Me.chartSensores.ChartAreas.Add(ChartArea1)
        Me.chartSensores.Location = New System.Drawing.Point(322, 47)
        Me.chartSensores.Name = "chartSensores"
        Me.chartSensores.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.Grayscale
        Series1.ChartArea = "ChartArea1"
        Series1.IsValueShownAsLabel = True
        Series1.Label = "#VAL{N0}"
        Series1.Name = "Series1"
        Series1.SmartLabelStyle.AllowOutsidePlotArea = System.Windows.Forms.DataVisualization.Charting.LabelOutsidePlotAreaStyle.Yes
        Series1.SmartLabelStyle.MaxMovingDistance = 60.0R
        Series1.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Int32
        Series1.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Int32
        Series2.BorderColor = System.Drawing.Color.Red
        Series2.BorderWidth = 3
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series2.Color = System.Drawing.Color.Red
        Series2.Name = "Series2"
        Series2.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Int32
        Series2.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Int32
        Series3.BorderColor = System.Drawing.Color.Red
        Series3.BorderWidth = 3
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series3.Color = System.Drawing.Color.Red
        Series3.Name = "Series3"
        Series4.ChartArea = "ChartArea1"
        Series4.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series4.Name = "Series4"
        Series5.ChartArea = "ChartArea1"
        Series5.Name = "Series5"
        Me.chartSensores.Series.Add(Series1)
        Me.chartSensores.Series.Add(Series2)
        Me.chartSensores.Series.Add(Series3)
        Me.chartSensores.Series.Add(Series4)
        Me.chartSensores.Series.Add(Series5)
        Me.chartSensores.Size = New System.Drawing.Size(631, 206)
        Me.chartSensores.SuppressExceptions = True
        Me.chartSensores.TabIndex = 205
        Me.chartSensores.Text = "Chart2"
        '
        'lblPesoMedio
        '
        Me.lblPesoMedio.AutoSize = True
        Me.lblPesoMedio.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPesoMedio.Location = New System.Drawing.Point(13, 125)
        Me.lblPesoMedio.Name = "lblPesoMedio"
        Me.lblPesoMedio.Size = New System.Drawing.Size(189, 17)
        Me.lblPesoMedio.TabIndex = 187
        Me.lblPesoMedio.Text = "Durchschnittliche Nettogewicht:"
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Italic)
        Me.Label5.ForeColor = System.Drawing.Color.DimGray
        Me.Label5.Location = New System.Drawing.Point(13, 231)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 15)
        Me.Label5.TabIndex = 204
        Me.Label5.Text = "(3%- 15%)"
        '
        'lblDesvMax
        '
        Me.lblDesvMax.AutoSize = True
        Me.lblDesvMax.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesvMax.Location = New System.Drawing.Point(13, 156)
        Me.lblDesvMax.Name = "lblDesvMax"
        Me.lblDesvMax.Size = New System.Drawing.Size(122, 17)
        Me.lblDesvMax.TabIndex = 188
        Me.lblDesvMax.Text = "Desviación máxima:"
        '
        'txtNumSensores
        '
        Me.txtNumSensores.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumSensores.ForeColor = System.Drawing.Color.Black
        Me.txtNumSensores.Location = New System.Drawing.Point(208, 60)
        Me.txtNumSensores.MaxLength = 2
        Me.txtNumSensores.Name = "txtNumSensores"
        Me.txtNumSensores.Size = New System.Drawing.Size(67, 25)
        Me.txtNumSensores.TabIndex = 185
        Me.txtNumSensores.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDesvDefecto
        '
        Me.lblDesvDefecto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDesvDefecto.AutoSize = True
        Me.lblDesvDefecto.Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Italic)
        Me.lblDesvDefecto.ForeColor = System.Drawing.Color.DimGray
        Me.lblDesvDefecto.Location = New System.Drawing.Point(13, 213)
        Me.lblDesvDefecto.Name = "lblDesvDefecto"
        Me.lblDesvDefecto.Size = New System.Drawing.Size(262, 15)
        Me.lblDesvDefecto.TabIndex = 201
        Me.lblDesvDefecto.Text = "La desviacion permitida por defecto es de un 5%."
        '
        'txtPesoMedio
        '
        Me.txtPesoMedio.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtPesoMedio.Enabled = False
        Me.txtPesoMedio.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPesoMedio.ForeColor = System.Drawing.Color.Black
        Me.txtPesoMedio.Location = New System.Drawing.Point(208, 122)
        Me.txtPesoMedio.Name = "txtPesoMedio"
        Me.txtPesoMedio.ReadOnly = True
        Me.txtPesoMedio.Size = New System.Drawing.Size(67, 25)
        Me.txtPesoMedio.TabIndex = 189
        Me.txtPesoMedio.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDesvMaxima
        '
        Me.txtDesvMaxima.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtDesvMaxima.Enabled = False
        Me.txtDesvMaxima.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDesvMaxima.ForeColor = System.Drawing.Color.Black
        Me.txtDesvMaxima.Location = New System.Drawing.Point(208, 153)
        Me.txtDesvMaxima.Name = "txtDesvMaxima"
        Me.txtDesvMaxima.ReadOnly = True
        Me.txtDesvMaxima.Size = New System.Drawing.Size(67, 25)
        Me.txtDesvMaxima.TabIndex = 190
        Me.txtDesvMaxima.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboxVisualizar
        '
        Me.cboxVisualizar.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboxVisualizar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboxVisualizar.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboxVisualizar.FormattingEnabled = True
        Me.cboxVisualizar.Location = New System.Drawing.Point(163, 28)
        Me.cboxVisualizar.Name = "cboxVisualizar"
        Me.cboxVisualizar.Size = New System.Drawing.Size(112, 26)
        Me.cboxVisualizar.TabIndex = 200
        '
        'txtDesvPermitida
        '
        Me.txtDesvPermitida.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDesvPermitida.ForeColor = System.Drawing.Color.Black
        Me.txtDesvPermitida.Location = New System.Drawing.Point(208, 184)
        Me.txtDesvPermitida.MaxLength = 5
        Me.txtDesvPermitida.Name = "txtDesvPermitida"
        Me.txtDesvPermitida.Size = New System.Drawing.Size(67, 25)
        Me.txtDesvPermitida.TabIndex = 191
        Me.txtDesvPermitida.Text = "5.00"
        Me.txtDesvPermitida.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pboxAjSensStatus
        '
        Me.pboxAjSensStatus.Location = New System.Drawing.Point(728, 17)
        Me.pboxAjSensStatus.Name = "pboxAjSensStatus"
        Me.pboxAjSensStatus.Size = New System.Drawing.Size(16, 16)
        Me.pboxAjSensStatus.TabIndex = 198
        Me.pboxAjSensStatus.TabStop = False
        '
        'lblDesvPermitida
        '
        Me.lblDesvPermitida.AutoSize = True
        Me.lblDesvPermitida.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesvPermitida.Location = New System.Drawing.Point(13, 187)
        Me.lblDesvPermitida.Name = "lblDesvPermitida"
        Me.lblDesvPermitida.Size = New System.Drawing.Size(101, 17)
        Me.lblDesvPermitida.TabIndex = 192
        Me.lblDesvPermitida.Text = "Desv. Permitida:"
        '
        'lblAjSensStatus
        '
        Me.lblAjSensStatus.AutoSize = True
        Me.lblAjSensStatus.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic)
        Me.lblAjSensStatus.ForeColor = System.Drawing.Color.Gray
        Me.lblAjSensStatus.Location = New System.Drawing.Point(746, 14)
        Me.lblAjSensStatus.Name = "lblAjSensStatus"
        Me.lblAjSensStatus.Size = New System.Drawing.Size(16, 21)
        Me.lblAjSensStatus.TabIndex = 197
        Me.lblAjSensStatus.Text = "-"
        '
        'lblPesoTotal
        '
        Me.lblPesoTotal.AutoSize = True
        Me.lblPesoTotal.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPesoTotal.Location = New System.Drawing.Point(13, 94)
        Me.lblPesoTotal.Name = "lblPesoTotal"
        Me.lblPesoTotal.Size = New System.Drawing.Size(72, 17)
        Me.lblPesoTotal.TabIndex = 193
        Me.lblPesoTotal.Text = "Peso Total:"
        '
        'lblPesoMedioUnd
        '
        Me.lblPesoMedioUnd.AutoSize = True
        Me.lblPesoMedioUnd.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPesoMedioUnd.Location = New System.Drawing.Point(278, 125)
        Me.lblPesoMedioUnd.Name = "lblPesoMedioUnd"
        Me.lblPesoMedioUnd.Size = New System.Drawing.Size(13, 17)
        Me.lblPesoMedioUnd.TabIndex = 196
        Me.lblPesoMedioUnd.Text = "-"
        '
        'txtPesoTotal
        '
        Me.txtPesoTotal.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtPesoTotal.Enabled = False
        Me.txtPesoTotal.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPesoTotal.ForeColor = System.Drawing.Color.Black
        Me.txtPesoTotal.Location = New System.Drawing.Point(208, 91)
        Me.txtPesoTotal.Name = "txtPesoTotal"
        Me.txtPesoTotal.ReadOnly = True
        Me.txtPesoTotal.Size = New System.Drawing.Size(67, 25)
        Me.txtPesoTotal.TabIndex = 194
        Me.txtPesoTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPesoSensoresUnd
        '
        Me.lblPesoSensoresUnd.AutoSize = True
        Me.lblPesoSensoresUnd.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPesoSensoresUnd.Location = New System.Drawing.Point(278, 94)
        Me.lblPesoSensoresUnd.Name = "lblPesoSensoresUnd"
        Me.lblPesoSensoresUnd.Size = New System.Drawing.Size(13, 17)
        Me.lblPesoSensoresUnd.TabIndex = 195
        Me.lblPesoSensoresUnd.Text = "-"
        '
        'PanelCabecera
        '
        Me.PanelCabecera.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelCabecera.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.PanelCabecera.BorderWidth = 1
        Me.PanelCabecera.Controls.Add(Me.btnToggle)
        Me.PanelCabecera.Controls.Add(Me.Label3)
        Me.PanelCabecera.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelCabecera.Location = New System.Drawing.Point(0, 0)
        Me.PanelCabecera.Name = "PanelCabecera"
        Me.PanelCabecera.Size = New System.Drawing.Size(976, 30)
        Me.PanelCabecera.TabIndex = 71
        '
        'btnToggle
        '
        Me.btnToggle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnToggle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnToggle.Image = My.Resources.Resources.Collapse_svg
        Me.btnToggle.Location = New System.Drawing.Point(956, 11)
        Me.btnToggle.Name = "btnToggle"
        Me.btnToggle.Size = New System.Drawing.Size(10, 8)
        Me.btnToggle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnToggle.TabIndex = 2
        Me.btnToggle.TabStop = False
        Me.btnToggle.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(5, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(180, 21)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Titulo expander sensores"
        '
        'ESensores
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Expander31)
        Me.Name = "ESensores"
        Me.Size = New System.Drawing.Size(976, 297)
        Me.Expander31.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pboxDesvPermitida, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxVisualizacion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxSensores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chartSensores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxAjSensStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelCabecera.ResumeLayout(False)
        Me.PanelCabecera.PerformLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pboxDesvPermitida As ToolsNG.PictureBoxToolsNG
    Friend WithEvents pboxVisualizacion As ToolsNG.PictureBoxToolsNG
    Friend WithEvents pboxSensores As ToolsNG.PictureBoxToolsNG
    Friend WithEvents chartSensores As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblDesvDefecto As System.Windows.Forms.Label
    Friend WithEvents lblVisualizar As System.Windows.Forms.Label
    Friend WithEvents cboxVisualizar As System.Windows.Forms.ComboBox
    Friend WithEvents pboxAjSensStatus As System.Windows.Forms.PictureBox
    Friend WithEvents lblAjSensStatus As System.Windows.Forms.Label
    Friend WithEvents lblPesoMedioUnd As System.Windows.Forms.Label
    Friend WithEvents lblPesoSensoresUnd As System.Windows.Forms.Label
    Friend WithEvents txtPesoTotal As TextBox
    Friend WithEvents lblPesoTotal As Label
    Friend WithEvents lblDesvPermitida As Label
    Friend WithEvents txtDesvPermitida As TextBox
    Friend WithEvents txtDesvMaxima As TextBox
    Friend WithEvents txtPesoMedio As TextBox
    Friend WithEvents txtNumSensores As TextBox
    Friend WithEvents lblDesvMax As Label
    Friend WithEvents lblPesoMedio As Label
    Friend WithEvents lblNumSensores As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Expander31 As Cynovan.UIControls.Expander3
    Friend WithEvents PanelCabecera As Cynovan.UIControls.Panel
    Friend WithEvents btnToggle As PictureBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Panel1 As Panel
End Class
