<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EAjusteSensoresGrafico
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series4 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EAjusteSensoresGrafico))
        Me.expGrafico = New Cynovan.UIControls.Expander3()
        Me.panelContenido = New System.Windows.Forms.Panel()
        Me.lblTensionCables = New System.Windows.Forms.Label()
        Me.chartSensores = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.pboxEstado = New System.Windows.Forms.PictureBox()
        Me.panelCabecera = New System.Windows.Forms.Panel()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.expGrafico.SuspendLayout()
        Me.panelContenido.SuspendLayout()
        CType(Me.chartSensores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxEstado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelCabecera.SuspendLayout()
        Me.SuspendLayout()
        '
        'expGrafico
        '
        Me.expGrafico.Body = Me.panelContenido
        Me.expGrafico.Controls.Add(Me.panelContenido)
        Me.expGrafico.Controls.Add(Me.panelCabecera)
        Me.expGrafico.Dock = System.Windows.Forms.DockStyle.Fill
        Me.expGrafico.Header = Me.panelCabecera
        Me.expGrafico.Location = New System.Drawing.Point(0, 0)
        Me.expGrafico.Name = "expGrafico"
        Me.expGrafico.Size = New System.Drawing.Size(475, 304)
        Me.expGrafico.TabIndex = 1
        Me.expGrafico.ToggleControl = Nothing
        '
        'panelContenido
        '
        Me.panelContenido.BackColor = System.Drawing.Color.White
        Me.panelContenido.Controls.Add(Me.lblTensionCables)
        Me.panelContenido.Controls.Add(Me.chartSensores)
        Me.panelContenido.Controls.Add(Me.pboxEstado)
        Me.panelContenido.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelContenido.Location = New System.Drawing.Point(0, 35)
        Me.panelContenido.Name = "panelContenido"
        Me.panelContenido.Size = New System.Drawing.Size(475, 269)
        Me.panelContenido.TabIndex = 2
        '
        'lblTensionCables
        '
        Me.lblTensionCables.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTensionCables.AutoSize = True
        Me.lblTensionCables.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Italic)
        Me.lblTensionCables.ForeColor = System.Drawing.Color.Gray
        Me.lblTensionCables.Location = New System.Drawing.Point(372, 12)
        Me.lblTensionCables.Name = "lblTensionCables"
        Me.lblTensionCables.Size = New System.Drawing.Size(15, 20)
        Me.lblTensionCables.TabIndex = 154
        Me.lblTensionCables.Text = "-"
        Me.lblTensionCables.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chartSensores
        '
        Me.chartSensores.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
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
        Me.chartSensores.Location = New System.Drawing.Point(15, 53)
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
        Me.chartSensores.Series.Add(Series1)
        Me.chartSensores.Series.Add(Series2)
        Me.chartSensores.Series.Add(Series3)
        Me.chartSensores.Series.Add(Series4)
        Me.chartSensores.Size = New System.Drawing.Size(428, 183)
        Me.chartSensores.TabIndex = 152
        Me.chartSensores.Text = "Chart2"
        '
        'pboxEstado
        '
        Me.pboxEstado.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pboxEstado.Image = CType(resources.GetObject("pboxEstado.Image"), System.Drawing.Image)
        Me.pboxEstado.Location = New System.Drawing.Point(350, 15)
        Me.pboxEstado.Name = "pboxEstado"
        Me.pboxEstado.Size = New System.Drawing.Size(16, 18)
        Me.pboxEstado.TabIndex = 153
        Me.pboxEstado.TabStop = False
        '
        'panelCabecera
        '
        Me.panelCabecera.BackColor = System.Drawing.Color.WhiteSmoke
        Me.panelCabecera.Controls.Add(Me.lblTitulo)
        Me.panelCabecera.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelCabecera.Location = New System.Drawing.Point(0, 0)
        Me.panelCabecera.Name = "panelCabecera"
        Me.panelCabecera.Size = New System.Drawing.Size(475, 35)
        Me.panelCabecera.TabIndex = 2
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.Location = New System.Drawing.Point(11, 7)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(128, 21)
        Me.lblTitulo.TabIndex = 0
        Me.lblTitulo.Text = "Expander grafico"
        '
        'EAjusteSensoresGrafico
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.expGrafico)
        Me.Name = "controlAjGrafico"
        Me.Size = New System.Drawing.Size(475, 304)
        Me.expGrafico.ResumeLayout(False)
        Me.panelContenido.ResumeLayout(False)
        Me.panelContenido.PerformLayout()
        CType(Me.chartSensores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxEstado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelCabecera.ResumeLayout(False)
        Me.panelCabecera.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents expGrafico As Cynovan.UIControls.Expander3
    Friend WithEvents panelCabecera As System.Windows.Forms.Panel
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents panelContenido As System.Windows.Forms.Panel
    Friend WithEvents lblTensionCables As System.Windows.Forms.Label
    Friend WithEvents chartSensores As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents pboxEstado As System.Windows.Forms.PictureBox
End Class
