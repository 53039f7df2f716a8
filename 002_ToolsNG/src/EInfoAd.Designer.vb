<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EInfoAd
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                Parar()
                If components IsNot Nothing Then components.Dispose()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EInfoAd))
        Me.Expander31 = New Cynovan.UIControls.Expander3
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txtShutdownCounter = New System.Windows.Forms.TextBox
        Me.pboxShutdownCounter = New ToolsNG.PictureBoxToolsNG
        Me.lbltOff = New System.Windows.Forms.Label
        Me.pboxNumSenSV = New ToolsNG.PictureBoxToolsNG
        Me.picFPeso = New ToolsNG.PictureBoxToolsNG
        Me.pboxFrecCero = New System.Windows.Forms.PictureBox
        Me.txtNumSensSV = New System.Windows.Forms.TextBox
        Me.lblNumSensSV = New System.Windows.Forms.Label
        Me.txtFPeso = New System.Windows.Forms.TextBox
        Me.lblFrec = New System.Windows.Forms.Label
        Me.txtSw = New System.Windows.Forms.TextBox
        Me.lblSw = New System.Windows.Forms.Label
        Me.txtHw = New System.Windows.Forms.TextBox
        Me.lblHw = New System.Windows.Forms.Label
        Me.lblEtiq = New System.Windows.Forms.Label
        Me.txtEtiqueta = New System.Windows.Forms.TextBox
        Me.lblApi = New System.Windows.Forms.Label
        Me.txtApi = New System.Windows.Forms.TextBox
        Me.panelCabecera = New Cynovan.UIControls.Panel
        Me.btnToggle = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Expander31.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.pboxShutdownCounter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxNumSenSV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFPeso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxFrecCero, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelCabecera.SuspendLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Expander31
        '
        Me.Expander31.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Expander31.Body = Me.Panel1
        Me.Expander31.Controls.Add(Me.panelCabecera)
        Me.Expander31.Header = Me.panelCabecera
        Me.Expander31.Location = New System.Drawing.Point(0, 0)
        Me.Expander31.Name = "Expander31"
        Me.Expander31.Size = New System.Drawing.Size(976, 107)
        Me.Expander31.TabIndex = 1
        Me.Expander31.ToggleControl = Me.btnToggle
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.txtShutdownCounter)
        Me.Panel1.Controls.Add(Me.pboxShutdownCounter)
        Me.Panel1.Controls.Add(Me.lbltOff)
        Me.Panel1.Controls.Add(Me.pboxNumSenSV)
        Me.Panel1.Controls.Add(Me.picFPeso)
        Me.Panel1.Controls.Add(Me.pboxFrecCero)
        Me.Panel1.Controls.Add(Me.txtNumSensSV)
        Me.Panel1.Controls.Add(Me.lblNumSensSV)
        Me.Panel1.Controls.Add(Me.txtFPeso)
        Me.Panel1.Controls.Add(Me.lblFrec)
        Me.Panel1.Controls.Add(Me.txtSw)
        Me.Panel1.Controls.Add(Me.lblSw)
        Me.Panel1.Controls.Add(Me.txtHw)
        Me.Panel1.Controls.Add(Me.lblHw)
        Me.Panel1.Controls.Add(Me.lblEtiq)
        Me.Panel1.Controls.Add(Me.txtEtiqueta)
        Me.Panel1.Controls.Add(Me.lblApi)
        Me.Panel1.Controls.Add(Me.txtApi)
        Me.Panel1.Location = New System.Drawing.Point(0, 22)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(976, 114)
        Me.Panel1.TabIndex = 2
        '
        'txtShutdownCounter
        '
        Me.txtShutdownCounter.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtShutdownCounter.ForeColor = System.Drawing.Color.Black
        Me.txtShutdownCounter.Location = New System.Drawing.Point(163, 75)
        Me.txtShutdownCounter.MaxLength = 6
        Me.txtShutdownCounter.Name = "txtShutdownCounter"
        Me.txtShutdownCounter.Size = New System.Drawing.Size(85, 25)
        Me.txtShutdownCounter.TabIndex = 140
        Me.txtShutdownCounter.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pboxShutdownCounter
        '
        Me.pboxShutdownCounter.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.pboxShutdownCounter.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Incorrecta
        Me.pboxShutdownCounter.FechaPeticion = New Date(0)
        Me.pboxShutdownCounter.Image = CType(resources.GetObject("pboxShutdownCounter.Image"), System.Drawing.Image)
        Me.pboxShutdownCounter.IndiceConexion = 0
        Me.pboxShutdownCounter.IndiceDispositivo = 0
        Me.pboxShutdownCounter.Location = New System.Drawing.Point(254, 79)
        Me.pboxShutdownCounter.Name = "pboxShutdownCounter"
        Me.pboxShutdownCounter.Size = New System.Drawing.Size(16, 16)
        Me.pboxShutdownCounter.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxShutdownCounter.TabIndex = 139
        Me.pboxShutdownCounter.TabStop = False
        Me.pboxShutdownCounter.TiempoEsperaPeticionSinResponder = 3
        Me.pboxShutdownCounter.Visible = True
        '
        'lbltOff
        '
        Me.lbltOff.AutoSize = True
        Me.lbltOff.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lbltOff.Location = New System.Drawing.Point(13, 78)
        Me.lbltOff.Name = "lbltOff"
        Me.lbltOff.Size = New System.Drawing.Size(113, 17)
        Me.lbltOff.TabIndex = 137
        Me.lbltOff.Text = "Shutdown counter"
        '
        'pboxNumSenSV
        '
        Me.pboxNumSenSV.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.pboxNumSenSV.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Incorrecta
        Me.pboxNumSenSV.FechaPeticion = New Date(0)
        Me.pboxNumSenSV.Image = CType(resources.GetObject("pboxNumSenSV.Image"), System.Drawing.Image)
        Me.pboxNumSenSV.IndiceConexion = 0
        Me.pboxNumSenSV.IndiceDispositivo = 0
        Me.pboxNumSenSV.Location = New System.Drawing.Point(929, 47)
        Me.pboxNumSenSV.Name = "pboxNumSenSV"
        Me.pboxNumSenSV.Size = New System.Drawing.Size(16, 16)
        Me.pboxNumSenSV.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxNumSenSV.TabIndex = 136
        Me.pboxNumSenSV.TabStop = False
        Me.pboxNumSenSV.TiempoEsperaPeticionSinResponder = 3
        Me.pboxNumSenSV.Visible = True
        '
        'picFPeso
        '
        Me.picFPeso.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.picFPeso.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Incorrecta
        Me.picFPeso.FechaPeticion = New Date(0)
        Me.picFPeso.Image = CType(resources.GetObject("picFPeso.Image"), System.Drawing.Image)
        Me.picFPeso.IndiceConexion = 0
        Me.picFPeso.IndiceDispositivo = 0
        Me.picFPeso.Location = New System.Drawing.Point(929, 14)
        Me.picFPeso.Name = "picFPeso"
        Me.picFPeso.Size = New System.Drawing.Size(16, 16)
        Me.picFPeso.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picFPeso.TabIndex = 135
        Me.picFPeso.TabStop = False
        Me.picFPeso.TiempoEsperaPeticionSinResponder = 3
        Me.picFPeso.Visible = True
        '
        'pboxFrecCero
        '
        Me.pboxFrecCero.Image = My.Resources.Resources.ADVERTENCIA
        Me.pboxFrecCero.Location = New System.Drawing.Point(951, 14)
        Me.pboxFrecCero.Name = "pboxFrecCero"
        Me.pboxFrecCero.Size = New System.Drawing.Size(16, 16)
        Me.pboxFrecCero.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pboxFrecCero.TabIndex = 134
        Me.pboxFrecCero.TabStop = False
        Me.pboxFrecCero.Visible = False
        '
        'txtNumSensSV
        '
        Me.txtNumSensSV.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumSensSV.ForeColor = System.Drawing.Color.Black
        Me.txtNumSensSV.Location = New System.Drawing.Point(850, 43)
        Me.txtNumSensSV.MaxLength = 2
        Me.txtNumSensSV.Name = "txtNumSensSV"
        Me.txtNumSensSV.Size = New System.Drawing.Size(72, 25)
        Me.txtNumSensSV.TabIndex = 132
        Me.txtNumSensSV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblNumSensSV
        '
        Me.lblNumSensSV.AutoSize = True
        Me.lblNumSensSV.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumSensSV.Location = New System.Drawing.Point(654, 48)
        Me.lblNumSensSV.Name = "lblNumSensSV"
        Me.lblNumSensSV.Size = New System.Drawing.Size(102, 17)
        Me.lblNumSensSV.TabIndex = 133
        Me.lblNumSensSV.Text = "Nº de sensores:"
        '
        'txtFPeso
        '
        Me.txtFPeso.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtFPeso.ForeColor = System.Drawing.Color.Black
        Me.txtFPeso.Location = New System.Drawing.Point(850, 10)
        Me.txtFPeso.MaxLength = 2
        Me.txtFPeso.Name = "txtFPeso"
        Me.txtFPeso.Size = New System.Drawing.Size(72, 25)
        Me.txtFPeso.TabIndex = 130
        Me.txtFPeso.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblFrec
        '
        Me.lblFrec.AutoSize = True
        Me.lblFrec.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblFrec.Location = New System.Drawing.Point(654, 13)
        Me.lblFrec.Name = "lblFrec"
        Me.lblFrec.Size = New System.Drawing.Size(124, 17)
        Me.lblFrec.TabIndex = 131
        Me.lblFrec.Text = "Frecuencia de peso:"
        '
        'txtSw
        '
        Me.txtSw.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtSw.Enabled = False
        Me.txtSw.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtSw.ForeColor = System.Drawing.Color.Black
        Me.txtSw.Location = New System.Drawing.Point(498, 10)
        Me.txtSw.Name = "txtSw"
        Me.txtSw.ReadOnly = True
        Me.txtSw.Size = New System.Drawing.Size(85, 25)
        Me.txtSw.TabIndex = 128
        Me.txtSw.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSw
        '
        Me.lblSw.AutoSize = True
        Me.lblSw.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblSw.Location = New System.Drawing.Point(286, 13)
        Me.lblSw.Name = "lblSw"
        Me.lblSw.Size = New System.Drawing.Size(109, 17)
        Me.lblSw.TabIndex = 126
        Me.lblSw.Text = "Versión software:"
        '
        'txtHw
        '
        Me.txtHw.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtHw.Enabled = False
        Me.txtHw.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtHw.ForeColor = System.Drawing.Color.Black
        Me.txtHw.Location = New System.Drawing.Point(498, 42)
        Me.txtHw.Name = "txtHw"
        Me.txtHw.ReadOnly = True
        Me.txtHw.Size = New System.Drawing.Size(85, 25)
        Me.txtHw.TabIndex = 129
        Me.txtHw.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblHw
        '
        Me.lblHw.AutoSize = True
        Me.lblHw.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblHw.Location = New System.Drawing.Point(286, 45)
        Me.lblHw.Name = "lblHw"
        Me.lblHw.Size = New System.Drawing.Size(114, 17)
        Me.lblHw.TabIndex = 127
        Me.lblHw.Text = "Versión hardware:"
        '
        'lblEtiq
        '
        Me.lblEtiq.AutoSize = True
        Me.lblEtiq.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblEtiq.Location = New System.Drawing.Point(13, 13)
        Me.lblEtiq.Name = "lblEtiq"
        Me.lblEtiq.Size = New System.Drawing.Size(58, 17)
        Me.lblEtiq.TabIndex = 125
        Me.lblEtiq.Text = "Etiqueta:"
        '
        'txtEtiqueta
        '
        Me.txtEtiqueta.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtEtiqueta.Enabled = False
        Me.txtEtiqueta.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtEtiqueta.ForeColor = System.Drawing.Color.Black
        Me.txtEtiqueta.Location = New System.Drawing.Point(163, 10)
        Me.txtEtiqueta.Name = "txtEtiqueta"
        Me.txtEtiqueta.ReadOnly = True
        Me.txtEtiqueta.Size = New System.Drawing.Size(85, 25)
        Me.txtEtiqueta.TabIndex = 124
        Me.txtEtiqueta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblApi
        '
        Me.lblApi.AutoSize = True
        Me.lblApi.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblApi.Location = New System.Drawing.Point(13, 48)
        Me.lblApi.Name = "lblApi"
        Me.lblApi.Size = New System.Drawing.Size(77, 17)
        Me.lblApi.TabIndex = 123
        Me.lblApi.Text = "Versión api:"
        '
        'txtApi
        '
        Me.txtApi.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtApi.Enabled = False
        Me.txtApi.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtApi.ForeColor = System.Drawing.Color.Black
        Me.txtApi.Location = New System.Drawing.Point(163, 42)
        Me.txtApi.Name = "txtApi"
        Me.txtApi.ReadOnly = True
        Me.txtApi.Size = New System.Drawing.Size(85, 25)
        Me.txtApi.TabIndex = 122
        Me.txtApi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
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
        Me.panelCabecera.TabIndex = 70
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
        Me.Label1.Size = New System.Drawing.Size(275, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Titulo expander informacion adicional"
        '
        'EInfoAd
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Expander31)
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "EInfoAd"
        Me.Size = New System.Drawing.Size(976, 137)
        Me.Expander31.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pboxShutdownCounter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxNumSenSV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFPeso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxFrecCero, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelCabecera.ResumeLayout(False)
        Me.panelCabecera.PerformLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Expander31 As Cynovan.UIControls.Expander3
    Friend WithEvents panelCabecera As Cynovan.UIControls.Panel
    Friend WithEvents btnToggle As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pboxNumSenSV As ToolsNG.PictureBoxToolsNG
    Friend WithEvents picFPeso As ToolsNG.PictureBoxToolsNG
    Friend WithEvents pboxFrecCero As System.Windows.Forms.PictureBox
    Friend WithEvents txtNumSensSV As System.Windows.Forms.TextBox
    Friend WithEvents lblNumSensSV As System.Windows.Forms.Label
    Friend WithEvents txtFPeso As System.Windows.Forms.TextBox
    Friend WithEvents lblFrec As System.Windows.Forms.Label
    Friend WithEvents txtSw As System.Windows.Forms.TextBox
    Friend WithEvents lblSw As System.Windows.Forms.Label
    Friend WithEvents txtHw As System.Windows.Forms.TextBox
    Friend WithEvents lblHw As System.Windows.Forms.Label
    Friend WithEvents lblEtiq As System.Windows.Forms.Label
    Friend WithEvents txtEtiqueta As System.Windows.Forms.TextBox
    Friend WithEvents lblApi As System.Windows.Forms.Label
    Friend WithEvents txtApi As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbltOff As System.Windows.Forms.Label
    Friend WithEvents pboxShutdownCounter As PictureBoxToolsNG
    Friend WithEvents txtShutdownCounter As System.Windows.Forms.TextBox
End Class
