<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ECan
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                Me.Parar()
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
        Me.txtCarRef = New System.Windows.Forms.TextBox()
        Me.pboxCarRef = New ToolsNG.PictureBoxToolsNG()
        Me.lblCarRef = New System.Windows.Forms.Label()
        Me.pboxDoorContact = New ToolsNG.PictureBoxToolsNG()
        Me.lblCanVersion = New System.Windows.Forms.Label()
        Me.pboxBaudRate = New ToolsNG.PictureBoxToolsNG()
        Me.lblNodeId = New System.Windows.Forms.Label()
        Me.pboxLoadDetection = New ToolsNG.PictureBoxToolsNG()
        Me.lblLoadDetection = New System.Windows.Forms.Label()
        Me.pboxNodeId = New ToolsNG.PictureBoxToolsNG()
        Me.txtNodeId = New System.Windows.Forms.TextBox()
        Me.cboxContact = New System.Windows.Forms.ComboBox()
        Me.cboxLoadDetection = New System.Windows.Forms.ComboBox()
        Me.lblContact = New System.Windows.Forms.Label()
        Me.lblBaudRate = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtCanVersion = New System.Windows.Forms.TextBox()
        Me.cboxBaudRate = New System.Windows.Forms.ComboBox()
        Me.panelCabecera = New Cynovan.UIControls.Panel()
        Me.btnToggle = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Expander31.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.pboxCarRef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxDoorContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxBaudRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxLoadDetection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxNodeId, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelCabecera.SuspendLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Expander31
        '
        Me.Expander31.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Expander31.Body = Me.Panel1
        Me.Expander31.Controls.Add(Me.Panel1)
        Me.Expander31.Controls.Add(Me.panelCabecera)
        Me.Expander31.Header = Me.panelCabecera
        Me.Expander31.Location = New System.Drawing.Point(0, 0)
        Me.Expander31.Name = "Expander31"
        Me.Expander31.Size = New System.Drawing.Size(976, 107)
        Me.Expander31.TabIndex = 104
        Me.Expander31.ToggleControl = Me.btnToggle
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.txtCarRef)
        Me.Panel1.Controls.Add(Me.pboxCarRef)
        Me.Panel1.Controls.Add(Me.lblCarRef)
        Me.Panel1.Controls.Add(Me.pboxDoorContact)
        Me.Panel1.Controls.Add(Me.lblCanVersion)
        Me.Panel1.Controls.Add(Me.pboxBaudRate)
        Me.Panel1.Controls.Add(Me.lblNodeId)
        Me.Panel1.Controls.Add(Me.pboxLoadDetection)
        Me.Panel1.Controls.Add(Me.lblLoadDetection)
        Me.Panel1.Controls.Add(Me.pboxNodeId)
        Me.Panel1.Controls.Add(Me.txtNodeId)
        Me.Panel1.Controls.Add(Me.cboxContact)
        Me.Panel1.Controls.Add(Me.cboxLoadDetection)
        Me.Panel1.Controls.Add(Me.lblContact)
        Me.Panel1.Controls.Add(Me.lblBaudRate)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtCanVersion)
        Me.Panel1.Controls.Add(Me.cboxBaudRate)
        Me.Panel1.Location = New System.Drawing.Point(0, 30)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(976, 77)
        Me.Panel1.TabIndex = 105
        '
        'txtCarRef
        '
        Me.txtCarRef.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtCarRef.Enabled = False
        Me.txtCarRef.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtCarRef.ForeColor = System.Drawing.Color.Black
        Me.txtCarRef.Location = New System.Drawing.Point(850, 42)
        Me.txtCarRef.Name = "txtCarRef"
        Me.txtCarRef.Size = New System.Drawing.Size(72, 25)
        Me.txtCarRef.TabIndex = 117
        Me.txtCarRef.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pboxCarRef
        '
        Me.pboxCarRef.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.cCAN_CONTACT
        Me.pboxCarRef.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.pboxCarRef.FechaPeticion = New Date(CType(0, Long))
        Me.pboxCarRef.Image = My.Resources.Resources.ERR
        Me.pboxCarRef.IndiceConexion = 0
        Me.pboxCarRef.IndiceDispositivo = 0
        Me.pboxCarRef.Location = New System.Drawing.Point(928, 46)
        Me.pboxCarRef.Name = "pboxCarRef"
        Me.pboxCarRef.Size = New System.Drawing.Size(16, 16)
        Me.pboxCarRef.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxCarRef.TabIndex = 116
        Me.pboxCarRef.TabStop = False
        Me.pboxCarRef.TiempoEsperaPeticionSinResponder = 3
        Me.pboxCarRef.Visible = True
        '
        'lblCarRef
        '
        Me.lblCarRef.AutoSize = True
        Me.lblCarRef.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCarRef.Location = New System.Drawing.Point(654, 45)
        Me.lblCarRef.Name = "lblCarRef"
        Me.lblCarRef.Size = New System.Drawing.Size(90, 17)
        Me.lblCarRef.TabIndex = 114
        Me.lblCarRef.Text = "Car reference:"
        '
        'pboxDoorContact
        '
        Me.pboxDoorContact.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.cCAN_CONTACT
        Me.pboxDoorContact.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.pboxDoorContact.FechaPeticion = New Date(CType(0, Long))
        Me.pboxDoorContact.Image = My.Resources.Resources.ERR
        Me.pboxDoorContact.IndiceConexion = 0
        Me.pboxDoorContact.IndiceDispositivo = 0
        Me.pboxDoorContact.Location = New System.Drawing.Point(928, 14)
        Me.pboxDoorContact.Name = "pboxDoorContact"
        Me.pboxDoorContact.Size = New System.Drawing.Size(16, 16)
        Me.pboxDoorContact.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxDoorContact.TabIndex = 113
        Me.pboxDoorContact.TabStop = False
        Me.pboxDoorContact.TiempoEsperaPeticionSinResponder = 3
        Me.pboxDoorContact.Visible = True
        '
        'lblCanVersion
        '
        Me.lblCanVersion.AutoSize = True
        Me.lblCanVersion.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCanVersion.Location = New System.Drawing.Point(13, 13)
        Me.lblCanVersion.Name = "lblCanVersion"
        Me.lblCanVersion.Size = New System.Drawing.Size(79, 17)
        Me.lblCanVersion.TabIndex = 102
        Me.lblCanVersion.Text = "Can version:"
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
        'lblNodeId
        '
        Me.lblNodeId.AutoSize = True
        Me.lblNodeId.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNodeId.Location = New System.Drawing.Point(13, 45)
        Me.lblNodeId.Name = "lblNodeId"
        Me.lblNodeId.Size = New System.Drawing.Size(59, 17)
        Me.lblNodeId.TabIndex = 82
        Me.lblNodeId.Text = "Node Id:"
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
        'pboxNodeId
        '
        Me.pboxNodeId.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.cCAN_NODE_ID
        Me.pboxNodeId.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.pboxNodeId.FechaPeticion = New Date(CType(0, Long))
        Me.pboxNodeId.Image = My.Resources.Resources.ERR
        Me.pboxNodeId.IndiceConexion = 0
        Me.pboxNodeId.IndiceDispositivo = 0
        Me.pboxNodeId.Location = New System.Drawing.Point(254, 46)
        Me.pboxNodeId.Name = "pboxNodeId"
        Me.pboxNodeId.Size = New System.Drawing.Size(16, 16)
        Me.pboxNodeId.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxNodeId.TabIndex = 110
        Me.pboxNodeId.TabStop = False
        Me.pboxNodeId.TiempoEsperaPeticionSinResponder = 3
        Me.pboxNodeId.Visible = True
        '
        'txtNodeId
        '
        Me.txtNodeId.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtNodeId.ForeColor = System.Drawing.Color.Black
        Me.txtNodeId.Location = New System.Drawing.Point(163, 42)
        Me.txtNodeId.MaxLength = 3
        Me.txtNodeId.Name = "txtNodeId"
        Me.txtNodeId.Size = New System.Drawing.Size(85, 25)
        Me.txtNodeId.TabIndex = 89
        Me.txtNodeId.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboxContact
        '
        Me.cboxContact.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboxContact.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboxContact.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.cboxContact.FormattingEnabled = True
        Me.cboxContact.Location = New System.Drawing.Point(850, 10)
        Me.cboxContact.Name = "cboxContact"
        Me.cboxContact.Size = New System.Drawing.Size(72, 26)
        Me.cboxContact.TabIndex = 108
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
        'lblContact
        '
        Me.lblContact.AutoSize = True
        Me.lblContact.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContact.Location = New System.Drawing.Point(654, 13)
        Me.lblContact.Name = "lblContact"
        Me.lblContact.Size = New System.Drawing.Size(87, 17)
        Me.lblContact.TabIndex = 107
        Me.lblContact.Text = "Door contact:"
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
        'txtCanVersion
        '
        Me.txtCanVersion.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtCanVersion.Enabled = False
        Me.txtCanVersion.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtCanVersion.ForeColor = System.Drawing.Color.Black
        Me.txtCanVersion.Location = New System.Drawing.Point(163, 10)
        Me.txtCanVersion.Name = "txtCanVersion"
        Me.txtCanVersion.Size = New System.Drawing.Size(85, 25)
        Me.txtCanVersion.TabIndex = 103
        Me.txtCanVersion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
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
        Me.panelCabecera.Controls.Add(Me.Label1)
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
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Titulo expander Can"
        '
        'ECan
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Expander31)
        Me.Name = "ECan"
        Me.Size = New System.Drawing.Size(976, 107)
        Me.Expander31.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pboxCarRef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxDoorContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxBaudRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxLoadDetection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxNodeId, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelCabecera.ResumeLayout(False)
        Me.panelCabecera.PerformLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboxContact As System.Windows.Forms.ComboBox
    Friend WithEvents lblContact As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboxBaudRate As System.Windows.Forms.ComboBox
    Friend WithEvents txtCanVersion As System.Windows.Forms.TextBox
    Friend WithEvents lblCanVersion As System.Windows.Forms.Label
    Friend WithEvents lblBaudRate As System.Windows.Forms.Label
    Friend WithEvents cboxLoadDetection As System.Windows.Forms.ComboBox
    Friend WithEvents txtNodeId As System.Windows.Forms.TextBox
    Friend WithEvents lblLoadDetection As System.Windows.Forms.Label
    Friend WithEvents lblNodeId As System.Windows.Forms.Label
    Friend WithEvents pboxDoorContact As ToolsNG.PictureBoxToolsNG
    Friend WithEvents pboxBaudRate As ToolsNG.PictureBoxToolsNG
    Friend WithEvents pboxLoadDetection As ToolsNG.PictureBoxToolsNG
    Friend WithEvents pboxNodeId As ToolsNG.PictureBoxToolsNG
    Friend WithEvents Expander31 As Cynovan.UIControls.Expander3
    Friend WithEvents panelCabecera As Cynovan.UIControls.Panel
    Friend WithEvents btnToggle As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtCarRef As System.Windows.Forms.TextBox
    Friend WithEvents pboxCarRef As ToolsNG.PictureBoxToolsNG
    Friend WithEvents lblCarRef As System.Windows.Forms.Label
End Class
