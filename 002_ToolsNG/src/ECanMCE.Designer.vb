<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ECanMCE
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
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
        Me.lblms = New System.Windows.Forms.Label()
        Me.txtEventTimer = New System.Windows.Forms.TextBox()
        Me.pboxEventTimer = New ToolsNG.PictureBoxToolsNG()
        Me.lblRxCanId = New System.Windows.Forms.Label()
        Me.pboxBaudRate = New ToolsNG.PictureBoxToolsNG()
        Me.lblTxCanId = New System.Windows.Forms.Label()
        Me.pboxLoadDetection = New ToolsNG.PictureBoxToolsNG()
        Me.lblLoadDetection = New System.Windows.Forms.Label()
        Me.txtTxCanId = New System.Windows.Forms.TextBox()
        Me.cboxLoadDetection = New System.Windows.Forms.ComboBox()
        Me.lblEventTimer = New System.Windows.Forms.Label()
        Me.lblBaudRate = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtRxCanId = New System.Windows.Forms.TextBox()
        Me.cboxBaudRate = New System.Windows.Forms.ComboBox()
        Me.panelCabecera = New Cynovan.UIControls.Panel()
        Me.btnToggle = New System.Windows.Forms.PictureBox()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.Expander31.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.pboxEventTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxBaudRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxLoadDetection, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Expander31.Size = New System.Drawing.Size(976, 109)
        Me.Expander31.TabIndex = 105
        Me.Expander31.ToggleControl = Me.btnToggle
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblms)
        Me.Panel1.Controls.Add(Me.txtEventTimer)
        Me.Panel1.Controls.Add(Me.pboxEventTimer)
        Me.Panel1.Controls.Add(Me.lblRxCanId)
        Me.Panel1.Controls.Add(Me.pboxBaudRate)
        Me.Panel1.Controls.Add(Me.lblTxCanId)
        Me.Panel1.Controls.Add(Me.pboxLoadDetection)
        Me.Panel1.Controls.Add(Me.lblLoadDetection)
        Me.Panel1.Controls.Add(Me.txtTxCanId)
        Me.Panel1.Controls.Add(Me.cboxLoadDetection)
        Me.Panel1.Controls.Add(Me.lblEventTimer)
        Me.Panel1.Controls.Add(Me.lblBaudRate)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtRxCanId)
        Me.Panel1.Controls.Add(Me.cboxBaudRate)
        Me.Panel1.Location = New System.Drawing.Point(0, 30)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(976, 77)
        Me.Panel1.TabIndex = 105
        '
        'lblms
        '
        Me.lblms.AutoSize = True
        Me.lblms.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblms.Location = New System.Drawing.Point(916, 13)
        Me.lblms.Name = "lblms"
        Me.lblms.Size = New System.Drawing.Size(25, 17)
        Me.lblms.TabIndex = 115
        Me.lblms.Text = "ms"
        '
        'txtEventTimer
        '
        Me.txtEventTimer.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtEventTimer.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtEventTimer.ForeColor = System.Drawing.Color.Black
        Me.txtEventTimer.Location = New System.Drawing.Point(825, 10)
        Me.txtEventTimer.MaxLength = 4
        Me.txtEventTimer.Name = "txtEventTimer"
        Me.txtEventTimer.Size = New System.Drawing.Size(85, 25)
        Me.txtEventTimer.TabIndex = 114
        Me.txtEventTimer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pboxEventTimer
        '
        Me.pboxEventTimer.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.cCAN_CONTACT
        Me.pboxEventTimer.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.pboxEventTimer.FechaPeticion = New Date(CType(0, Long))
        Me.pboxEventTimer.Image = My.Resources.Resources.ERR
        Me.pboxEventTimer.IndiceConexion = 0
        Me.pboxEventTimer.IndiceDispositivo = 0
        Me.pboxEventTimer.Location = New System.Drawing.Point(943, 15)
        Me.pboxEventTimer.Name = "pboxEventTimer"
        Me.pboxEventTimer.Size = New System.Drawing.Size(16, 16)
        Me.pboxEventTimer.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxEventTimer.TabIndex = 113
        Me.pboxEventTimer.TabStop = False
        Me.pboxEventTimer.TiempoEsperaPeticionSinResponder = 3
        Me.pboxEventTimer.Visible = True
        '
        'lblRxCanId
        '
        Me.lblRxCanId.AutoSize = True
        Me.lblRxCanId.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRxCanId.Location = New System.Drawing.Point(13, 13)
        Me.lblRxCanId.Name = "lblRxCanId"
        Me.lblRxCanId.Size = New System.Drawing.Size(112, 17)
        Me.lblRxCanId.TabIndex = 102
        Me.lblRxCanId.Text = "Receiving CAN ID:"
        '
        'pboxBaudRate
        '
        Me.pboxBaudRate.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.cCAN_BAUD
        Me.pboxBaudRate.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.pboxBaudRate.FechaPeticion = New Date(CType(0, Long))
        Me.pboxBaudRate.Image = My.Resources.Resources.ERR
        Me.pboxBaudRate.IndiceConexion = 0
        Me.pboxBaudRate.IndiceDispositivo = 0
        Me.pboxBaudRate.Location = New System.Drawing.Point(629, 15)
        Me.pboxBaudRate.Name = "pboxBaudRate"
        Me.pboxBaudRate.Size = New System.Drawing.Size(16, 16)
        Me.pboxBaudRate.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxBaudRate.TabIndex = 112
        Me.pboxBaudRate.TabStop = False
        Me.pboxBaudRate.TiempoEsperaPeticionSinResponder = 3
        Me.pboxBaudRate.Visible = True
        '
        'lblTxCanId
        '
        Me.lblTxCanId.AutoSize = True
        Me.lblTxCanId.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTxCanId.Location = New System.Drawing.Point(13, 45)
        Me.lblTxCanId.Name = "lblTxCanId"
        Me.lblTxCanId.Size = New System.Drawing.Size(129, 17)
        Me.lblTxCanId.TabIndex = 82
        Me.lblTxCanId.Text = "Transmitting CAN ID:"
        '
        'pboxLoadDetection
        '
        Me.pboxLoadDetection.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.cCAN_CHANGE_DET
        Me.pboxLoadDetection.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.pboxLoadDetection.FechaPeticion = New Date(CType(0, Long))
        Me.pboxLoadDetection.Image = My.Resources.Resources.ERR
        Me.pboxLoadDetection.IndiceConexion = 0
        Me.pboxLoadDetection.IndiceDispositivo = 0
        Me.pboxLoadDetection.Location = New System.Drawing.Point(590, 45)
        Me.pboxLoadDetection.Name = "pboxLoadDetection"
        Me.pboxLoadDetection.Size = New System.Drawing.Size(16, 16)
        Me.pboxLoadDetection.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxLoadDetection.TabIndex = 111
        Me.pboxLoadDetection.TabStop = False
        Me.pboxLoadDetection.TiempoEsperaPeticionSinResponder = 3
        Me.pboxLoadDetection.Visible = True
        '
        'lblLoadDetection
        '
        Me.lblLoadDetection.AutoSize = True
        Me.lblLoadDetection.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoadDetection.Location = New System.Drawing.Point(287, 45)
        Me.lblLoadDetection.Name = "lblLoadDetection"
        Me.lblLoadDetection.Size = New System.Drawing.Size(98, 17)
        Me.lblLoadDetection.TabIndex = 86
        Me.lblLoadDetection.Text = "Load detection:"
        '
        'txtTxCanId
        '
        Me.txtTxCanId.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTxCanId.Enabled = False
        Me.txtTxCanId.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtTxCanId.ForeColor = System.Drawing.Color.Black
        Me.txtTxCanId.Location = New System.Drawing.Point(163, 42)
        Me.txtTxCanId.MaxLength = 3
        Me.txtTxCanId.Name = "txtTxCanId"
        Me.txtTxCanId.Size = New System.Drawing.Size(85, 25)
        Me.txtTxCanId.TabIndex = 89
        Me.txtTxCanId.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboxLoadDetection
        '
        Me.cboxLoadDetection.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboxLoadDetection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboxLoadDetection.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.cboxLoadDetection.FormattingEnabled = True
        Me.cboxLoadDetection.Location = New System.Drawing.Point(498, 41)
        Me.cboxLoadDetection.Name = "cboxLoadDetection"
        Me.cboxLoadDetection.Size = New System.Drawing.Size(86, 26)
        Me.cboxLoadDetection.TabIndex = 93
        '
        'lblEventTimer
        '
        Me.lblEventTimer.AutoSize = True
        Me.lblEventTimer.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEventTimer.Location = New System.Drawing.Point(654, 13)
        Me.lblEventTimer.Name = "lblEventTimer"
        Me.lblEventTimer.Size = New System.Drawing.Size(76, 17)
        Me.lblEventTimer.TabIndex = 107
        Me.lblEventTimer.Text = "Event timer:"
        '
        'lblBaudRate
        '
        Me.lblBaudRate.AutoSize = True
        Me.lblBaudRate.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBaudRate.Location = New System.Drawing.Point(286, 13)
        Me.lblBaudRate.Name = "lblBaudRate"
        Me.lblBaudRate.Size = New System.Drawing.Size(67, 17)
        Me.lblBaudRate.TabIndex = 101
        Me.lblBaudRate.Text = "Baud rate:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.Label4.Location = New System.Drawing.Point(588, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 17)
        Me.Label4.TabIndex = 106
        Me.Label4.Text = "kbit/s"
        '
        'txtRxCanId
        '
        Me.txtRxCanId.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtRxCanId.Enabled = False
        Me.txtRxCanId.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtRxCanId.ForeColor = System.Drawing.Color.Black
        Me.txtRxCanId.Location = New System.Drawing.Point(163, 10)
        Me.txtRxCanId.Name = "txtRxCanId"
        Me.txtRxCanId.Size = New System.Drawing.Size(85, 25)
        Me.txtRxCanId.TabIndex = 103
        Me.txtRxCanId.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboxBaudRate
        '
        Me.cboxBaudRate.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboxBaudRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboxBaudRate.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.cboxBaudRate.FormattingEnabled = True
        Me.cboxBaudRate.Location = New System.Drawing.Point(498, 10)
        Me.cboxBaudRate.Name = "cboxBaudRate"
        Me.cboxBaudRate.Size = New System.Drawing.Size(86, 26)
        Me.cboxBaudRate.TabIndex = 104
        '
        'panelCabecera
        '
        Me.panelCabecera.BackColor = System.Drawing.Color.WhiteSmoke
        Me.panelCabecera.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.panelCabecera.BorderWidth = 1
        Me.panelCabecera.Controls.Add(Me.btnToggle)
        Me.panelCabecera.Controls.Add(Me.lblTitulo)
        Me.panelCabecera.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelCabecera.Location = New System.Drawing.Point(0, 0)
        Me.panelCabecera.Name = "panelCabecera"
        Me.panelCabecera.Size = New System.Drawing.Size(976, 30)
        Me.panelCabecera.TabIndex = 105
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
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.Location = New System.Drawing.Point(5, 3)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(42, 21)
        Me.lblTitulo.TabIndex = 1
        Me.lblTitulo.Text = "CAN"
        '
        'ECanMCE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Expander31)
        Me.Name = "ECanMCE"
        Me.Size = New System.Drawing.Size(978, 109)
        Me.Expander31.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pboxEventTimer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxBaudRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxLoadDetection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelCabecera.ResumeLayout(False)
        Me.panelCabecera.PerformLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Expander31 As Cynovan.UIControls.Expander3
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pboxEventTimer As ToolsNG.PictureBoxToolsNG
    Friend WithEvents lblRxCanId As System.Windows.Forms.Label
    Friend WithEvents pboxBaudRate As ToolsNG.PictureBoxToolsNG
    Friend WithEvents lblTxCanId As System.Windows.Forms.Label
    Friend WithEvents pboxLoadDetection As ToolsNG.PictureBoxToolsNG
    Friend WithEvents lblLoadDetection As System.Windows.Forms.Label
    Friend WithEvents txtTxCanId As System.Windows.Forms.TextBox
    Friend WithEvents cboxLoadDetection As System.Windows.Forms.ComboBox
    Friend WithEvents lblEventTimer As System.Windows.Forms.Label
    Friend WithEvents lblBaudRate As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtRxCanId As System.Windows.Forms.TextBox
    Friend WithEvents cboxBaudRate As System.Windows.Forms.ComboBox
    Friend WithEvents panelCabecera As Cynovan.UIControls.Panel
    Friend WithEvents btnToggle As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents txtEventTimer As System.Windows.Forms.TextBox
    Friend WithEvents lblms As System.Windows.Forms.Label

End Class
