<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfoEmpresa
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfoEmpresa))
        Me.rtab = New Cynovan.UIControls.Ribbon
        Me.rtabAcciones = New Cynovan.UIControls.RibbonTabpage
        Me.rpanelDatos = New Cynovan.UIControls.RibbonPanel
        Me.btnGuardar = New Cynovan.UIControls.RibbonButton
        Me.rpanelSalir = New Cynovan.UIControls.RibbonPanel
        Me.btnSalir = New Cynovan.UIControls.RibbonButton
        Me.expDatosEmpInstaladora = New Cynovan.UIControls.Expander
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnExaminar = New System.Windows.Forms.Button
        Me.txtLogo = New System.Windows.Forms.TextBox
        Me.lblLogo = New System.Windows.Forms.Label
        Me.TxtUrl = New System.Windows.Forms.TextBox
        Me.lblPagWeb = New System.Windows.Forms.Label
        Me.lblEmail = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.txtFax = New System.Windows.Forms.TextBox
        Me.txtTelefono = New System.Windows.Forms.TextBox
        Me.lblFax = New System.Windows.Forms.Label
        Me.lblTelef = New System.Windows.Forms.Label
        Me.txtDireccion = New System.Windows.Forms.TextBox
        Me.txtNombre = New System.Windows.Forms.TextBox
        Me.lblDireccion = New System.Windows.Forms.Label
        Me.lblRazonSoc = New System.Windows.Forms.Label
        Me.rtab.SuspendLayout()
        Me.rtabAcciones.SuspendLayout()
        Me.rpanelDatos.SuspendLayout()
        Me.rpanelSalir.SuspendLayout()
        Me.expDatosEmpInstaladora.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'rtab
        '
        Me.rtab.Controls.Add(Me.rtabAcciones)
        Me.rtab.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rtab.FirstTabMargin = 0
        Me.rtab.Location = New System.Drawing.Point(0, 0)
        Me.rtab.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.rtab.Name = "rtab"
        Me.rtab.Padding = New System.Windows.Forms.Padding(3, 10, 3, 4)
        Me.rtab.Size = New System.Drawing.Size(471, 155)
        Me.rtab.TabIndex = 0
        Me.rtab.Text = "Ribbon1"
        '
        'rtabAcciones
        '
        Me.rtabAcciones.BackColor = System.Drawing.Color.White
        Me.rtabAcciones.Controls.Add(Me.rpanelDatos)
        Me.rtabAcciones.Controls.Add(Me.rpanelSalir)
        Me.rtabAcciones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtabAcciones.ForeColor = System.Drawing.Color.Black
        Me.rtabAcciones.Location = New System.Drawing.Point(3, 40)
        Me.rtabAcciones.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.rtabAcciones.Name = "rtabAcciones"
        Me.rtabAcciones.Size = New System.Drawing.Size(0, 0)
        Me.rtabAcciones.TabIndex = 0
        Me.rtabAcciones.Text = "ACCIONES"
        '
        'rpanelDatos
        '
        Me.rpanelDatos.BigButtonWidth = 85
        Me.rpanelDatos.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rpanelDatos.Controls.Add(Me.btnGuardar)
        Me.rpanelDatos.Name = "rpanelDatos"
        Me.rpanelDatos.TabIndex = 1
        Me.rpanelDatos.Text = "Datos"
        '
        'btnGuardar
        '
        Me.btnGuardar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGuardar.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnGuardar.ForeColor = System.Drawing.Color.Black
        Me.btnGuardar.Image = My.Resources.Resources.linedpapercheck32
        Me.btnGuardar.ImageSize = 40
        Me.btnGuardar.ImageTopMargin = 10
        Me.btnGuardar.Name = "btnGuardar"
        Me.btnGuardar.RibbonButtonIndex = 0
        Me.btnGuardar.TabIndex = 0
        Me.btnGuardar.Text = "Guardar"
        Me.btnGuardar.TextTopMargin = 5
        '
        'rpanelSalir
        '
        Me.rpanelSalir.BigButtonWidth = 85
        Me.rpanelSalir.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rpanelSalir.Controls.Add(Me.btnSalir)
        Me.rpanelSalir.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.rpanelSalir.Name = "rpanelSalir"
        Me.rpanelSalir.TabIndex = 0
        Me.rpanelSalir.Text = "Salir"
        '
        'btnSalir
        '
        Me.btnSalir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSalir.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnSalir.ForeColor = System.Drawing.Color.Black
        Me.btnSalir.Image = My.Resources.Resources.CERRAR
        Me.btnSalir.ImageSize = 40
        Me.btnSalir.ImageTopMargin = 10
        Me.btnSalir.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.RibbonButtonIndex = 0
        Me.btnSalir.TabIndex = 0
        Me.btnSalir.Text = "Salir"
        Me.btnSalir.TextTopMargin = 5
        '
        'expDatosEmpInstaladora
        '
        Me.expDatosEmpInstaladora.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.expDatosEmpInstaladora.BorderWidth = 1
        Me.expDatosEmpInstaladora.Controls.Add(Me.Panel1)
        Me.expDatosEmpInstaladora.Cursor = System.Windows.Forms.Cursors.Default
        Me.expDatosEmpInstaladora.ExpandedHeight = 392
        Me.expDatosEmpInstaladora.ExpanderTitle = "Datos empresa instaladora"
        Me.expDatosEmpInstaladora.ExpanderTitleLeftMargin = 15
        Me.expDatosEmpInstaladora.HeaderFont = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Italic)
        Me.expDatosEmpInstaladora.HeaderTitleForeColor = System.Drawing.SystemColors.ControlText
        Me.expDatosEmpInstaladora.Icon = Nothing
        Me.expDatosEmpInstaladora.Location = New System.Drawing.Point(5, 161)
        Me.expDatosEmpInstaladora.Name = "expDatosEmpInstaladora"
        Me.expDatosEmpInstaladora.ShowButton = False
        Me.expDatosEmpInstaladora.ShowIcon = True
        Me.expDatosEmpInstaladora.Size = New System.Drawing.Size(463, 392)
        Me.expDatosEmpInstaladora.TabIndex = 2
        Me.expDatosEmpInstaladora.Text = "Datos de la empresa instaladora"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnExaminar)
        Me.Panel1.Controls.Add(Me.txtLogo)
        Me.Panel1.Controls.Add(Me.lblLogo)
        Me.Panel1.Controls.Add(Me.TxtUrl)
        Me.Panel1.Controls.Add(Me.lblPagWeb)
        Me.Panel1.Controls.Add(Me.lblEmail)
        Me.Panel1.Controls.Add(Me.txtEmail)
        Me.Panel1.Controls.Add(Me.txtFax)
        Me.Panel1.Controls.Add(Me.txtTelefono)
        Me.Panel1.Controls.Add(Me.lblFax)
        Me.Panel1.Controls.Add(Me.lblTelef)
        Me.Panel1.Controls.Add(Me.txtDireccion)
        Me.Panel1.Controls.Add(Me.txtNombre)
        Me.Panel1.Controls.Add(Me.lblDireccion)
        Me.Panel1.Controls.Add(Me.lblRazonSoc)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 28)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(463, 392)
        Me.Panel1.TabIndex = 0
        '
        'btnExaminar
        '
        Me.btnExaminar.FlatAppearance.BorderSize = 0
        Me.btnExaminar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.LightGray
        Me.btnExaminar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gainsboro
        Me.btnExaminar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExaminar.Location = New System.Drawing.Point(396, 317)
        Me.btnExaminar.Name = "btnExaminar"
        Me.btnExaminar.Size = New System.Drawing.Size(35, 24)
        Me.btnExaminar.TabIndex = 16
        Me.btnExaminar.Text = "..."
        Me.btnExaminar.UseVisualStyleBackColor = True
        '
        'txtLogo
        '
        Me.txtLogo.Location = New System.Drawing.Point(162, 316)
        Me.txtLogo.Name = "txtLogo"
        Me.txtLogo.Size = New System.Drawing.Size(228, 25)
        Me.txtLogo.TabIndex = 15
        '
        'lblLogo
        '
        Me.lblLogo.AutoSize = True
        Me.lblLogo.Location = New System.Drawing.Point(14, 317)
        Me.lblLogo.Name = "lblLogo"
        Me.lblLogo.Size = New System.Drawing.Size(41, 17)
        Me.lblLogo.TabIndex = 14
        Me.lblLogo.Text = "Logo:"
        '
        'TxtUrl
        '
        Me.TxtUrl.Location = New System.Drawing.Point(162, 285)
        Me.TxtUrl.Name = "TxtUrl"
        Me.TxtUrl.Size = New System.Drawing.Size(270, 25)
        Me.TxtUrl.TabIndex = 13
        '
        'lblPagWeb
        '
        Me.lblPagWeb.AutoSize = True
        Me.lblPagWeb.Location = New System.Drawing.Point(14, 286)
        Me.lblPagWeb.Name = "lblPagWeb"
        Me.lblPagWeb.Size = New System.Drawing.Size(59, 17)
        Me.lblPagWeb.TabIndex = 12
        Me.lblPagWeb.Text = "Web Url:"
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Location = New System.Drawing.Point(14, 255)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(120, 17)
        Me.lblEmail.TabIndex = 11
        Me.lblEmail.Text = "Correo electrónico:"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(162, 254)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(270, 25)
        Me.txtEmail.TabIndex = 10
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(162, 223)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(269, 25)
        Me.txtFax.TabIndex = 9
        '
        'txtTelefono
        '
        Me.txtTelefono.Location = New System.Drawing.Point(162, 192)
        Me.txtTelefono.Name = "txtTelefono"
        Me.txtTelefono.Size = New System.Drawing.Size(269, 25)
        Me.txtTelefono.TabIndex = 8
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.Location = New System.Drawing.Point(14, 226)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(30, 17)
        Me.lblFax.TabIndex = 7
        Me.lblFax.Text = "Fax:"
        '
        'lblTelef
        '
        Me.lblTelef.AutoSize = True
        Me.lblTelef.Location = New System.Drawing.Point(14, 195)
        Me.lblTelef.Name = "lblTelef"
        Me.lblTelef.Size = New System.Drawing.Size(62, 17)
        Me.lblTelef.TabIndex = 6
        Me.lblTelef.Text = "Teléfono:"
        '
        'txtDireccion
        '
        Me.txtDireccion.Location = New System.Drawing.Point(162, 71)
        Me.txtDireccion.Multiline = True
        Me.txtDireccion.Name = "txtDireccion"
        Me.txtDireccion.Size = New System.Drawing.Size(270, 115)
        Me.txtDireccion.TabIndex = 5
        '
        'txtNombre
        '
        Me.txtNombre.Location = New System.Drawing.Point(17, 37)
        Me.txtNombre.Name = "txtNombre"
        Me.txtNombre.Size = New System.Drawing.Size(414, 25)
        Me.txtNombre.TabIndex = 4
        '
        'lblDireccion
        '
        Me.lblDireccion.AutoSize = True
        Me.lblDireccion.Location = New System.Drawing.Point(14, 74)
        Me.lblDireccion.Name = "lblDireccion"
        Me.lblDireccion.Size = New System.Drawing.Size(65, 17)
        Me.lblDireccion.TabIndex = 2
        Me.lblDireccion.Text = "Dirección:"
        '
        'lblRazonSoc
        '
        Me.lblRazonSoc.AutoSize = True
        Me.lblRazonSoc.Location = New System.Drawing.Point(14, 17)
        Me.lblRazonSoc.Name = "lblRazonSoc"
        Me.lblRazonSoc.Size = New System.Drawing.Size(85, 17)
        Me.lblRazonSoc.TabIndex = 1
        Me.lblRazonSoc.Text = "Razón Social:"
        '
        'frmInfoEmpresa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(471, 549)
        Me.Controls.Add(Me.expDatosEmpInstaladora)
        Me.Controls.Add(Me.rtab)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.Name = "frmInfoEmpresa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Datos de la empresa"
        Me.rtab.ResumeLayout(False)
        Me.rtabAcciones.ResumeLayout(False)
        Me.rpanelDatos.ResumeLayout(False)
        Me.rpanelSalir.ResumeLayout(False)
        Me.expDatosEmpInstaladora.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rtab As Cynovan.UIControls.Ribbon
    Friend WithEvents rtabAcciones As Cynovan.UIControls.RibbonTabpage
    Friend WithEvents rpanelSalir As Cynovan.UIControls.RibbonPanel
    Friend WithEvents btnSalir As Cynovan.UIControls.RibbonButton
    Friend WithEvents expDatosEmpInstaladora As Cynovan.UIControls.Expander
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblRazonSoc As System.Windows.Forms.Label
    Friend WithEvents txtDireccion As System.Windows.Forms.TextBox
    Friend WithEvents txtNombre As System.Windows.Forms.TextBox
    Friend WithEvents lblDireccion As System.Windows.Forms.Label
    Friend WithEvents TxtUrl As System.Windows.Forms.TextBox
    Friend WithEvents lblPagWeb As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents txtTelefono As System.Windows.Forms.TextBox
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents lblTelef As System.Windows.Forms.Label
    Friend WithEvents btnExaminar As System.Windows.Forms.Button
    Friend WithEvents txtLogo As System.Windows.Forms.TextBox
    Friend WithEvents lblLogo As System.Windows.Forms.Label
    Friend WithEvents rpanelDatos As Cynovan.UIControls.RibbonPanel
    Friend WithEvents btnGuardar As Cynovan.UIControls.RibbonButton
End Class
