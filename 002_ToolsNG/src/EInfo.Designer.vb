<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EInfo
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
        Me.expInfo = New Cynovan.UIControls.Expander3()
        Me.panelContenido = New System.Windows.Forms.Panel()
        Me.pboxDispositivo = New System.Windows.Forms.PictureBox()
        Me.lblId = New System.Windows.Forms.Label()
        Me.lblPeso = New Cynovan.UIControls.LabelRedondeada()
        Me.txtId = New System.Windows.Forms.TextBox()
        Me.lblUnd = New System.Windows.Forms.Label()
        Me.lblDir = New System.Windows.Forms.Label()
        Me.lblVolt = New System.Windows.Forms.Label()
        Me.txtDir = New System.Windows.Forms.TextBox()
        Me.txtVoltaje = New System.Windows.Forms.TextBox()
        Me.Panel1 = New Cynovan.UIControls.Panel()
        Me.btnToggle = New System.Windows.Forms.PictureBox()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.picDir = New ToolsNG.PictureBoxToolsNG()
        Me.expInfo.SuspendLayout()
        Me.panelContenido.SuspendLayout()
        CType(Me.pboxDispositivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDir, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'expInfo
        '
        Me.expInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.expInfo.BackColor = System.Drawing.Color.White
        Me.expInfo.Body = Me.panelContenido
        Me.expInfo.BottomMargin = 0
        Me.expInfo.Controls.Add(Me.Panel1)
        Me.expInfo.Header = Me.Panel1
        Me.expInfo.Location = New System.Drawing.Point(0, 0)
        Me.expInfo.Name = "expInfo"
        Me.expInfo.Size = New System.Drawing.Size(996, 165)
        Me.expInfo.TabIndex = 68
        Me.expInfo.ToggleControl = Me.btnToggle
        '
        'panelContenido
        '
        Me.panelContenido.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelContenido.BackColor = System.Drawing.Color.White
        Me.panelContenido.Controls.Add(Me.picDir)
        Me.panelContenido.Controls.Add(Me.pboxDispositivo)
        Me.panelContenido.Controls.Add(Me.lblId)
        Me.panelContenido.Controls.Add(Me.lblPeso)
        Me.panelContenido.Controls.Add(Me.txtId)
        Me.panelContenido.Controls.Add(Me.lblUnd)
        Me.panelContenido.Controls.Add(Me.lblDir)
        Me.panelContenido.Controls.Add(Me.lblVolt)
        Me.panelContenido.Controls.Add(Me.txtDir)
        Me.panelContenido.Controls.Add(Me.txtVoltaje)
        Me.panelContenido.Location = New System.Drawing.Point(0, 30)
        Me.panelContenido.Name = "panelContenido"
        Me.panelContenido.Size = New System.Drawing.Size(996, 135)
        Me.panelContenido.TabIndex = 67
        '
        'pboxDispositivo
        '
        Me.pboxDispositivo.Image = My.Resources.Resources.lck
        Me.pboxDispositivo.Location = New System.Drawing.Point(37, 11)
        Me.pboxDispositivo.Name = "pboxDispositivo"
        Me.pboxDispositivo.Size = New System.Drawing.Size(194, 112)
        Me.pboxDispositivo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pboxDispositivo.TabIndex = 65
        Me.pboxDispositivo.TabStop = False
        '
        'lblId
        '
        Me.lblId.AutoSize = True
        Me.lblId.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblId.Location = New System.Drawing.Point(286, 24)
        Me.lblId.Name = "lblId"
        Me.lblId.Size = New System.Drawing.Size(90, 17)
        Me.lblId.TabIndex = 57
        Me.lblId.Text = "Id Dispositivo:"
        '
        'lblPeso
        '
        Me.lblPeso.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPeso.AutoSize = True
        Me.lblPeso.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(8, Byte), Integer), CType(CType(11, Byte), Integer))
        Me.lblPeso.BorderStyleLabelRedondeada = Cynovan.UIControls.LabelRedondeada.Style.RoundRect
        Me.lblPeso.Font = New System.Drawing.Font("Segoe UI", 58.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeso.ForeColor = System.Drawing.Color.White
        Me.lblPeso.Location = New System.Drawing.Point(658, 11)
        Me.lblPeso.Name = "lblPeso"
        Me.lblPeso.Radius = 30
        Me.lblPeso.Size = New System.Drawing.Size(241, 116)
        Me.lblPeso.TabIndex = 64
        Me.lblPeso.Text = "00000"
        Me.lblPeso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPeso.TopMargin = 0
        Me.lblPeso.UseCompatibleTextRendering = True
        '
        'txtId
        '
        Me.txtId.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtId.Enabled = False
        Me.txtId.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtId.ForeColor = System.Drawing.Color.Black
        Me.txtId.Location = New System.Drawing.Point(498, 21)
        Me.txtId.Name = "txtId"
        Me.txtId.ReadOnly = True
        Me.txtId.Size = New System.Drawing.Size(85, 25)
        Me.txtId.TabIndex = 58
        Me.txtId.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblUnd
        '
        Me.lblUnd.AutoSize = True
        Me.lblUnd.BackColor = System.Drawing.Color.Transparent
        Me.lblUnd.Font = New System.Drawing.Font("Segoe UI", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnd.Location = New System.Drawing.Point(905, 61)
        Me.lblUnd.Name = "lblUnd"
        Me.lblUnd.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblUnd.Size = New System.Drawing.Size(53, 47)
        Me.lblUnd.TabIndex = 59
        Me.lblUnd.Text = "--"
        '
        'lblDir
        '
        Me.lblDir.AutoSize = True
        Me.lblDir.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblDir.Location = New System.Drawing.Point(286, 55)
        Me.lblDir.Name = "lblDir"
        Me.lblDir.Size = New System.Drawing.Size(65, 17)
        Me.lblDir.TabIndex = 63
        Me.lblDir.Text = "Dirección:"
        '
        'lblVolt
        '
        Me.lblVolt.AutoSize = True
        Me.lblVolt.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblVolt.Location = New System.Drawing.Point(286, 86)
        Me.lblVolt.Name = "lblVolt"
        Me.lblVolt.Size = New System.Drawing.Size(51, 17)
        Me.lblVolt.TabIndex = 61
        Me.lblVolt.Text = "Voltaje:"
        '
        'txtDir
        '
        Me.txtDir.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtDir.ForeColor = System.Drawing.Color.Black
        Me.txtDir.Location = New System.Drawing.Point(498, 52)
        Me.txtDir.MaxLength = 3
        Me.txtDir.Name = "txtDir"
        Me.txtDir.Size = New System.Drawing.Size(85, 25)
        Me.txtDir.TabIndex = 62
        Me.txtDir.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtVoltaje
        '
        Me.txtVoltaje.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtVoltaje.Enabled = False
        Me.txtVoltaje.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtVoltaje.ForeColor = System.Drawing.Color.Black
        Me.txtVoltaje.Location = New System.Drawing.Point(498, 83)
        Me.txtVoltaje.Name = "txtVoltaje"
        Me.txtVoltaje.ReadOnly = True
        Me.txtVoltaje.Size = New System.Drawing.Size(85, 25)
        Me.txtVoltaje.TabIndex = 60
        Me.txtVoltaje.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.BorderWidth = 1
        Me.Panel1.Controls.Add(Me.btnToggle)
        Me.Panel1.Controls.Add(Me.lblTitulo)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(996, 30)
        Me.Panel1.TabIndex = 69
        '
        'btnToggle
        '
        Me.btnToggle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnToggle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnToggle.Image = My.Resources.Resources.Collapse_svg
        Me.btnToggle.Location = New System.Drawing.Point(976, 11)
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
        Me.lblTitulo.Size = New System.Drawing.Size(207, 21)
        Me.lblTitulo.TabIndex = 1
        Me.lblTitulo.Text = "Titulo expander informacion"
        '
        'picDir
        '
        Me.picDir.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.picDir.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.picDir.FechaPeticion = New Date(CType(0, Long))
        Me.picDir.Image = My.Resources.Resources.ERR
        Me.picDir.IndiceConexion = 0
        Me.picDir.IndiceDispositivo = 0
        Me.picDir.Location = New System.Drawing.Point(589, 57)
        Me.picDir.Name = "picDir"
        Me.picDir.Size = New System.Drawing.Size(16, 16)
        Me.picDir.TabIndex = 66
        Me.picDir.TabStop = False
        Me.picDir.TiempoEsperaPeticionSinResponder = 3
        Me.picDir.Visible = True
        '
        'EInfo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.panelContenido)
        Me.Controls.Add(Me.expInfo)
        Me.Name = "EInfo"
        Me.Size = New System.Drawing.Size(996, 165)
        Me.expInfo.ResumeLayout(False)
        Me.panelContenido.ResumeLayout(False)
        Me.panelContenido.PerformLayout()
        CType(Me.pboxDispositivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDir, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents expInfo As Cynovan.UIControls.Expander3
    Friend WithEvents panelContenido As System.Windows.Forms.Panel
    Friend WithEvents lblId As System.Windows.Forms.Label
    Friend WithEvents lblPeso As Cynovan.UIControls.LabelRedondeada
    Friend WithEvents txtId As System.Windows.Forms.TextBox
    Friend WithEvents lblUnd As System.Windows.Forms.Label
    Friend WithEvents lblDir As System.Windows.Forms.Label
    Friend WithEvents lblVolt As System.Windows.Forms.Label
    Friend WithEvents txtDir As System.Windows.Forms.TextBox
    Friend WithEvents txtVoltaje As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As Cynovan.UIControls.Panel
    Friend WithEvents btnToggle As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents pboxDispositivo As System.Windows.Forms.PictureBox
    Friend WithEvents picDir As PictureBoxToolsNG
End Class
