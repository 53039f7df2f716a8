<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ETipoSensor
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
        Me.Expander31 = New Cynovan.UIControls.Expander3
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pboxDiamCable = New ToolsNG.PictureBoxToolsNG
        Me.lblTipoSensor = New System.Windows.Forms.Label
        Me.pboxTipoSensor = New ToolsNG.PictureBoxToolsNG
        Me.cboxTipoSensor = New System.Windows.Forms.ComboBox
        Me.cboxDiamCable = New System.Windows.Forms.ComboBox
        Me.lblDiametro = New System.Windows.Forms.Label
        Me.PanelCabecera = New Cynovan.UIControls.Panel
        Me.btnToggle = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Expander31.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.pboxDiamCable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxTipoSensor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelCabecera.SuspendLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Expander31
        '
        Me.Expander31.Body = Me.Panel1
        Me.Expander31.Controls.Add(Me.Panel1)
        Me.Expander31.Controls.Add(Me.PanelCabecera)
        Me.Expander31.Header = Me.PanelCabecera
        Me.Expander31.Location = New System.Drawing.Point(0, 0)
        Me.Expander31.Name = "Expander31"
        Me.Expander31.Size = New System.Drawing.Size(262, 111)
        Me.Expander31.TabIndex = 1
        Me.Expander31.ToggleControl = Me.btnToggle
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.pboxDiamCable)
        Me.Panel1.Controls.Add(Me.lblTipoSensor)
        Me.Panel1.Controls.Add(Me.pboxTipoSensor)
        Me.Panel1.Controls.Add(Me.cboxTipoSensor)
        Me.Panel1.Controls.Add(Me.cboxDiamCable)
        Me.Panel1.Controls.Add(Me.lblDiametro)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 30)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(262, 81)
        Me.Panel1.TabIndex = 2
        '
        'pboxDiamCable
        '
        Me.pboxDiamCable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pboxDiamCable.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.pboxDiamCable.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.pboxDiamCable.FechaPeticion = New Date(CType(0, Long))
        Me.pboxDiamCable.Image = My.Resources.ERR
        Me.pboxDiamCable.IndiceConexion = 0
        Me.pboxDiamCable.IndiceDispositivo = 0
        Me.pboxDiamCable.Location = New System.Drawing.Point(235, 47)
        Me.pboxDiamCable.Name = "pboxDiamCable"
        Me.pboxDiamCable.Size = New System.Drawing.Size(16, 16)
        Me.pboxDiamCable.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxDiamCable.TabIndex = 93
        Me.pboxDiamCable.TabStop = False
        Me.pboxDiamCable.TiempoEsperaPeticionSinResponder = 5
        Me.pboxDiamCable.Visible = True
        '
        'lblTipoSensor
        '
        Me.lblTipoSensor.AutoSize = True
        Me.lblTipoSensor.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblTipoSensor.Location = New System.Drawing.Point(6, 13)
        Me.lblTipoSensor.Name = "lblTipoSensor"
        Me.lblTipoSensor.Size = New System.Drawing.Size(99, 17)
        Me.lblTipoSensor.TabIndex = 88
        Me.lblTipoSensor.Text = "Tipo de sensor:"
        '
        'pboxTipoSensor
        '
        Me.pboxTipoSensor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pboxTipoSensor.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.pboxTipoSensor.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.pboxTipoSensor.FechaPeticion = New Date(CType(0, Long))
        Me.pboxTipoSensor.Image = My.Resources.ERR
        Me.pboxTipoSensor.IndiceConexion = 0
        Me.pboxTipoSensor.IndiceDispositivo = 0
        Me.pboxTipoSensor.Location = New System.Drawing.Point(235, 14)
        Me.pboxTipoSensor.Name = "pboxTipoSensor"
        Me.pboxTipoSensor.Size = New System.Drawing.Size(16, 16)
        Me.pboxTipoSensor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxTipoSensor.TabIndex = 92
        Me.pboxTipoSensor.TabStop = False
        Me.pboxTipoSensor.TiempoEsperaPeticionSinResponder = 3
        Me.pboxTipoSensor.Visible = True
        '
        'cboxTipoSensor
        '
        Me.cboxTipoSensor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboxTipoSensor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboxTipoSensor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboxTipoSensor.Enabled = False
        Me.cboxTipoSensor.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.cboxTipoSensor.FormattingEnabled = True
        Me.cboxTipoSensor.Location = New System.Drawing.Point(155, 10)
        Me.cboxTipoSensor.Name = "cboxTipoSensor"
        Me.cboxTipoSensor.Size = New System.Drawing.Size(74, 26)
        Me.cboxTipoSensor.TabIndex = 89
        '
        'cboxDiamCable
        '
        Me.cboxDiamCable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboxDiamCable.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboxDiamCable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboxDiamCable.Enabled = False
        Me.cboxDiamCable.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.cboxDiamCable.FormattingEnabled = True
        Me.cboxDiamCable.Location = New System.Drawing.Point(155, 44)
        Me.cboxDiamCable.Name = "cboxDiamCable"
        Me.cboxDiamCable.Size = New System.Drawing.Size(74, 26)
        Me.cboxDiamCable.TabIndex = 91
        '
        'lblDiametro
        '
        Me.lblDiametro.AutoSize = True
        Me.lblDiametro.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblDiametro.Location = New System.Drawing.Point(6, 47)
        Me.lblDiametro.Name = "lblDiametro"
        Me.lblDiametro.Size = New System.Drawing.Size(122, 17)
        Me.lblDiametro.TabIndex = 90
        Me.lblDiametro.Text = "Diámetro del cable:"
        '
        'PanelCabecera
        '
        Me.PanelCabecera.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelCabecera.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.PanelCabecera.BorderWidth = 1
        Me.PanelCabecera.Controls.Add(Me.btnToggle)
        Me.PanelCabecera.Controls.Add(Me.Label1)
        Me.PanelCabecera.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelCabecera.Location = New System.Drawing.Point(0, 0)
        Me.PanelCabecera.Name = "PanelCabecera"
        Me.PanelCabecera.Size = New System.Drawing.Size(262, 30)
        Me.PanelCabecera.TabIndex = 71
        '
        'btnToggle
        '
        Me.btnToggle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnToggle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnToggle.Image = My.Resources.Collapse_svg
        Me.btnToggle.Location = New System.Drawing.Point(242, 11)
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
        Me.Label1.Size = New System.Drawing.Size(137, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Expander sensores"
        '
        'ETipoSensor
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.Expander31)
        Me.Name = "ETipoSensor"
        Me.Size = New System.Drawing.Size(262, 112)
        Me.Expander31.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pboxDiamCable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxTipoSensor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelCabecera.ResumeLayout(False)
        Me.PanelCabecera.PerformLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pboxDiamCable As ToolsNG.PictureBoxToolsNG
    Friend WithEvents pboxTipoSensor As ToolsNG.PictureBoxToolsNG
    Friend WithEvents cboxDiamCable As System.Windows.Forms.ComboBox
    Friend WithEvents lblDiametro As System.Windows.Forms.Label
    Friend WithEvents lblTipoSensor As System.Windows.Forms.Label
    Friend WithEvents cboxTipoSensor As System.Windows.Forms.ComboBox
    Friend WithEvents Expander31 As Cynovan.UIControls.Expander3
    Friend WithEvents PanelCabecera As Cynovan.UIControls.Panel
    Friend WithEvents btnToggle As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
