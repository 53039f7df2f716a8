<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDatosInf
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDatosInf))
        Me.expDatosEmpInstaladora = New Cynovan.UIControls.Expander()
        Me.lblObservaciones = New System.Windows.Forms.Label()
        Me.txtObservaciones = New System.Windows.Forms.TextBox()
        Me.lblDiamCable = New System.Windows.Forms.Label()
        Me.txtDiametroCable = New System.Windows.Forms.TextBox()
        Me.txtMontador = New System.Windows.Forms.TextBox()
        Me.lblMontador = New System.Windows.Forms.Label()
        Me.lblTipoSensor = New System.Windows.Forms.Label()
        Me.txtTipoSensor = New System.Windows.Forms.TextBox()
        Me.txtNumCables = New System.Windows.Forms.TextBox()
        Me.lblPesoCabina = New System.Windows.Forms.Label()
        Me.lblPesoCarga = New System.Windows.Forms.Label()
        Me.txtPesoCarga = New System.Windows.Forms.TextBox()
        Me.lblNumCables = New System.Windows.Forms.Label()
        Me.txtPesoCabina = New System.Windows.Forms.TextBox()
        Me.lblContacto = New System.Windows.Forms.Label()
        Me.txtContacto = New System.Windows.Forms.TextBox()
        Me.lblPais = New System.Windows.Forms.Label()
        Me.txtPais = New System.Windows.Forms.TextBox()
        Me.lblCiudad = New System.Windows.Forms.Label()
        Me.txtCiudad = New System.Windows.Forms.TextBox()
        Me.lblProvincia = New System.Windows.Forms.Label()
        Me.txtProvincia = New System.Windows.Forms.TextBox()
        Me.lblIdAscensor = New System.Windows.Forms.Label()
        Me.txtIdAscensor = New System.Windows.Forms.TextBox()
        Me.lblDireccion = New System.Windows.Forms.Label()
        Me.txtDireccion = New System.Windows.Forms.TextBox()
        Me.Ribbon1 = New Cynovan.UIControls.Ribbon()
        Me.rtabAcciones = New Cynovan.UIControls.RibbonTabpage()
        Me.rpanelInforme = New Cynovan.UIControls.RibbonPanel()
        Me.btnCrearInforme = New Cynovan.UIControls.RibbonButton()
        Me.btnGuardar = New Cynovan.UIControls.RibbonButton()
        Me.rpanelSalir = New Cynovan.UIControls.RibbonPanel()
        Me.btnSalir = New Cynovan.UIControls.RibbonButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.expDatosEmpInstaladora.SuspendLayout()
        Me.Ribbon1.SuspendLayout()
        Me.rtabAcciones.SuspendLayout()
        Me.rpanelInforme.SuspendLayout()
        Me.rpanelSalir.SuspendLayout()
        Me.SuspendLayout()
        '
        'expDatosEmpInstaladora
        '
        Me.expDatosEmpInstaladora.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.expDatosEmpInstaladora.BorderWidth = 1
        Me.expDatosEmpInstaladora.Controls.Add(Me.lblObservaciones)
        Me.expDatosEmpInstaladora.Controls.Add(Me.txtObservaciones)
        Me.expDatosEmpInstaladora.Controls.Add(Me.lblDiamCable)
        Me.expDatosEmpInstaladora.Controls.Add(Me.txtDiametroCable)
        Me.expDatosEmpInstaladora.Controls.Add(Me.txtMontador)
        Me.expDatosEmpInstaladora.Controls.Add(Me.lblMontador)
        Me.expDatosEmpInstaladora.Controls.Add(Me.lblTipoSensor)
        Me.expDatosEmpInstaladora.Controls.Add(Me.txtTipoSensor)
        Me.expDatosEmpInstaladora.Controls.Add(Me.txtNumCables)
        Me.expDatosEmpInstaladora.Controls.Add(Me.lblPesoCabina)
        Me.expDatosEmpInstaladora.Controls.Add(Me.lblPesoCarga)
        Me.expDatosEmpInstaladora.Controls.Add(Me.txtPesoCarga)
        Me.expDatosEmpInstaladora.Controls.Add(Me.lblNumCables)
        Me.expDatosEmpInstaladora.Controls.Add(Me.txtPesoCabina)
        Me.expDatosEmpInstaladora.Controls.Add(Me.lblContacto)
        Me.expDatosEmpInstaladora.Controls.Add(Me.txtContacto)
        Me.expDatosEmpInstaladora.Controls.Add(Me.lblPais)
        Me.expDatosEmpInstaladora.Controls.Add(Me.txtPais)
        Me.expDatosEmpInstaladora.Controls.Add(Me.lblCiudad)
        Me.expDatosEmpInstaladora.Controls.Add(Me.txtCiudad)
        Me.expDatosEmpInstaladora.Controls.Add(Me.lblProvincia)
        Me.expDatosEmpInstaladora.Controls.Add(Me.txtProvincia)
        Me.expDatosEmpInstaladora.Controls.Add(Me.lblIdAscensor)
        Me.expDatosEmpInstaladora.Controls.Add(Me.txtIdAscensor)
        Me.expDatosEmpInstaladora.Controls.Add(Me.lblDireccion)
        Me.expDatosEmpInstaladora.Controls.Add(Me.txtDireccion)
        Me.expDatosEmpInstaladora.Cursor = System.Windows.Forms.Cursors.Default
        Me.expDatosEmpInstaladora.ExpandedHeight = 378
        Me.expDatosEmpInstaladora.ExpanderTitle = "titulo"
        Me.expDatosEmpInstaladora.ExpanderTitleLeftMargin = 10
        Me.expDatosEmpInstaladora.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.expDatosEmpInstaladora.HeaderFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic)
        Me.expDatosEmpInstaladora.HeaderHeight = 26
        Me.expDatosEmpInstaladora.HeaderTitleForeColor = System.Drawing.SystemColors.ControlText
        Me.expDatosEmpInstaladora.Icon = Nothing
        Me.expDatosEmpInstaladora.Location = New System.Drawing.Point(12, 174)
        Me.expDatosEmpInstaladora.Name = "expDatosEmpInstaladora"
        Me.expDatosEmpInstaladora.ShowButton = False
        Me.expDatosEmpInstaladora.ShowIcon = True
        Me.expDatosEmpInstaladora.Size = New System.Drawing.Size(740, 378)
        Me.expDatosEmpInstaladora.TabIndex = 4
        Me.expDatosEmpInstaladora.Text = "Descripción del ascensor"
        '
        'lblObservaciones
        '
        Me.lblObservaciones.AutoSize = True
        Me.lblObservaciones.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblObservaciones.Location = New System.Drawing.Point(20, 267)
        Me.lblObservaciones.Name = "lblObservaciones"
        Me.lblObservaciones.Size = New System.Drawing.Size(97, 17)
        Me.lblObservaciones.TabIndex = 201
        Me.lblObservaciones.Text = "Observaciones:"
        '
        'txtObservaciones
        '
        Me.txtObservaciones.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtObservaciones.ForeColor = System.Drawing.Color.Black
        Me.txtObservaciones.Location = New System.Drawing.Point(156, 264)
        Me.txtObservaciones.MaxLength = 200
        Me.txtObservaciones.Multiline = True
        Me.txtObservaciones.Name = "txtObservaciones"
        Me.txtObservaciones.Size = New System.Drawing.Size(559, 74)
        Me.txtObservaciones.TabIndex = 13
        Me.txtObservaciones.Text = "-"
        '
        'lblDiamCable
        '
        Me.lblDiamCable.AutoSize = True
        Me.lblDiamCable.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblDiamCable.Location = New System.Drawing.Point(382, 207)
        Me.lblDiamCable.Name = "lblDiamCable"
        Me.lblDiamCable.Size = New System.Drawing.Size(122, 17)
        Me.lblDiamCable.TabIndex = 200
        Me.lblDiamCable.Text = "Diámetro del cable:"
        '
        'txtDiametroCable
        '
        Me.txtDiametroCable.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtDiametroCable.ForeColor = System.Drawing.Color.Black
        Me.txtDiametroCable.Location = New System.Drawing.Point(515, 202)
        Me.txtDiametroCable.Name = "txtDiametroCable"
        Me.txtDiametroCable.Size = New System.Drawing.Size(200, 25)
        Me.txtDiametroCable.TabIndex = 10
        Me.txtDiametroCable.Text = "-"
        '
        'txtMontador
        '
        Me.txtMontador.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtMontador.ForeColor = System.Drawing.Color.Black
        Me.txtMontador.Location = New System.Drawing.Point(515, 233)
        Me.txtMontador.Name = "txtMontador"
        Me.txtMontador.Size = New System.Drawing.Size(200, 25)
        Me.txtMontador.TabIndex = 12
        Me.txtMontador.Text = "-"
        '
        'lblMontador
        '
        Me.lblMontador.AutoSize = True
        Me.lblMontador.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblMontador.Location = New System.Drawing.Point(382, 236)
        Me.lblMontador.Name = "lblMontador"
        Me.lblMontador.Size = New System.Drawing.Size(70, 17)
        Me.lblMontador.TabIndex = 199
        Me.lblMontador.Text = "Montador:"
        '
        'lblTipoSensor
        '
        Me.lblTipoSensor.AutoSize = True
        Me.lblTipoSensor.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblTipoSensor.Location = New System.Drawing.Point(20, 236)
        Me.lblTipoSensor.Name = "lblTipoSensor"
        Me.lblTipoSensor.Size = New System.Drawing.Size(99, 17)
        Me.lblTipoSensor.TabIndex = 198
        Me.lblTipoSensor.Text = "Tipo de sensor:"
        '
        'txtTipoSensor
        '
        Me.txtTipoSensor.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtTipoSensor.ForeColor = System.Drawing.Color.Black
        Me.txtTipoSensor.Location = New System.Drawing.Point(156, 233)
        Me.txtTipoSensor.Name = "txtTipoSensor"
        Me.txtTipoSensor.Size = New System.Drawing.Size(200, 25)
        Me.txtTipoSensor.TabIndex = 11
        Me.txtTipoSensor.Text = "-"
        '
        'txtNumCables
        '
        Me.txtNumCables.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtNumCables.ForeColor = System.Drawing.Color.Black
        Me.txtNumCables.Location = New System.Drawing.Point(515, 171)
        Me.txtNumCables.Name = "txtNumCables"
        Me.txtNumCables.Size = New System.Drawing.Size(200, 25)
        Me.txtNumCables.TabIndex = 8
        Me.txtNumCables.Text = "-"
        '
        'lblPesoCabina
        '
        Me.lblPesoCabina.AutoSize = True
        Me.lblPesoCabina.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblPesoCabina.Location = New System.Drawing.Point(20, 174)
        Me.lblPesoCabina.Name = "lblPesoCabina"
        Me.lblPesoCabina.Size = New System.Drawing.Size(100, 17)
        Me.lblPesoCabina.TabIndex = 197
        Me.lblPesoCabina.Text = "Peso de cabina:"
        '
        'lblPesoCarga
        '
        Me.lblPesoCarga.AutoSize = True
        Me.lblPesoCarga.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblPesoCarga.Location = New System.Drawing.Point(20, 205)
        Me.lblPesoCarga.Name = "lblPesoCarga"
        Me.lblPesoCarga.Size = New System.Drawing.Size(95, 17)
        Me.lblPesoCarga.TabIndex = 196
        Me.lblPesoCarga.Text = "Peso de carga:"
        '
        'txtPesoCarga
        '
        Me.txtPesoCarga.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtPesoCarga.ForeColor = System.Drawing.Color.Black
        Me.txtPesoCarga.Location = New System.Drawing.Point(156, 202)
        Me.txtPesoCarga.Name = "txtPesoCarga"
        Me.txtPesoCarga.Size = New System.Drawing.Size(200, 25)
        Me.txtPesoCarga.TabIndex = 9
        Me.txtPesoCarga.Text = "-"
        '
        'lblNumCables
        '
        Me.lblNumCables.AutoSize = True
        Me.lblNumCables.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblNumCables.Location = New System.Drawing.Point(382, 174)
        Me.lblNumCables.Name = "lblNumCables"
        Me.lblNumCables.Size = New System.Drawing.Size(119, 17)
        Me.lblNumCables.TabIndex = 195
        Me.lblNumCables.Text = "Número de cables:"
        '
        'txtPesoCabina
        '
        Me.txtPesoCabina.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtPesoCabina.ForeColor = System.Drawing.Color.Black
        Me.txtPesoCabina.Location = New System.Drawing.Point(156, 171)
        Me.txtPesoCabina.Name = "txtPesoCabina"
        Me.txtPesoCabina.Size = New System.Drawing.Size(200, 25)
        Me.txtPesoCabina.TabIndex = 7
        Me.txtPesoCabina.Text = "-"
        '
        'lblContacto
        '
        Me.lblContacto.AutoSize = True
        Me.lblContacto.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblContacto.Location = New System.Drawing.Point(382, 50)
        Me.lblContacto.Name = "lblContacto"
        Me.lblContacto.Size = New System.Drawing.Size(63, 17)
        Me.lblContacto.TabIndex = 194
        Me.lblContacto.Text = "Contacto:"
        '
        'txtContacto
        '
        Me.txtContacto.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtContacto.ForeColor = System.Drawing.Color.Black
        Me.txtContacto.Location = New System.Drawing.Point(515, 47)
        Me.txtContacto.Name = "txtContacto"
        Me.txtContacto.Size = New System.Drawing.Size(200, 25)
        Me.txtContacto.TabIndex = 2
        Me.txtContacto.Text = "-"
        '
        'lblPais
        '
        Me.lblPais.AutoSize = True
        Me.lblPais.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblPais.Location = New System.Drawing.Point(382, 143)
        Me.lblPais.Name = "lblPais"
        Me.lblPais.Size = New System.Drawing.Size(34, 17)
        Me.lblPais.TabIndex = 193
        Me.lblPais.Text = "País:"
        '
        'txtPais
        '
        Me.txtPais.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtPais.ForeColor = System.Drawing.Color.Black
        Me.txtPais.Location = New System.Drawing.Point(515, 140)
        Me.txtPais.Name = "txtPais"
        Me.txtPais.Size = New System.Drawing.Size(200, 25)
        Me.txtPais.TabIndex = 6
        Me.txtPais.Text = "-"
        '
        'lblCiudad
        '
        Me.lblCiudad.AutoSize = True
        Me.lblCiudad.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblCiudad.Location = New System.Drawing.Point(382, 81)
        Me.lblCiudad.Name = "lblCiudad"
        Me.lblCiudad.Size = New System.Drawing.Size(52, 17)
        Me.lblCiudad.TabIndex = 192
        Me.lblCiudad.Text = "Ciudad:"
        '
        'txtCiudad
        '
        Me.txtCiudad.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtCiudad.ForeColor = System.Drawing.Color.Black
        Me.txtCiudad.Location = New System.Drawing.Point(515, 78)
        Me.txtCiudad.Name = "txtCiudad"
        Me.txtCiudad.Size = New System.Drawing.Size(200, 25)
        Me.txtCiudad.TabIndex = 4
        Me.txtCiudad.Text = "-"
        '
        'lblProvincia
        '
        Me.lblProvincia.AutoSize = True
        Me.lblProvincia.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblProvincia.Location = New System.Drawing.Point(382, 112)
        Me.lblProvincia.Name = "lblProvincia"
        Me.lblProvincia.Size = New System.Drawing.Size(63, 17)
        Me.lblProvincia.TabIndex = 191
        Me.lblProvincia.Text = "Provincia:"
        '
        'txtProvincia
        '
        Me.txtProvincia.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtProvincia.ForeColor = System.Drawing.Color.Black
        Me.txtProvincia.Location = New System.Drawing.Point(515, 109)
        Me.txtProvincia.Name = "txtProvincia"
        Me.txtProvincia.Size = New System.Drawing.Size(200, 25)
        Me.txtProvincia.TabIndex = 5
        Me.txtProvincia.Text = "-"
        '
        'lblIdAscensor
        '
        Me.lblIdAscensor.AutoSize = True
        Me.lblIdAscensor.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblIdAscensor.Location = New System.Drawing.Point(20, 50)
        Me.lblIdAscensor.Name = "lblIdAscensor"
        Me.lblIdAscensor.Size = New System.Drawing.Size(28, 17)
        Me.lblIdAscensor.TabIndex = 190
        Me.lblIdAscensor.Text = "CIF:"
        '
        'txtIdAscensor
        '
        Me.txtIdAscensor.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtIdAscensor.ForeColor = System.Drawing.Color.Black
        Me.txtIdAscensor.Location = New System.Drawing.Point(156, 47)
        Me.txtIdAscensor.Name = "txtIdAscensor"
        Me.txtIdAscensor.Size = New System.Drawing.Size(200, 25)
        Me.txtIdAscensor.TabIndex = 1
        Me.txtIdAscensor.Text = "-"
        '
        'lblDireccion
        '
        Me.lblDireccion.AutoSize = True
        Me.lblDireccion.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblDireccion.Location = New System.Drawing.Point(20, 81)
        Me.lblDireccion.Name = "lblDireccion"
        Me.lblDireccion.Size = New System.Drawing.Size(65, 17)
        Me.lblDireccion.TabIndex = 189
        Me.lblDireccion.Text = "Dirección:"
        '
        'txtDireccion
        '
        Me.txtDireccion.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtDireccion.ForeColor = System.Drawing.Color.Black
        Me.txtDireccion.Location = New System.Drawing.Point(156, 78)
        Me.txtDireccion.MaxLength = 150
        Me.txtDireccion.Multiline = True
        Me.txtDireccion.Name = "txtDireccion"
        Me.txtDireccion.Size = New System.Drawing.Size(200, 87)
        Me.txtDireccion.TabIndex = 3
        Me.txtDireccion.Text = "-"
        '
        'Ribbon1
        '
        Me.Ribbon1.Controls.Add(Me.rtabAcciones)
        Me.Ribbon1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ribbon1.FirstTabMargin = 0
        Me.Ribbon1.Location = New System.Drawing.Point(0, 10)
        Me.Ribbon1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Ribbon1.Name = "Ribbon1"
        Me.Ribbon1.Padding = New System.Windows.Forms.Padding(3, 10, 3, 4)
        Me.Ribbon1.Size = New System.Drawing.Size(761, 152)
        Me.Ribbon1.TabIndex = 3
        Me.Ribbon1.Text = "Ribbon1"
        '
        'rtabAcciones
        '
        Me.rtabAcciones.BackColor = System.Drawing.Color.White
        Me.rtabAcciones.Controls.Add(Me.rpanelInforme)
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
        'rpanelInforme
        '
        Me.rpanelInforme.BigButtonWidth = 85
        Me.rpanelInforme.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rpanelInforme.Controls.Add(Me.btnCrearInforme)
        Me.rpanelInforme.Controls.Add(Me.btnGuardar)
        Me.rpanelInforme.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.rpanelInforme.Name = "rpanelInforme"
        Me.rpanelInforme.TabIndex = 2
        Me.rpanelInforme.Text = "Informe"
        '
        'btnCrearInforme
        '
        Me.btnCrearInforme.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCrearInforme.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnCrearInforme.ForeColor = System.Drawing.Color.Black
        Me.btnCrearInforme.Image = My.Resources.Resources.linedpaperplus32
        Me.btnCrearInforme.ImageSize = 40
        Me.btnCrearInforme.ImageTopMargin = 10
        Me.btnCrearInforme.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnCrearInforme.Name = "btnCrearInforme"
        Me.btnCrearInforme.RibbonButtonIndex = 0
        Me.btnCrearInforme.TabIndex = 3
        Me.btnCrearInforme.Text = "Generar informe"
        Me.btnCrearInforme.TextTopMargin = 5
        '
        'btnGuardar
        '
        Me.btnGuardar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGuardar.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnGuardar.ForeColor = System.Drawing.Color.Black
        Me.btnGuardar.Image = My.Resources.Resources.linedpapercheck32
        Me.btnGuardar.ImageSize = 40
        Me.btnGuardar.ImageTopMargin = 10
        Me.btnGuardar.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnGuardar.Name = "btnGuardar"
        Me.btnGuardar.RibbonButtonIndex = 1
        Me.btnGuardar.TabIndex = 2
        Me.btnGuardar.Text = "Guardar"
        Me.btnGuardar.TextTopMargin = 5
        '
        'rpanelSalir
        '
        Me.rpanelSalir.BigButtonWidth = 75
        Me.rpanelSalir.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rpanelSalir.Controls.Add(Me.btnSalir)
        Me.rpanelSalir.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.rpanelSalir.Name = "rpanelSalir"
        Me.rpanelSalir.TabIndex = 1
        Me.rpanelSalir.Text = "Opciones"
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
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(761, 10)
        Me.Panel2.TabIndex = 5
        '
        'frmDatosInf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(761, 535)
        Me.Controls.Add(Me.expDatosEmpInstaladora)
        Me.Controls.Add(Me.Ribbon1)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmDatosInf"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Datos del informe"
        Me.expDatosEmpInstaladora.ResumeLayout(False)
        Me.expDatosEmpInstaladora.PerformLayout()
        Me.Ribbon1.ResumeLayout(False)
        Me.rtabAcciones.ResumeLayout(False)
        Me.rpanelInforme.ResumeLayout(False)
        Me.rpanelSalir.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents expDatosEmpInstaladora As Cynovan.UIControls.Expander
    Friend WithEvents Ribbon1 As Cynovan.UIControls.Ribbon
    Friend WithEvents rtabAcciones As Cynovan.UIControls.RibbonTabpage
    Friend WithEvents rpanelSalir As Cynovan.UIControls.RibbonPanel
    Friend WithEvents btnSalir As Cynovan.UIControls.RibbonButton
    Friend WithEvents rpanelInforme As Cynovan.UIControls.RibbonPanel
    Friend WithEvents btnGuardar As Cynovan.UIControls.RibbonButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblObservaciones As System.Windows.Forms.Label
    Friend WithEvents txtObservaciones As System.Windows.Forms.TextBox
    Friend WithEvents lblDiamCable As System.Windows.Forms.Label
    Friend WithEvents txtDiametroCable As System.Windows.Forms.TextBox
    Friend WithEvents txtMontador As System.Windows.Forms.TextBox
    Friend WithEvents lblMontador As System.Windows.Forms.Label
    Friend WithEvents lblTipoSensor As System.Windows.Forms.Label
    Friend WithEvents txtTipoSensor As System.Windows.Forms.TextBox
    Friend WithEvents txtNumCables As System.Windows.Forms.TextBox
    Friend WithEvents lblPesoCabina As System.Windows.Forms.Label
    Friend WithEvents lblPesoCarga As System.Windows.Forms.Label
    Friend WithEvents txtPesoCarga As System.Windows.Forms.TextBox
    Friend WithEvents lblNumCables As System.Windows.Forms.Label
    Friend WithEvents txtPesoCabina As System.Windows.Forms.TextBox
    Friend WithEvents lblContacto As System.Windows.Forms.Label
    Friend WithEvents txtContacto As System.Windows.Forms.TextBox
    Friend WithEvents lblPais As System.Windows.Forms.Label
    Friend WithEvents txtPais As System.Windows.Forms.TextBox
    Friend WithEvents lblCiudad As System.Windows.Forms.Label
    Friend WithEvents txtCiudad As System.Windows.Forms.TextBox
    Friend WithEvents lblProvincia As System.Windows.Forms.Label
    Friend WithEvents txtProvincia As System.Windows.Forms.TextBox
    Friend WithEvents lblIdAscensor As System.Windows.Forms.Label
    Friend WithEvents txtIdAscensor As System.Windows.Forms.TextBox
    Friend WithEvents lblDireccion As System.Windows.Forms.Label
    Friend WithEvents txtDireccion As System.Windows.Forms.TextBox
    Friend WithEvents btnCrearInforme As Cynovan.UIControls.RibbonButton
End Class
