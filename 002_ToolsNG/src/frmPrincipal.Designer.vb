<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrincipal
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrincipal))
        Me.panelSuperior = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.statusBar = New System.Windows.Forms.StatusStrip()
        Me.tsBtn = New System.Windows.Forms.ToolStripSplitButton()
        Me.tslblCantTrEtiq = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tslblCantTrRx = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tslblTiempoConex = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tslblTiempo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.lblNombreCynovan = New System.Windows.Forms.Label()
        Me.panelContenido = New System.Windows.Forms.Panel()
        Me.expSensores = New ToolsNG.ESensores()
        Me.expCanMCE = New ToolsNG.ECanMCE()
        Me.expCan = New ToolsNG.ECan()
        Me.expCadHold = New ToolsNG.ECadenaHold()
        Me.expPesaje = New ToolsNG.EPesaje()
        Me.expInfoAdic = New ToolsNG.EInfoAd()
        Me.panelContenedor = New System.Windows.Forms.Panel()
        Me.panelSepCabecera = New Cynovan.UIControls.Panel()
        Me.expInfo = New ToolsNG.EInfo()
        Me.expAdv = New ToolsNG.EAdvertencias()
        Me.expError = New ToolsNG.EError()
        Me.ribbon = New Cynovan.UIControls.Ribbon()
        Me.tabPage = New Cynovan.UIControls.RibbonTabpage()
        Me.rpanelInformes = New Cynovan.UIControls.RibbonPanel()
        Me.btnCrearInf = New Cynovan.UIControls.RibbonButton()
        Me.btnReset = New Cynovan.UIControls.RibbonButton()
        Me.rpanelEquipo = New Cynovan.UIControls.RibbonPanel()
        Me.btnClearAvg = New Cynovan.UIControls.RibbonButton()
        Me.btnSincronizar = New Cynovan.UIControls.RibbonButton()
        Me.btnIref = New Cynovan.UIControls.RibbonButton()
        Me.btnCero = New Cynovan.UIControls.RibbonButton()
        Me.btnLoad = New Cynovan.UIControls.RibbonButton()
        Me.btnAsistenteCadena = New Cynovan.UIControls.RibbonButton()
        Me.btnAjusteSensores = New Cynovan.UIControls.RibbonButton()
        Me.btnFabrica = New Cynovan.UIControls.RibbonButton()
        Me.rpanelAjustes = New Cynovan.UIControls.RibbonPanel()
        Me.btnCerrar = New Cynovan.UIControls.RibbonButton()
        Me.btnCambiarIdioma = New Cynovan.UIControls.RibbonButton()
        Me.btnDatosEmpresa = New Cynovan.UIControls.RibbonButton()
        Me.panelIdioma = New Cynovan.UIControls.Panel()
        Me.pboxClose = New System.Windows.Forms.PictureBox()
        Me.lblIdiomasDisponibles = New System.Windows.Forms.Label()
        Me.cboxIdioma = New System.Windows.Forms.ComboBox()
        Me.panelDerecho = New Cynovan.UIControls.Panel()
        Me.EDisplay1 = New ToolsNG.EDisplay()
        Me.ECinta1 = New ToolsNG.ECinta()
        Me.expPesoCabina = New ToolsNG.EPesoCabina()
        Me.expAjSensores = New ToolsNG.ETipoSensor()
        Me.expSalidaAnalog = New ToolsNG.ESalidaAnalogica()
        Me.expHold = New ToolsNG.EHold()
        Me.expTipoSensorMCE = New ToolsNG.ETipoSensorMCE()
        Me.expDisplayCab = New ToolsNG.EDisplayCabina()
        Me.expAlarmas = New ToolsNG.EAlarmas()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblEmpresa = New System.Windows.Forms.Label()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.panelSeparador = New System.Windows.Forms.Panel()
        Me.statusBar.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.panelContenido.SuspendLayout()
        Me.panelContenedor.SuspendLayout()
        Me.ribbon.SuspendLayout()
        Me.tabPage.SuspendLayout()
        Me.rpanelInformes.SuspendLayout()
        Me.rpanelEquipo.SuspendLayout()
        Me.rpanelAjustes.SuspendLayout()
        Me.panelIdioma.SuspendLayout()
        CType(Me.pboxClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelDerecho.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panelSuperior
        '
        Me.panelSuperior.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelSuperior.Location = New System.Drawing.Point(0, 0)
        Me.panelSuperior.Name = "panelSuperior"
        Me.panelSuperior.Size = New System.Drawing.Size(1298, 4)
        Me.panelSuperior.TabIndex = 0
        '
        'Panel6
        '
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(200, 100)
        Me.Panel6.TabIndex = 0
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(38, 51)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(72, 17)
        Me.Label36.TabIndex = 72
        Me.Label36.Text = "Peso Total:"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(37, 138)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(130, 17)
        Me.Label28.TabIndex = 66
        Me.Label28.Text = "Max. Desviación ( - ):"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(38, 167)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(101, 17)
        Me.Label31.TabIndex = 63
        Me.Label31.Text = "Desv. Permitida:"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(38, 109)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(126, 17)
        Me.Label30.TabIndex = 58
        Me.Label30.Text = "Max. Desviación (+):"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(38, 80)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(81, 17)
        Me.Label29.TabIndex = 57
        Me.Label29.Text = "Peso Medio:"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(37, 22)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(102, 17)
        Me.Label25.TabIndex = 55
        Me.Label25.Text = "Nº de sensores:"
        '
        'statusBar
        '
        Me.statusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtn, Me.tslblCantTrEtiq, Me.tslblCantTrRx, Me.tslblTiempoConex, Me.tslblTiempo})
        Me.statusBar.Location = New System.Drawing.Point(0, 873)
        Me.statusBar.Name = "statusBar"
        Me.statusBar.Size = New System.Drawing.Size(1298, 22)
        Me.statusBar.TabIndex = 8
        Me.statusBar.Text = "StatusStrip1"
        '
        'tsBtn
        '
        Me.tsBtn.DropDownButtonWidth = 0
        Me.tsBtn.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.tsBtn.ForeColor = System.Drawing.Color.DimGray
        Me.tsBtn.Image = CType(resources.GetObject("tsBtn.Image"), System.Drawing.Image)
        Me.tsBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtn.Name = "tsBtn"
        Me.tsBtn.Size = New System.Drawing.Size(97, 20)
        Me.tsBtn.Text = "Conectado a "
        '
        'tslblCantTrEtiq
        '
        Me.tslblCantTrEtiq.BackColor = System.Drawing.Color.Transparent
        Me.tslblCantTrEtiq.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.tslblCantTrEtiq.ForeColor = System.Drawing.Color.DimGray
        Me.tslblCantTrEtiq.Name = "tslblCantTrEtiq"
        Me.tslblCantTrEtiq.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.tslblCantTrEtiq.Size = New System.Drawing.Size(1023, 17)
        Me.tslblCantTrEtiq.Spring = True
        Me.tslblCantTrEtiq.Text = "Tramas recibidas:"
        Me.tslblCantTrEtiq.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tslblCantTrRx
        '
        Me.tslblCantTrRx.BackColor = System.Drawing.Color.Transparent
        Me.tslblCantTrRx.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.tslblCantTrRx.ForeColor = System.Drawing.Color.DimGray
        Me.tslblCantTrRx.Name = "tslblCantTrRx"
        Me.tslblCantTrRx.Size = New System.Drawing.Size(12, 17)
        Me.tslblCantTrRx.Text = "-"
        '
        'tslblTiempoConex
        '
        Me.tslblTiempoConex.BackColor = System.Drawing.Color.Transparent
        Me.tslblTiempoConex.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslblTiempoConex.ForeColor = System.Drawing.Color.DimGray
        Me.tslblTiempoConex.Name = "tslblTiempoConex"
        Me.tslblTiempoConex.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.tslblTiempoConex.Size = New System.Drawing.Size(139, 17)
        Me.tslblTiempoConex.Text = "Minutos de conexión: "
        '
        'tslblTiempo
        '
        Me.tslblTiempo.BackColor = System.Drawing.Color.Transparent
        Me.tslblTiempo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslblTiempo.ForeColor = System.Drawing.Color.DimGray
        Me.tslblTiempo.Name = "tslblTiempo"
        Me.tslblTiempo.Size = New System.Drawing.Size(12, 17)
        Me.tslblTiempo.Text = "-"
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Label27)
        Me.Panel9.Controls.Add(Me.Label26)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Location = New System.Drawing.Point(0, 29)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(286, 126)
        Me.Panel9.TabIndex = 0
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(9, 80)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(105, 17)
        Me.Label27.TabIndex = 41
        Me.Label27.Text = "Hold de llegada:"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(9, 50)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(96, 17)
        Me.Label26.TabIndex = 40
        Me.Label26.Text = "Hold de salida:"
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.Label24)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Location = New System.Drawing.Point(0, 29)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(286, 128)
        Me.Panel8.TabIndex = 0
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(9, 19)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(82, 17)
        Me.Label24.TabIndex = 18
        Me.Label24.Text = "Tipo display:"
        '
        'lblNombreCynovan
        '
        Me.lblNombreCynovan.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNombreCynovan.AutoSize = True
        Me.lblNombreCynovan.Location = New System.Drawing.Point(1113, 10)
        Me.lblNombreCynovan.Name = "lblNombreCynovan"
        Me.lblNombreCynovan.Size = New System.Drawing.Size(174, 17)
        Me.lblNombreCynovan.TabIndex = 191
        Me.lblNombreCynovan.Text = "CYNOVAN ELECTRÓNICA S.L."
        '
        'panelContenido
        '
        Me.panelContenido.AutoScroll = True
        Me.panelContenido.BackColor = System.Drawing.Color.White
        Me.panelContenido.Controls.Add(Me.expSensores)
        Me.panelContenido.Controls.Add(Me.expCanMCE)
        Me.panelContenido.Controls.Add(Me.expCan)
        Me.panelContenido.Controls.Add(Me.expCadHold)
        Me.panelContenido.Controls.Add(Me.expPesaje)
        Me.panelContenido.Controls.Add(Me.expInfoAdic)
        Me.panelContenido.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelContenido.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panelContenido.Location = New System.Drawing.Point(10, 249)
        Me.panelContenido.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.panelContenido.Name = "panelContenido"
        Me.panelContenido.Size = New System.Drawing.Size(996, 315)
        Me.panelContenido.TabIndex = 187
        '
        'expSensores
        '
        Me.expSensores.ActualizacionSolicitada = False
        Me.expSensores.BackColor = System.Drawing.Color.White
        Me.expSensores.Dock = System.Windows.Forms.DockStyle.Top
        Me.expSensores.Location = New System.Drawing.Point(0, 559)
        Me.expSensores.Name = "expSensores"
        Me.expSensores.Size = New System.Drawing.Size(979, 300)
        Me.expSensores.TabIndex = 108
        '
        'expCanMCE
        '
        Me.expCanMCE.ActualizacionSolicitada = False
        Me.expCanMCE.BackColor = System.Drawing.Color.White
        Me.expCanMCE.Dock = System.Windows.Forms.DockStyle.Top
        Me.expCanMCE.Location = New System.Drawing.Point(0, 451)
        Me.expCanMCE.Name = "expCanMCE"
        Me.expCanMCE.Size = New System.Drawing.Size(979, 108)
        Me.expCanMCE.TabIndex = 109
        Me.expCanMCE.Visible = False
        '
        'expCan
        '
        Me.expCan.ActualizacionSolicitada = False
        Me.expCan.BackColor = System.Drawing.Color.White
        Me.expCan.Dock = System.Windows.Forms.DockStyle.Top
        Me.expCan.Location = New System.Drawing.Point(0, 346)
        Me.expCan.Name = "expCan"
        Me.expCan.Size = New System.Drawing.Size(979, 105)
        Me.expCan.TabIndex = 107
        Me.expCan.Visible = False
        '
        'expCadHold
        '
        Me.expCadHold.ActualizacionSolicitada = False
        Me.expCadHold.BackColor = System.Drawing.Color.Orange
        Me.expCadHold.Dock = System.Windows.Forms.DockStyle.Top
        Me.expCadHold.Location = New System.Drawing.Point(0, 239)
        Me.expCadHold.MaximumSize = New System.Drawing.Size(0, 107)
        Me.expCadHold.Name = "expCadHold"
        Me.expCadHold.Size = New System.Drawing.Size(979, 107)
        Me.expCadHold.TabIndex = 104
        Me.expCadHold.Visible = False
        '
        'expPesaje
        '
        Me.expPesaje.ActualizacionSolicitada = False
        Me.expPesaje.BackColor = System.Drawing.Color.White
        Me.expPesaje.Dock = System.Windows.Forms.DockStyle.Top
        Me.expPesaje.Location = New System.Drawing.Point(0, 128)
        Me.expPesaje.Name = "expPesaje"
        Me.expPesaje.Size = New System.Drawing.Size(979, 111)
        Me.expPesaje.TabIndex = 103
        '
        'expInfoAdic
        '
        Me.expInfoAdic.ActualizacionSolicitada = False
        Me.expInfoAdic.BackColor = System.Drawing.Color.White
        Me.expInfoAdic.Dock = System.Windows.Forms.DockStyle.Top
        Me.expInfoAdic.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.expInfoAdic.Location = New System.Drawing.Point(0, 0)
        Me.expInfoAdic.Margin = New System.Windows.Forms.Padding(0)
        Me.expInfoAdic.Name = "expInfoAdic"
        Me.expInfoAdic.Size = New System.Drawing.Size(979, 128)
        Me.expInfoAdic.TabIndex = 106
        '
        'panelContenedor
        '
        Me.panelContenedor.BackColor = System.Drawing.Color.White
        Me.panelContenedor.Controls.Add(Me.panelContenido)
        Me.panelContenedor.Controls.Add(Me.panelSepCabecera)
        Me.panelContenedor.Controls.Add(Me.expInfo)
        Me.panelContenedor.Controls.Add(Me.expAdv)
        Me.panelContenedor.Controls.Add(Me.expError)
        Me.panelContenedor.Location = New System.Drawing.Point(0, 156)
        Me.panelContenedor.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.panelContenedor.Name = "panelContenedor"
        Me.panelContenedor.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.panelContenedor.Size = New System.Drawing.Size(1016, 564)
        Me.panelContenedor.TabIndex = 183
        '
        'panelSepCabecera
        '
        Me.panelSepCabecera.BackColor = System.Drawing.Color.Silver
        Me.panelSepCabecera.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.panelSepCabecera.BorderWidth = 1
        Me.panelSepCabecera.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelSepCabecera.Location = New System.Drawing.Point(10, 248)
        Me.panelSepCabecera.Name = "panelSepCabecera"
        Me.panelSepCabecera.Size = New System.Drawing.Size(996, 1)
        Me.panelSepCabecera.TabIndex = 198
        '
        'expInfo
        '
        Me.expInfo.ActualizacionSolicitada = False
        Me.expInfo.BackColor = System.Drawing.Color.White
        Me.expInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.expInfo.Location = New System.Drawing.Point(10, 70)
        Me.expInfo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.expInfo.Name = "expInfo"
        Me.expInfo.Size = New System.Drawing.Size(996, 178)
        Me.expInfo.TabIndex = 191
        '
        'expAdv
        '
        Me.expAdv.ActualizacionSolicitada = False
        Me.expAdv.BackColor = System.Drawing.Color.White
        Me.expAdv.Dock = System.Windows.Forms.DockStyle.Top
        Me.expAdv.Location = New System.Drawing.Point(10, 35)
        Me.expAdv.MinimumSize = New System.Drawing.Size(0, 30)
        Me.expAdv.Name = "expAdv"
        Me.expAdv.Size = New System.Drawing.Size(996, 35)
        Me.expAdv.TabIndex = 199
        Me.expAdv.Visible = False
        '
        'expError
        '
        Me.expError.ActualizacionSolicitada = False
        Me.expError.BackColor = System.Drawing.Color.White
        Me.expError.Dock = System.Windows.Forms.DockStyle.Top
        Me.expError.Location = New System.Drawing.Point(10, 0)
        Me.expError.MinimumSize = New System.Drawing.Size(0, 30)
        Me.expError.Name = "expError"
        Me.expError.Size = New System.Drawing.Size(996, 35)
        Me.expError.TabIndex = 197
        Me.expError.Visible = False
        '
        'ribbon
        '
        Me.ribbon.Controls.Add(Me.tabPage)
        Me.ribbon.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ribbon.FirstTabMargin = 0
        Me.ribbon.Location = New System.Drawing.Point(0, 4)
        Me.ribbon.Name = "ribbon"
        Me.ribbon.Size = New System.Drawing.Size(1298, 147)
        Me.ribbon.TabIndex = 191
        '
        'tabPage
        '
        Me.tabPage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabPage.BackColor = System.Drawing.Color.White
        Me.tabPage.Controls.Add(Me.rpanelInformes)
        Me.tabPage.Controls.Add(Me.rpanelEquipo)
        Me.tabPage.Controls.Add(Me.rpanelAjustes)
        Me.tabPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabPage.ForeColor = System.Drawing.Color.Black
        Me.tabPage.Location = New System.Drawing.Point(3, 38)
        Me.tabPage.Name = "tabPage"
        Me.tabPage.Size = New System.Drawing.Size(0, 0)
        Me.tabPage.TabIndex = 0
        Me.tabPage.Text = "OPCIONES"
        '
        'rpanelInformes
        '
        Me.rpanelInformes.BigButtonWidth = 90
        Me.rpanelInformes.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rpanelInformes.Controls.Add(Me.btnCrearInf)
        Me.rpanelInformes.Controls.Add(Me.btnReset)
        Me.rpanelInformes.Name = "rpanelInformes"
        Me.rpanelInformes.TabIndex = 2
        Me.rpanelInformes.Text = "Informe"
        '
        'btnCrearInf
        '
        Me.btnCrearInf.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCrearInf.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnCrearInf.ForeColor = System.Drawing.Color.Black
        Me.btnCrearInf.Image = CType(resources.GetObject("btnCrearInf.Image"), System.Drawing.Image)
        Me.btnCrearInf.ImageSize = 40
        Me.btnCrearInf.ImageTopMargin = 7
        Me.btnCrearInf.Name = "btnCrearInf"
        Me.btnCrearInf.RibbonButtonIndex = 0
        Me.btnCrearInf.TabIndex = 1
        Me.btnCrearInf.Text = "Informe"
        Me.btnCrearInf.TextTopMargin = 8
        '
        'btnReset
        '
        Me.btnReset.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnReset.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnReset.ForeColor = System.Drawing.Color.Black
        Me.btnReset.Image = CType(resources.GetObject("btnReset.Image"), System.Drawing.Image)
        Me.btnReset.ImageSize = 40
        Me.btnReset.ImageTopMargin = 7
        Me.btnReset.Name = "btnReset"
        Me.btnReset.RibbonButtonIndex = 1
        Me.btnReset.TabIndex = 0
        Me.btnReset.Text = "Desactivar autoreset"
        Me.btnReset.TextTopMargin = 8
        '
        'rpanelEquipo
        '
        Me.rpanelEquipo.BigButtonWidth = 100
        Me.rpanelEquipo.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rpanelEquipo.Controls.Add(Me.btnClearAvg)
        Me.rpanelEquipo.Controls.Add(Me.btnSincronizar)
        Me.rpanelEquipo.Controls.Add(Me.btnIref)
        Me.rpanelEquipo.Controls.Add(Me.btnCero)
        Me.rpanelEquipo.Controls.Add(Me.btnLoad)
        Me.rpanelEquipo.Controls.Add(Me.btnAsistenteCadena)
        Me.rpanelEquipo.Controls.Add(Me.btnAjusteSensores)
        Me.rpanelEquipo.Controls.Add(Me.btnFabrica)
        Me.rpanelEquipo.Name = "rpanelEquipo"
        Me.rpanelEquipo.TabIndex = 1
        Me.rpanelEquipo.Text = "Dispositivo"
        '
        'btnClearAvg
        '
        Me.btnClearAvg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClearAvg.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnClearAvg.ForeColor = System.Drawing.Color.Black
        Me.btnClearAvg.Image = My.Resources.Resources.edit_clear_all
        Me.btnClearAvg.ImageSize = 40
        Me.btnClearAvg.ImageTopMargin = 7
        Me.btnClearAvg.Name = "btnClearAvg"
        Me.btnClearAvg.RibbonButtonIndex = 0
        Me.btnClearAvg.TabIndex = 0
        Me.btnClearAvg.Text = "Clear average"
        Me.btnClearAvg.TextTopMargin = 8
        Me.btnClearAvg.Visible = False
        '
        'btnSincronizar
        '
        Me.btnSincronizar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSincronizar.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnSincronizar.ForeColor = System.Drawing.Color.Black
        Me.btnSincronizar.Image = My.Resources.Resources.exchange32
        Me.btnSincronizar.ImageSize = 40
        Me.btnSincronizar.ImageTopMargin = 10
        Me.btnSincronizar.Name = "btnSincronizar"
        Me.btnSincronizar.RibbonButtonIndex = 1
        Me.btnSincronizar.TabIndex = 6
        Me.btnSincronizar.Text = "Sincronizar"
        Me.btnSincronizar.TextTopMargin = 5
        '
        'btnIref
        '
        Me.btnIref.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnIref.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnIref.ForeColor = System.Drawing.Color.Black
        Me.btnIref.Image = CType(resources.GetObject("btnIref.Image"), System.Drawing.Image)
        Me.btnIref.ImageSize = 40
        Me.btnIref.ImageTopMargin = 7
        Me.btnIref.Name = "btnIref"
        Me.btnIref.RibbonButtonIndex = 2
        Me.btnIref.TabIndex = 5
        Me.btnIref.Text = "IRef"
        Me.btnIref.TextTopMargin = 8
        '
        'btnCero
        '
        Me.btnCero.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCero.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnCero.ForeColor = System.Drawing.Color.Black
        Me.btnCero.Image = CType(resources.GetObject("btnCero.Image"), System.Drawing.Image)
        Me.btnCero.ImageSize = 40
        Me.btnCero.ImageTopMargin = 7
        Me.btnCero.Name = "btnCero"
        Me.btnCero.RibbonButtonIndex = 3
        Me.btnCero.TabIndex = 4
        Me.btnCero.Text = "Hacer cero"
        Me.btnCero.TextTopMargin = 8
        '
        'btnLoad
        '
        Me.btnLoad.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLoad.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnLoad.ForeColor = System.Drawing.Color.Black
        Me.btnLoad.Image = My.Resources.Resources.LOAD
        Me.btnLoad.ImageSize = 40
        Me.btnLoad.ImageTopMargin = 7
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.RibbonButtonIndex = 4
        Me.btnLoad.TabIndex = 3
        Me.btnLoad.Text = "Establecer load"
        Me.btnLoad.TextTopMargin = 8
        '
        'btnAsistenteCadena
        '
        Me.btnAsistenteCadena.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAsistenteCadena.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnAsistenteCadena.ForeColor = System.Drawing.Color.Black
        Me.btnAsistenteCadena.Image = My.Resources.Resources.asistente
        Me.btnAsistenteCadena.ImageSize = 40
        Me.btnAsistenteCadena.ImageTopMargin = 8
        Me.btnAsistenteCadena.Name = "btnAsistenteCadena"
        Me.btnAsistenteCadena.RibbonButtonIndex = 5
        Me.btnAsistenteCadena.TabIndex = 2
        Me.btnAsistenteCadena.Text = "Asistente de cadena"
        Me.btnAsistenteCadena.TextTopMargin = 7
        '
        'btnAjusteSensores
        '
        Me.btnAjusteSensores.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAjusteSensores.Enabled = False
        Me.btnAjusteSensores.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnAjusteSensores.ForeColor = System.Drawing.Color.Black
        Me.btnAjusteSensores.Image = CType(resources.GetObject("btnAjusteSensores.Image"), System.Drawing.Image)
        Me.btnAjusteSensores.ImageSize = 40
        Me.btnAjusteSensores.ImageTopMargin = 7
        Me.btnAjusteSensores.Name = "btnAjusteSensores"
        Me.btnAjusteSensores.RibbonButtonIndex = 6
        Me.btnAjusteSensores.TabIndex = 1
        Me.btnAjusteSensores.Text = "Ajuste sensores"
        Me.btnAjusteSensores.TextTopMargin = 8
        '
        'btnFabrica
        '
        Me.btnFabrica.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFabrica.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnFabrica.ForeColor = System.Drawing.Color.Black
        Me.btnFabrica.Image = My.Resources.Resources.RESET
        Me.btnFabrica.ImageSize = 37
        Me.btnFabrica.ImageTopMargin = 10
        Me.btnFabrica.Name = "btnFabrica"
        Me.btnFabrica.RibbonButtonIndex = 7
        Me.btnFabrica.TabIndex = 0
        Me.btnFabrica.Text = "Valores de fabrica"
        Me.btnFabrica.TextTopMargin = 8
        '
        'rpanelAjustes
        '
        Me.rpanelAjustes.BigButtonWidth = 88
        Me.rpanelAjustes.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rpanelAjustes.Controls.Add(Me.btnCerrar)
        Me.rpanelAjustes.Controls.Add(Me.btnCambiarIdioma)
        Me.rpanelAjustes.Controls.Add(Me.btnDatosEmpresa)
        Me.rpanelAjustes.Name = "rpanelAjustes"
        Me.rpanelAjustes.TabIndex = 0
        Me.rpanelAjustes.Text = "Ajustes"
        '
        'btnCerrar
        '
        Me.btnCerrar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCerrar.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnCerrar.ForeColor = System.Drawing.Color.Black
        Me.btnCerrar.Image = CType(resources.GetObject("btnCerrar.Image"), System.Drawing.Image)
        Me.btnCerrar.ImageSize = 40
        Me.btnCerrar.ImageTopMargin = 7
        Me.btnCerrar.Name = "btnCerrar"
        Me.btnCerrar.RibbonButtonIndex = 0
        Me.btnCerrar.TabIndex = 0
        Me.btnCerrar.Text = "Cerrar conexión"
        Me.btnCerrar.TextTopMargin = 8
        '
        'btnCambiarIdioma
        '
        Me.btnCambiarIdioma.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCambiarIdioma.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnCambiarIdioma.ForeColor = System.Drawing.Color.Black
        Me.btnCambiarIdioma.Image = CType(resources.GetObject("btnCambiarIdioma.Image"), System.Drawing.Image)
        Me.btnCambiarIdioma.ImageSize = 40
        Me.btnCambiarIdioma.ImageTopMargin = 7
        Me.btnCambiarIdioma.Name = "btnCambiarIdioma"
        Me.btnCambiarIdioma.RibbonButtonIndex = 1
        Me.btnCambiarIdioma.TabIndex = 1
        Me.btnCambiarIdioma.Text = "Change language"
        Me.btnCambiarIdioma.TextTopMargin = 8
        '
        'btnDatosEmpresa
        '
        Me.btnDatosEmpresa.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDatosEmpresa.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnDatosEmpresa.ForeColor = System.Drawing.Color.Black
        Me.btnDatosEmpresa.Image = CType(resources.GetObject("btnDatosEmpresa.Image"), System.Drawing.Image)
        Me.btnDatosEmpresa.ImageSize = 40
        Me.btnDatosEmpresa.ImageTopMargin = 7
        Me.btnDatosEmpresa.Name = "btnDatosEmpresa"
        Me.btnDatosEmpresa.RibbonButtonIndex = 2
        Me.btnDatosEmpresa.TabIndex = 2
        Me.btnDatosEmpresa.Text = "Datos empresa"
        Me.btnDatosEmpresa.TextTopMargin = 8
        '
        'panelIdioma
        '
        Me.panelIdioma.BorderColor = System.Drawing.Color.DarkGray
        Me.panelIdioma.BorderWidth = 3
        Me.panelIdioma.Controls.Add(Me.pboxClose)
        Me.panelIdioma.Controls.Add(Me.lblIdiomasDisponibles)
        Me.panelIdioma.Controls.Add(Me.cboxIdioma)
        Me.panelIdioma.Location = New System.Drawing.Point(-2, 148)
        Me.panelIdioma.Name = "panelIdioma"
        Me.panelIdioma.Size = New System.Drawing.Size(212, 73)
        Me.panelIdioma.TabIndex = 193
        Me.panelIdioma.Visible = False
        '
        'pboxClose
        '
        Me.pboxClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pboxClose.Image = CType(resources.GetObject("pboxClose.Image"), System.Drawing.Image)
        Me.pboxClose.Location = New System.Drawing.Point(194, 4)
        Me.pboxClose.Name = "pboxClose"
        Me.pboxClose.Size = New System.Drawing.Size(14, 14)
        Me.pboxClose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxClose.TabIndex = 24
        Me.pboxClose.TabStop = False
        '
        'lblIdiomasDisponibles
        '
        Me.lblIdiomasDisponibles.AutoSize = True
        Me.lblIdiomasDisponibles.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIdiomasDisponibles.Location = New System.Drawing.Point(13, 13)
        Me.lblIdiomasDisponibles.Name = "lblIdiomasDisponibles"
        Me.lblIdiomasDisponibles.Size = New System.Drawing.Size(128, 17)
        Me.lblIdiomasDisponibles.TabIndex = 21
        Me.lblIdiomasDisponibles.Text = "Idiomas disponibles:"
        '
        'cboxIdioma
        '
        Me.cboxIdioma.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboxIdioma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboxIdioma.DropDownWidth = 161
        Me.cboxIdioma.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboxIdioma.FormattingEnabled = True
        Me.cboxIdioma.Location = New System.Drawing.Point(15, 33)
        Me.cboxIdioma.Name = "cboxIdioma"
        Me.cboxIdioma.Size = New System.Drawing.Size(170, 26)
        Me.cboxIdioma.TabIndex = 22
        '
        'panelDerecho
        '
        Me.panelDerecho.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelDerecho.AutoScroll = True
        Me.panelDerecho.BackColor = System.Drawing.Color.White
        Me.panelDerecho.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.panelDerecho.BorderWidth = 1
        Me.panelDerecho.Controls.Add(Me.EDisplay1)
        Me.panelDerecho.Controls.Add(Me.ECinta1)
        Me.panelDerecho.Controls.Add(Me.expPesoCabina)
        Me.panelDerecho.Controls.Add(Me.expAjSensores)
        Me.panelDerecho.Controls.Add(Me.expSalidaAnalog)
        Me.panelDerecho.Controls.Add(Me.expHold)
        Me.panelDerecho.Controls.Add(Me.expTipoSensorMCE)
        Me.panelDerecho.Controls.Add(Me.expDisplayCab)
        Me.panelDerecho.Controls.Add(Me.expAlarmas)
        Me.panelDerecho.Controls.Add(Me.Panel2)
        Me.panelDerecho.Controls.Add(Me.lblEmpresa)
        Me.panelDerecho.Controls.Add(Me.picLogo)
        Me.panelDerecho.Controls.Add(Me.panelSeparador)
        Me.panelDerecho.Location = New System.Drawing.Point(1014, 150)
        Me.panelDerecho.Name = "panelDerecho"
        Me.panelDerecho.Padding = New System.Windows.Forms.Padding(7, 3, 7, 3)
        Me.panelDerecho.Size = New System.Drawing.Size(284, 734)
        Me.panelDerecho.TabIndex = 3
        '
        'EDisplay1
        '
        Me.EDisplay1.ActualizacionSolicitada = False
        Me.EDisplay1.Dock = System.Windows.Forms.DockStyle.Top
        Me.EDisplay1.Location = New System.Drawing.Point(7, 1160)
        Me.EDisplay1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.EDisplay1.Name = "EDisplay1"
        Me.EDisplay1.Size = New System.Drawing.Size(253, 82)
        Me.EDisplay1.TabIndex = 35
        '
        'ECinta1
        '
        Me.ECinta1.ActualizacionSolicitada = False
        Me.ECinta1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ECinta1.Location = New System.Drawing.Point(7, 1019)
        Me.ECinta1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ECinta1.Name = "ECinta1"
        Me.ECinta1.Size = New System.Drawing.Size(253, 141)
        Me.ECinta1.TabIndex = 34
        '
        'expPesoCabina
        '
        Me.expPesoCabina.ActualizacionSolicitada = False
        Me.expPesoCabina.BackColor = System.Drawing.Color.Transparent
        Me.expPesoCabina.Dock = System.Windows.Forms.DockStyle.Top
        Me.expPesoCabina.Location = New System.Drawing.Point(7, 876)
        Me.expPesoCabina.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.expPesoCabina.Name = "expPesoCabina"
        Me.expPesoCabina.Size = New System.Drawing.Size(253, 143)
        Me.expPesoCabina.TabIndex = 31
        Me.expPesoCabina.Visible = False
        '
        'expAjSensores
        '
        Me.expAjSensores.ActualizacionSolicitada = False
        Me.expAjSensores.BackColor = System.Drawing.Color.Transparent
        Me.expAjSensores.Dock = System.Windows.Forms.DockStyle.Top
        Me.expAjSensores.Location = New System.Drawing.Point(7, 764)
        Me.expAjSensores.Name = "expAjSensores"
        Me.expAjSensores.Size = New System.Drawing.Size(253, 112)
        Me.expAjSensores.TabIndex = 30
        Me.expAjSensores.Visible = False
        '
        'expSalidaAnalog
        '
        Me.expSalidaAnalog.ActualizacionSolicitada = False
        Me.expSalidaAnalog.BackColor = System.Drawing.Color.Transparent
        Me.expSalidaAnalog.Dock = System.Windows.Forms.DockStyle.Top
        Me.expSalidaAnalog.Location = New System.Drawing.Point(7, 650)
        Me.expSalidaAnalog.Name = "expSalidaAnalog"
        Me.expSalidaAnalog.Size = New System.Drawing.Size(253, 114)
        Me.expSalidaAnalog.TabIndex = 29
        Me.expSalidaAnalog.Visible = False
        '
        'expHold
        '
        Me.expHold.ActualizacionSolicitada = False
        Me.expHold.BackColor = System.Drawing.Color.Transparent
        Me.expHold.Dock = System.Windows.Forms.DockStyle.Top
        Me.expHold.Location = New System.Drawing.Point(7, 511)
        Me.expHold.Name = "expHold"
        Me.expHold.Size = New System.Drawing.Size(253, 139)
        Me.expHold.TabIndex = 28
        Me.expHold.Visible = False
        '
        'expTipoSensorMCE
        '
        Me.expTipoSensorMCE.ActualizacionSolicitada = False
        Me.expTipoSensorMCE.Dock = System.Windows.Forms.DockStyle.Top
        Me.expTipoSensorMCE.Location = New System.Drawing.Point(7, 399)
        Me.expTipoSensorMCE.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.expTipoSensorMCE.Name = "expTipoSensorMCE"
        Me.expTipoSensorMCE.Size = New System.Drawing.Size(253, 112)
        Me.expTipoSensorMCE.TabIndex = 33
        Me.expTipoSensorMCE.Visible = False
        '
        'expDisplayCab
        '
        Me.expDisplayCab.ActualizacionSolicitada = False
        Me.expDisplayCab.BackColor = System.Drawing.Color.Transparent
        Me.expDisplayCab.Dock = System.Windows.Forms.DockStyle.Top
        Me.expDisplayCab.Location = New System.Drawing.Point(7, 258)
        Me.expDisplayCab.Name = "expDisplayCab"
        Me.expDisplayCab.Size = New System.Drawing.Size(253, 141)
        Me.expDisplayCab.TabIndex = 26
        Me.expDisplayCab.Visible = False
        '
        'expAlarmas
        '
        Me.expAlarmas.ActualizacionSolicitada = False
        Me.expAlarmas.BackColor = System.Drawing.Color.Transparent
        Me.expAlarmas.Dock = System.Windows.Forms.DockStyle.Top
        Me.expAlarmas.Location = New System.Drawing.Point(7, 148)
        Me.expAlarmas.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.expAlarmas.Name = "expAlarmas"
        Me.expAlarmas.Size = New System.Drawing.Size(253, 110)
        Me.expAlarmas.TabIndex = 32
        Me.expAlarmas.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(7, 140)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(253, 8)
        Me.Panel2.TabIndex = 17
        '
        'lblEmpresa
        '
        Me.lblEmpresa.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblEmpresa.Location = New System.Drawing.Point(7, 113)
        Me.lblEmpresa.Name = "lblEmpresa"
        Me.lblEmpresa.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.lblEmpresa.Size = New System.Drawing.Size(253, 27)
        Me.lblEmpresa.TabIndex = 16
        Me.lblEmpresa.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picLogo
        '
        Me.picLogo.Dock = System.Windows.Forms.DockStyle.Top
        Me.picLogo.Location = New System.Drawing.Point(7, 15)
        Me.picLogo.Margin = New System.Windows.Forms.Padding(10)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Padding = New System.Windows.Forms.Padding(10)
        Me.picLogo.Size = New System.Drawing.Size(253, 98)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picLogo.TabIndex = 7
        Me.picLogo.TabStop = False
        '
        'panelSeparador
        '
        Me.panelSeparador.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelSeparador.Location = New System.Drawing.Point(7, 3)
        Me.panelSeparador.Name = "panelSeparador"
        Me.panelSeparador.Size = New System.Drawing.Size(253, 12)
        Me.panelSeparador.TabIndex = 6
        '
        'frmPrincipal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1298, 895)
        Me.Controls.Add(Me.lblNombreCynovan)
        Me.Controls.Add(Me.ribbon)
        Me.Controls.Add(Me.panelIdioma)
        Me.Controls.Add(Me.statusBar)
        Me.Controls.Add(Me.panelContenedor)
        Me.Controls.Add(Me.panelSuperior)
        Me.Controls.Add(Me.panelDerecho)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MinimumSize = New System.Drawing.Size(1306, 726)
        Me.Name = "frmPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tools NG"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.statusBar.ResumeLayout(False)
        Me.statusBar.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.panelContenido.ResumeLayout(False)
        Me.panelContenedor.ResumeLayout(False)
        Me.ribbon.ResumeLayout(False)
        Me.tabPage.ResumeLayout(False)
        Me.rpanelInformes.ResumeLayout(False)
        Me.rpanelEquipo.ResumeLayout(False)
        Me.rpanelAjustes.ResumeLayout(False)
        Me.panelIdioma.ResumeLayout(False)
        Me.panelIdioma.PerformLayout()
        CType(Me.pboxClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelDerecho.ResumeLayout(False)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents panelSuperior As System.Windows.Forms.Panel
    Friend WithEvents panelDerecho As Cynovan.UIControls.Panel
    Friend WithEvents statusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents panelSeparador As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblEmpresa As System.Windows.Forms.Label
    Friend WithEvents tsBtn As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tslblCantTrEtiq As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tslblTiempoConex As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tslblTiempo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tslblCantTrRx As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblNombreCynovan As System.Windows.Forms.Label
    Friend WithEvents tabPage As Cynovan.UIControls.RibbonTabpage
    Friend WithEvents rpanelInformes As Cynovan.UIControls.RibbonPanel
    Friend WithEvents btnCrearInf As Cynovan.UIControls.RibbonButton
    Friend WithEvents btnReset As Cynovan.UIControls.RibbonButton
    Friend WithEvents rpanelEquipo As Cynovan.UIControls.RibbonPanel
    Friend WithEvents btnIref As Cynovan.UIControls.RibbonButton
    Friend WithEvents btnCero As Cynovan.UIControls.RibbonButton
    Friend WithEvents btnLoad As Cynovan.UIControls.RibbonButton
    Friend WithEvents btnAsistenteCadena As Cynovan.UIControls.RibbonButton
    Friend WithEvents btnAjusteSensores As Cynovan.UIControls.RibbonButton
    Friend WithEvents btnFabrica As Cynovan.UIControls.RibbonButton
    Friend WithEvents rpanelAjustes As Cynovan.UIControls.RibbonPanel
    Friend WithEvents btnCerrar As Cynovan.UIControls.RibbonButton
    Friend WithEvents btnCambiarIdioma As Cynovan.UIControls.RibbonButton
    Friend WithEvents btnDatosEmpresa As Cynovan.UIControls.RibbonButton
    Friend WithEvents ribbon As Cynovan.UIControls.Ribbon
    Friend WithEvents pboxSensores As PictureBoxToolsNG
    Friend WithEvents expDisplayCab As EDisplayCabina
    Friend WithEvents expHold As EHold
    Friend WithEvents expPesoCabina As EPesoCabina
    Friend WithEvents expAjSensores As ETipoSensor
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents expAlarmas As EAlarmas
    Friend WithEvents expSalidaAnalog As ESalidaAnalogica
    Friend WithEvents expError As EError
    Friend WithEvents panelContenido As System.Windows.Forms.Panel
    Friend WithEvents expSensores As ESensores
    Friend WithEvents expCan As ECan
    Friend WithEvents expCadHold As ECadenaHold
    Friend WithEvents expPesaje As EPesaje
    Friend WithEvents expInfoAdic As EInfoAd
    Friend WithEvents expInfo As EInfo
    Friend WithEvents panelContenedor As System.Windows.Forms.Panel
    Friend WithEvents panelSepCabecera As Cynovan.UIControls.Panel
    Friend WithEvents expAdv As EAdvertencias
    Friend WithEvents panelIdioma As Cynovan.UIControls.Panel
    Friend WithEvents pboxClose As System.Windows.Forms.PictureBox
    Friend WithEvents lblIdiomasDisponibles As System.Windows.Forms.Label
    Friend WithEvents cboxIdioma As System.Windows.Forms.ComboBox
    Friend WithEvents expCanMCE As ECanMCE
    Friend WithEvents expTipoSensorMCE As ETipoSensorMCE
    Friend WithEvents btnSincronizar As Cynovan.UIControls.RibbonButton
    Friend WithEvents btnClearAvg As Cynovan.UIControls.RibbonButton
    Friend WithEvents ECinta1 As ECinta
    Friend WithEvents EDisplay1 As EDisplay
End Class
