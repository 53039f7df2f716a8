<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSelecConexion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSelecConexion))
        Me.btnConectar = New System.Windows.Forms.Button()
        Me.pbCargando = New System.Windows.Forms.ProgressBar()
        Me.lblCargando = New System.Windows.Forms.Label()
        Me.picLoading = New System.Windows.Forms.PictureBox()
        Me.lblTools = New System.Windows.Forms.Label()
        Me.lblCynovan = New System.Windows.Forms.Label()
        Me.lblNG = New System.Windows.Forms.Label()
        Me.lblBienvenido = New System.Windows.Forms.Label()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.lblOpcion = New System.Windows.Forms.Label()
        Me.panelContenedor = New System.Windows.Forms.Panel()
        Me.rbWifi = New System.Windows.Forms.RadioButton()
        Me.rbUSB = New System.Windows.Forms.RadioButton()
        Me.cboxIdioma = New System.Windows.Forms.ComboBox()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelContenedor.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnConectar
        '
        Me.btnConectar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConectar.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConectar.Location = New System.Drawing.Point(260, 307)
        Me.btnConectar.Name = "btnConectar"
        Me.btnConectar.Size = New System.Drawing.Size(203, 43)
        Me.btnConectar.TabIndex = 23
        Me.btnConectar.Text = "Conectar"
        Me.btnConectar.UseVisualStyleBackColor = True
        Me.btnConectar.Visible = False
        '
        'pbCargando
        '
        Me.pbCargando.Location = New System.Drawing.Point(260, 352)
        Me.pbCargando.MarqueeAnimationSpeed = 30
        Me.pbCargando.Name = "pbCargando"
        Me.pbCargando.Size = New System.Drawing.Size(203, 10)
        Me.pbCargando.TabIndex = 24
        Me.pbCargando.Visible = False
        '
        'lblCargando
        '
        Me.lblCargando.AutoSize = True
        Me.lblCargando.Location = New System.Drawing.Point(32, 390)
        Me.lblCargando.Name = "lblCargando"
        Me.lblCargando.Size = New System.Drawing.Size(196, 17)
        Me.lblCargando.TabIndex = 18
        Me.lblCargando.Text = "Cargando parametros iniciales..."
        '
        'picLoading
        '
        Me.picLoading.Image = CType(resources.GetObject("picLoading.Image"), System.Drawing.Image)
        Me.picLoading.Location = New System.Drawing.Point(43, 288)
        Me.picLoading.Name = "picLoading"
        Me.picLoading.Size = New System.Drawing.Size(100, 100)
        Me.picLoading.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLoading.TabIndex = 17
        Me.picLoading.TabStop = False
        '
        'lblTools
        '
        Me.lblTools.AutoSize = True
        Me.lblTools.BackColor = System.Drawing.Color.Transparent
        Me.lblTools.Font = New System.Drawing.Font("Verdana", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTools.ForeColor = System.Drawing.Color.Red
        Me.lblTools.Location = New System.Drawing.Point(32, 91)
        Me.lblTools.Name = "lblTools"
        Me.lblTools.Size = New System.Drawing.Size(205, 59)
        Me.lblTools.TabIndex = 16
        Me.lblTools.Text = "TOOLS"
        '
        'lblCynovan
        '
        Me.lblCynovan.AutoSize = True
        Me.lblCynovan.Font = New System.Drawing.Font("Verdana", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCynovan.Location = New System.Drawing.Point(383, 26)
        Me.lblCynovan.Name = "lblCynovan"
        Me.lblCynovan.Size = New System.Drawing.Size(299, 59)
        Me.lblCynovan.TabIndex = 14
        Me.lblCynovan.Text = "CYNOVAN"
        '
        'lblNG
        '
        Me.lblNG.AutoSize = True
        Me.lblNG.BackColor = System.Drawing.Color.Transparent
        Me.lblNG.Font = New System.Drawing.Font("Verdana", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNG.Location = New System.Drawing.Point(43, 156)
        Me.lblNG.Name = "lblNG"
        Me.lblNG.Size = New System.Drawing.Size(105, 59)
        Me.lblNG.TabIndex = 15
        Me.lblNG.Text = "NG"
        '
        'lblBienvenido
        '
        Me.lblBienvenido.AutoSize = True
        Me.lblBienvenido.Font = New System.Drawing.Font("Verdana", 36.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBienvenido.Location = New System.Drawing.Point(32, 26)
        Me.lblBienvenido.Name = "lblBienvenido"
        Me.lblBienvenido.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.lblBienvenido.Size = New System.Drawing.Size(47, 64)
        Me.lblBienvenido.TabIndex = 13
        Me.lblBienvenido.Text = "-"
        Me.lblBienvenido.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'picLogo
        '
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.Location = New System.Drawing.Point(272, 79)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(179, 133)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picLogo.TabIndex = 19
        Me.picLogo.TabStop = False
        '
        'lblOpcion
        '
        Me.lblOpcion.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblOpcion.AutoSize = True
        Me.lblOpcion.BackColor = System.Drawing.Color.Transparent
        Me.lblOpcion.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpcion.Location = New System.Drawing.Point(145, 224)
        Me.lblOpcion.Name = "lblOpcion"
        Me.lblOpcion.Size = New System.Drawing.Size(466, 25)
        Me.lblOpcion.TabIndex = 26
        Me.lblOpcion.Text = "Seleccione el medio de conexión que desea utilizar:"
        Me.lblOpcion.Visible = False
        '
        'panelContenedor
        '
        Me.panelContenedor.BackColor = System.Drawing.Color.Transparent
        Me.panelContenedor.Controls.Add(Me.rbWifi)
        Me.panelContenedor.Controls.Add(Me.rbUSB)
        Me.panelContenedor.Location = New System.Drawing.Point(291, 390)
        Me.panelContenedor.Name = "panelContenedor"
        Me.panelContenedor.Size = New System.Drawing.Size(391, 27)
        Me.panelContenedor.TabIndex = 29
        '
        'rbWifi
        '
        Me.rbWifi.AutoSize = True
        Me.rbWifi.Dock = System.Windows.Forms.DockStyle.Right
        Me.rbWifi.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbWifi.Location = New System.Drawing.Point(232, 0)
        Me.rbWifi.Name = "rbWifi"
        Me.rbWifi.Size = New System.Drawing.Size(159, 27)
        Me.rbWifi.TabIndex = 30
        Me.rbWifi.Text = "IEEE 802.11 (Wi-Fi)"
        Me.rbWifi.UseVisualStyleBackColor = True
        Me.rbWifi.Visible = False
        '
        'rbUSB
        '
        Me.rbUSB.AutoSize = True
        Me.rbUSB.Dock = System.Windows.Forms.DockStyle.Left
        Me.rbUSB.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbUSB.Location = New System.Drawing.Point(0, 0)
        Me.rbUSB.Name = "rbUSB"
        Me.rbUSB.Size = New System.Drawing.Size(208, 27)
        Me.rbUSB.TabIndex = 29
        Me.rbUSB.Text = "Universal Serial Bus (USB)"
        Me.rbUSB.UseVisualStyleBackColor = True
        Me.rbUSB.Visible = False
        '
        'cboxIdioma
        '
        Me.cboxIdioma.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboxIdioma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboxIdioma.FormattingEnabled = True
        Me.cboxIdioma.Location = New System.Drawing.Point(541, 14)
        Me.cboxIdioma.Name = "cboxIdioma"
        Me.cboxIdioma.Size = New System.Drawing.Size(161, 26)
        Me.cboxIdioma.TabIndex = 30
        '
        'FrmSelecConexion
        '
        Me.AcceptButton = Me.btnConectar
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(714, 432)
        Me.Controls.Add(Me.cboxIdioma)
        Me.Controls.Add(Me.panelContenedor)
        Me.Controls.Add(Me.lblOpcion)
        Me.Controls.Add(Me.btnConectar)
        Me.Controls.Add(Me.pbCargando)
        Me.Controls.Add(Me.lblCargando)
        Me.Controls.Add(Me.picLoading)
        Me.Controls.Add(Me.lblTools)
        Me.Controls.Add(Me.lblCynovan)
        Me.Controls.Add(Me.lblNG)
        Me.Controls.Add(Me.lblBienvenido)
        Me.Controls.Add(Me.picLogo)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSelecConexion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cynovan Electrónica S.L."
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelContenedor.ResumeLayout(False)
        Me.panelContenedor.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnConectar As System.Windows.Forms.Button
    Friend WithEvents pbCargando As System.Windows.Forms.ProgressBar
    Friend WithEvents lblCargando As System.Windows.Forms.Label
    Friend WithEvents picLoading As System.Windows.Forms.PictureBox
    Friend WithEvents lblTools As System.Windows.Forms.Label
    Friend WithEvents lblCynovan As System.Windows.Forms.Label
    Friend WithEvents lblNG As System.Windows.Forms.Label
    Friend WithEvents lblBienvenido As System.Windows.Forms.Label
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblOpcion As System.Windows.Forms.Label
    Friend WithEvents panelContenedor As System.Windows.Forms.Panel
    Friend WithEvents rbWifi As System.Windows.Forms.RadioButton
    Friend WithEvents rbUSB As System.Windows.Forms.RadioButton
    Friend WithEvents cboxIdioma As System.Windows.Forms.ComboBox

End Class
