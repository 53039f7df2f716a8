<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ECadenaHold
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
        Me.Expander31 = New Cynovan.UIControls.Expander3()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.picHoldLlegada = New ToolsNG.PictureBoxToolsNG()
        Me.lblCompensacion = New System.Windows.Forms.Label()
        Me.picPesoMaxCadena = New ToolsNG.PictureBoxToolsNG()
        Me.CbTipoCompensacion = New System.Windows.Forms.ComboBox()
        Me.picHoldSalida = New ToolsNG.PictureBoxToolsNG()
        Me.lblHoldS = New System.Windows.Forms.Label()
        Me.picTipoCompensacion = New ToolsNG.PictureBoxToolsNG()
        Me.txtHoldSalida = New System.Windows.Forms.TextBox()
        Me.lblValorCadenaUnd = New System.Windows.Forms.Label()
        Me.lblHoldLl = New System.Windows.Forms.Label()
        Me.txtPesoMaximoCadena = New System.Windows.Forms.TextBox()
        Me.txtHoldLlegada = New System.Windows.Forms.TextBox()
        Me.lblValorCadena = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtCellCadena = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblValorCellCadena = New System.Windows.Forms.Label()
        Me.lblCargaCompensada = New System.Windows.Forms.Label()
        Me.lblCargaCompensadaUnd = New System.Windows.Forms.Label()
        Me.txtCargaCompensada = New System.Windows.Forms.TextBox()
        Me.panelCabecera = New Cynovan.UIControls.Panel()
        Me.btnToggle = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Expander31.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.picHoldLlegada, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPesoMaxCadena, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHoldSalida, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTipoCompensacion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelCabecera.SuspendLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Expander31
        '
        Me.Expander31.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Expander31.BackColor = System.Drawing.Color.White
        Me.Expander31.Body = Me.Panel1
        Me.Expander31.Controls.Add(Me.Panel1)
        Me.Expander31.Controls.Add(Me.panelCabecera)
        Me.Expander31.Header = Me.panelCabecera
        Me.Expander31.Location = New System.Drawing.Point(0, 0)
        Me.Expander31.Name = "Expander31"
        Me.Expander31.Size = New System.Drawing.Size(976, 107)
        Me.Expander31.TabIndex = 2
        Me.Expander31.ToggleControl = Me.btnToggle
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.picHoldLlegada)
        Me.Panel1.Controls.Add(Me.lblCompensacion)
        Me.Panel1.Controls.Add(Me.picPesoMaxCadena)
        Me.Panel1.Controls.Add(Me.CbTipoCompensacion)
        Me.Panel1.Controls.Add(Me.picHoldSalida)
        Me.Panel1.Controls.Add(Me.lblHoldS)
        Me.Panel1.Controls.Add(Me.picTipoCompensacion)
        Me.Panel1.Controls.Add(Me.txtHoldSalida)
        Me.Panel1.Controls.Add(Me.lblValorCadenaUnd)
        Me.Panel1.Controls.Add(Me.lblHoldLl)
        Me.Panel1.Controls.Add(Me.txtPesoMaximoCadena)
        Me.Panel1.Controls.Add(Me.txtHoldLlegada)
        Me.Panel1.Controls.Add(Me.lblValorCadena)
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.txtCellCadena)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Controls.Add(Me.lblValorCellCadena)
        Me.Panel1.Controls.Add(Me.lblCargaCompensada)
        Me.Panel1.Controls.Add(Me.lblCargaCompensadaUnd)
        Me.Panel1.Controls.Add(Me.txtCargaCompensada)
        Me.Panel1.Location = New System.Drawing.Point(0, 30)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(976, 77)
        Me.Panel1.TabIndex = 1
        '
        'picHoldLlegada
        '
        Me.picHoldLlegada.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.picHoldLlegada.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.picHoldLlegada.FechaPeticion = New Date(CType(0, Long))
        Me.picHoldLlegada.Image = My.Resources.Resources.ERR
        Me.picHoldLlegada.IndiceConexion = 0
        Me.picHoldLlegada.IndiceDispositivo = 0
        Me.picHoldLlegada.Location = New System.Drawing.Point(944, 14)
        Me.picHoldLlegada.Name = "picHoldLlegada"
        Me.picHoldLlegada.Size = New System.Drawing.Size(16, 16)
        Me.picHoldLlegada.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picHoldLlegada.TabIndex = 102
        Me.picHoldLlegada.TabStop = False
        Me.picHoldLlegada.TiempoEsperaPeticionSinResponder = 3
        Me.picHoldLlegada.Visible = True
        '
        'lblCompensacion
        '
        Me.lblCompensacion.AutoSize = True
        Me.lblCompensacion.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblCompensacion.Location = New System.Drawing.Point(13, 13)
        Me.lblCompensacion.Name = "lblCompensacion"
        Me.lblCompensacion.Size = New System.Drawing.Size(144, 17)
        Me.lblCompensacion.TabIndex = 83
        Me.lblCompensacion.Text = "Tipo de compensación:"
        '
        'picPesoMaxCadena
        '
        Me.picPesoMaxCadena.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.picPesoMaxCadena.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.picPesoMaxCadena.FechaPeticion = New Date(CType(0, Long))
        Me.picPesoMaxCadena.Image = My.Resources.Resources.ERR
        Me.picPesoMaxCadena.IndiceConexion = 0
        Me.picPesoMaxCadena.IndiceDispositivo = 0
        Me.picPesoMaxCadena.Location = New System.Drawing.Point(607, 48)
        Me.picPesoMaxCadena.Name = "picPesoMaxCadena"
        Me.picPesoMaxCadena.Size = New System.Drawing.Size(16, 16)
        Me.picPesoMaxCadena.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPesoMaxCadena.TabIndex = 101
        Me.picPesoMaxCadena.TabStop = False
        Me.picPesoMaxCadena.TiempoEsperaPeticionSinResponder = 3
        Me.picPesoMaxCadena.Visible = True
        '
        'CbTipoCompensacion
        '
        Me.CbTipoCompensacion.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CbTipoCompensacion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbTipoCompensacion.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CbTipoCompensacion.FormattingEnabled = True
        Me.CbTipoCompensacion.Location = New System.Drawing.Point(163, 10)
        Me.CbTipoCompensacion.Name = "CbTipoCompensacion"
        Me.CbTipoCompensacion.Size = New System.Drawing.Size(86, 26)
        Me.CbTipoCompensacion.TabIndex = 84
        '
        'picHoldSalida
        '
        Me.picHoldSalida.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.picHoldSalida.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.picHoldSalida.FechaPeticion = New Date(CType(0, Long))
        Me.picHoldSalida.Image = My.Resources.Resources.ERR
        Me.picHoldSalida.IndiceConexion = 0
        Me.picHoldSalida.IndiceDispositivo = 0
        Me.picHoldSalida.Location = New System.Drawing.Point(607, 14)
        Me.picHoldSalida.Name = "picHoldSalida"
        Me.picHoldSalida.Size = New System.Drawing.Size(16, 16)
        Me.picHoldSalida.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picHoldSalida.TabIndex = 100
        Me.picHoldSalida.TabStop = False
        Me.picHoldSalida.TiempoEsperaPeticionSinResponder = 3
        Me.picHoldSalida.Visible = True
        '
        'lblHoldS
        '
        Me.lblHoldS.AutoSize = True
        Me.lblHoldS.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblHoldS.Location = New System.Drawing.Point(286, 13)
        Me.lblHoldS.Name = "lblHoldS"
        Me.lblHoldS.Size = New System.Drawing.Size(107, 17)
        Me.lblHoldS.TabIndex = 85
        Me.lblHoldS.Text = "Zeit su beginnen:"
        '
        'picTipoCompensacion
        '
        Me.picTipoCompensacion.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.cCADE_MODE
        Me.picTipoCompensacion.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.picTipoCompensacion.FechaPeticion = New Date(CType(0, Long))
        Me.picTipoCompensacion.Image = My.Resources.Resources.ERR
        Me.picTipoCompensacion.IndiceConexion = 0
        Me.picTipoCompensacion.IndiceDispositivo = 0
        Me.picTipoCompensacion.Location = New System.Drawing.Point(255, 14)
        Me.picTipoCompensacion.Name = "picTipoCompensacion"
        Me.picTipoCompensacion.Size = New System.Drawing.Size(16, 16)
        Me.picTipoCompensacion.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picTipoCompensacion.TabIndex = 99
        Me.picTipoCompensacion.TabStop = False
        Me.picTipoCompensacion.TiempoEsperaPeticionSinResponder = 3
        Me.picTipoCompensacion.Visible = True
        '
        'txtHoldSalida
        '
        Me.txtHoldSalida.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtHoldSalida.ForeColor = System.Drawing.Color.Black
        Me.txtHoldSalida.Location = New System.Drawing.Point(498, 10)
        Me.txtHoldSalida.Name = "txtHoldSalida"
        Me.txtHoldSalida.Size = New System.Drawing.Size(85, 25)
        Me.txtHoldSalida.TabIndex = 86
        Me.txtHoldSalida.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblValorCadenaUnd
        '
        Me.lblValorCadenaUnd.AutoSize = True
        Me.lblValorCadenaUnd.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblValorCadenaUnd.Location = New System.Drawing.Point(585, 46)
        Me.lblValorCadenaUnd.Name = "lblValorCadenaUnd"
        Me.lblValorCadenaUnd.Size = New System.Drawing.Size(13, 17)
        Me.lblValorCadenaUnd.TabIndex = 98
        Me.lblValorCadenaUnd.Text = "-"
        '
        'lblHoldLl
        '
        Me.lblHoldLl.AutoSize = True
        Me.lblHoldLl.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblHoldLl.Location = New System.Drawing.Point(654, 13)
        Me.lblHoldLl.Name = "lblHoldLl"
        Me.lblHoldLl.Size = New System.Drawing.Size(107, 17)
        Me.lblHoldLl.TabIndex = 87
        Me.lblHoldLl.Text = "Zeit su beginnen:"
        '
        'txtPesoMaximoCadena
        '
        Me.txtPesoMaximoCadena.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtPesoMaximoCadena.ForeColor = System.Drawing.Color.Black
        Me.txtPesoMaximoCadena.Location = New System.Drawing.Point(498, 42)
        Me.txtPesoMaximoCadena.MaxLength = 3
        Me.txtPesoMaximoCadena.Name = "txtPesoMaximoCadena"
        Me.txtPesoMaximoCadena.Size = New System.Drawing.Size(85, 25)
        Me.txtPesoMaximoCadena.TabIndex = 97
        Me.txtPesoMaximoCadena.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtHoldLlegada
        '
        Me.txtHoldLlegada.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtHoldLlegada.ForeColor = System.Drawing.Color.Black
        Me.txtHoldLlegada.Location = New System.Drawing.Point(850, 10)
        Me.txtHoldLlegada.Name = "txtHoldLlegada"
        Me.txtHoldLlegada.Size = New System.Drawing.Size(72, 25)
        Me.txtHoldLlegada.TabIndex = 88
        Me.txtHoldLlegada.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblValorCadena
        '
        Me.lblValorCadena.AutoSize = True
        Me.lblValorCadena.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblValorCadena.Location = New System.Drawing.Point(286, 45)
        Me.lblValorCadena.Name = "lblValorCadena"
        Me.lblValorCadena.Size = New System.Drawing.Size(156, 17)
        Me.lblValorCadena.TabIndex = 96
        Me.lblValorCadena.Text = "Max. compensated value:"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Label22.Location = New System.Drawing.Point(585, 13)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(14, 17)
        Me.Label22.TabIndex = 89
        Me.Label22.Text = "s"
        '
        'txtCellCadena
        '
        Me.txtCellCadena.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtCellCadena.Enabled = False
        Me.txtCellCadena.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtCellCadena.ForeColor = System.Drawing.Color.Black
        Me.txtCellCadena.Location = New System.Drawing.Point(850, 42)
        Me.txtCellCadena.Name = "txtCellCadena"
        Me.txtCellCadena.ReadOnly = True
        Me.txtCellCadena.Size = New System.Drawing.Size(72, 25)
        Me.txtCellCadena.TabIndex = 95
        Me.txtCellCadena.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(924, 13)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(14, 17)
        Me.Label23.TabIndex = 90
        Me.Label23.Text = "s"
        '
        'lblValorCellCadena
        '
        Me.lblValorCellCadena.AutoSize = True
        Me.lblValorCellCadena.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblValorCellCadena.Location = New System.Drawing.Point(654, 45)
        Me.lblValorCellCadena.Name = "lblValorCellCadena"
        Me.lblValorCellCadena.Size = New System.Drawing.Size(130, 17)
        Me.lblValorCellCadena.TabIndex = 94
        Me.lblValorCellCadena.Text = "Valor cell de cadena:"
        '
        'lblCargaCompensada
        '
        Me.lblCargaCompensada.AutoSize = True
        Me.lblCargaCompensada.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblCargaCompensada.Location = New System.Drawing.Point(13, 45)
        Me.lblCargaCompensada.Name = "lblCargaCompensada"
        Me.lblCargaCompensada.Size = New System.Drawing.Size(144, 17)
        Me.lblCargaCompensada.TabIndex = 91
        Me.lblCargaCompensada.Text = "Gewichtskompensation:"
        '
        'lblCargaCompensadaUnd
        '
        Me.lblCargaCompensadaUnd.AutoSize = True
        Me.lblCargaCompensadaUnd.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblCargaCompensadaUnd.Location = New System.Drawing.Point(254, 45)
        Me.lblCargaCompensadaUnd.Name = "lblCargaCompensadaUnd"
        Me.lblCargaCompensadaUnd.Size = New System.Drawing.Size(13, 17)
        Me.lblCargaCompensadaUnd.TabIndex = 93
        Me.lblCargaCompensadaUnd.Text = "-"
        '
        'txtCargaCompensada
        '
        Me.txtCargaCompensada.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtCargaCompensada.Enabled = False
        Me.txtCargaCompensada.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtCargaCompensada.ForeColor = System.Drawing.Color.Black
        Me.txtCargaCompensada.Location = New System.Drawing.Point(163, 42)
        Me.txtCargaCompensada.Name = "txtCargaCompensada"
        Me.txtCargaCompensada.ReadOnly = True
        Me.txtCargaCompensada.Size = New System.Drawing.Size(85, 25)
        Me.txtCargaCompensada.TabIndex = 92
        Me.txtCargaCompensada.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'panelCabecera
        '
        Me.panelCabecera.BackColor = System.Drawing.Color.WhiteSmoke
        Me.panelCabecera.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.panelCabecera.BorderWidth = 1
        Me.panelCabecera.Controls.Add(Me.btnToggle)
        Me.panelCabecera.Controls.Add(Me.Label1)
        Me.panelCabecera.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelCabecera.Location = New System.Drawing.Point(0, 0)
        Me.panelCabecera.Name = "panelCabecera"
        Me.panelCabecera.Size = New System.Drawing.Size(976, 30)
        Me.panelCabecera.TabIndex = 106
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
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(223, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Titulo expander Cadena y hold"
        '
        'ECadenaHold
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Expander31)
        Me.Name = "ECadenaHold"
        Me.Size = New System.Drawing.Size(976, 107)
        Me.Expander31.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picHoldLlegada, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPesoMaxCadena, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHoldSalida, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTipoCompensacion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelCabecera.ResumeLayout(False)
        Me.panelCabecera.PerformLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picHoldLlegada As ToolsNG.PictureBoxToolsNG
    Friend WithEvents picPesoMaxCadena As ToolsNG.PictureBoxToolsNG
    Friend WithEvents picHoldSalida As ToolsNG.PictureBoxToolsNG
    Friend WithEvents picTipoCompensacion As PictureBoxToolsNG
    Friend WithEvents lblValorCadenaUnd As Label
    Friend WithEvents txtPesoMaximoCadena As TextBox
    Friend WithEvents lblValorCadena As Label
    Friend WithEvents txtCellCadena As TextBox
    Friend WithEvents lblValorCellCadena As Label
    Friend WithEvents lblCargaCompensadaUnd As Label
    Friend WithEvents txtCargaCompensada As TextBox
    Friend WithEvents lblCargaCompensada As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents txtHoldLlegada As TextBox
    Friend WithEvents lblHoldLl As Label
    Friend WithEvents txtHoldSalida As TextBox
    Friend WithEvents lblHoldS As Label
    Friend WithEvents CbTipoCompensacion As ComboBox
    Friend WithEvents lblCompensacion As Label
    Friend WithEvents Expander31 As Cynovan.UIControls.Expander3
    Friend WithEvents panelCabecera As Cynovan.UIControls.Panel
    Friend WithEvents btnToggle As PictureBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel1 As Panel
End Class
