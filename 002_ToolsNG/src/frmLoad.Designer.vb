<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLoad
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLoad))
        Me.lblEstadoAjuste = New System.Windows.Forms.Label
        Me.panelSeparador = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.lblAjustePeso = New System.Windows.Forms.Label
        Me.btnIniciar = New System.Windows.Forms.Button
        Me.lblUnidades = New System.Windows.Forms.Label
        Me.txtValor = New System.Windows.Forms.TextBox
        Me.lblLoad = New System.Windows.Forms.Label
        Me.pboxEstado = New ToolsNG.PictureBoxToolsNG
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxEstado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblEstadoAjuste
        '
        Me.lblEstadoAjuste.AutoSize = True
        Me.lblEstadoAjuste.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Italic)
        Me.lblEstadoAjuste.ForeColor = System.Drawing.Color.DimGray
        Me.lblEstadoAjuste.Location = New System.Drawing.Point(30, 105)
        Me.lblEstadoAjuste.Name = "lblEstadoAjuste"
        Me.lblEstadoAjuste.Size = New System.Drawing.Size(229, 19)
        Me.lblEstadoAjuste.TabIndex = 33
        Me.lblEstadoAjuste.Text = "Operacion realizada correctamente"
        Me.lblEstadoAjuste.Visible = False
        '
        'panelSeparador
        '
        Me.panelSeparador.Location = New System.Drawing.Point(13, 93)
        Me.panelSeparador.Name = "panelSeparador"
        Me.panelSeparador.Size = New System.Drawing.Size(470, 10)
        Me.panelSeparador.TabIndex = 31
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.Location = New System.Drawing.Point(96, 9)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(100, 71)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 29
        Me.PictureBox2.TabStop = False
        '
        'lblAjustePeso
        '
        Me.lblAjustePeso.AutoSize = True
        Me.lblAjustePeso.BackColor = System.Drawing.Color.White
        Me.lblAjustePeso.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAjustePeso.ForeColor = System.Drawing.Color.DimGray
        Me.lblAjustePeso.Location = New System.Drawing.Point(196, 21)
        Me.lblAjustePeso.Name = "lblAjustePeso"
        Me.lblAjustePeso.Size = New System.Drawing.Size(200, 40)
        Me.lblAjustePeso.TabIndex = 28
        Me.lblAjustePeso.Text = "Ajuste de load"
        '
        'btnIniciar
        '
        Me.btnIniciar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIniciar.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.btnIniciar.Location = New System.Drawing.Point(352, 139)
        Me.btnIniciar.Name = "btnIniciar"
        Me.btnIniciar.Size = New System.Drawing.Size(131, 35)
        Me.btnIniciar.TabIndex = 27
        Me.btnIniciar.Text = "Iniciar"
        Me.btnIniciar.UseVisualStyleBackColor = True
        '
        'lblUnidades
        '
        Me.lblUnidades.AutoSize = True
        Me.lblUnidades.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblUnidades.Location = New System.Drawing.Point(198, 145)
        Me.lblUnidades.Name = "lblUnidades"
        Me.lblUnidades.Size = New System.Drawing.Size(16, 21)
        Me.lblUnidades.TabIndex = 26
        Me.lblUnidades.Text = "-"
        '
        'txtValor
        '
        Me.txtValor.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtValor.Location = New System.Drawing.Point(120, 145)
        Me.txtValor.MaxLength = 5
        Me.txtValor.Name = "txtValor"
        Me.txtValor.Size = New System.Drawing.Size(72, 25)
        Me.txtValor.TabIndex = 25
        Me.txtValor.Text = "0"
        Me.txtValor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblLoad
        '
        Me.lblLoad.AutoSize = True
        Me.lblLoad.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.lblLoad.Location = New System.Drawing.Point(12, 146)
        Me.lblLoad.Name = "lblLoad"
        Me.lblLoad.Size = New System.Drawing.Size(102, 20)
        Me.lblLoad.TabIndex = 24
        Me.lblLoad.Text = "Valor de load:"
        '
        'pboxEstado
        '
        Me.pboxEstado.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.pboxEstado.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.pboxEstado.FechaPeticion = New Date(CType(0, Long))
        Me.pboxEstado.Image = CType(resources.GetObject("pboxEstado.Image"), System.Drawing.Image)
        Me.pboxEstado.IndiceConexion = 0
        Me.pboxEstado.IndiceDispositivo = 0
        Me.pboxEstado.Location = New System.Drawing.Point(12, 107)
        Me.pboxEstado.Name = "pboxEstado"
        Me.pboxEstado.Size = New System.Drawing.Size(16, 16)
        Me.pboxEstado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxEstado.TabIndex = 34
        Me.pboxEstado.TabStop = False
        Me.pboxEstado.TiempoEsperaPeticionSinResponder = 3
        '
        'frmLoad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(509, 196)
        Me.Controls.Add(Me.pboxEstado)
        Me.Controls.Add(Me.lblEstadoAjuste)
        Me.Controls.Add(Me.panelSeparador)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.lblAjustePeso)
        Me.Controls.Add(Me.btnIniciar)
        Me.Controls.Add(Me.lblUnidades)
        Me.Controls.Add(Me.txtValor)
        Me.Controls.Add(Me.lblLoad)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLoad"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Modificar valor de load"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxEstado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblEstadoAjuste As System.Windows.Forms.Label
    Friend WithEvents panelSeparador As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblAjustePeso As System.Windows.Forms.Label
    Friend WithEvents btnIniciar As System.Windows.Forms.Button
    Friend WithEvents lblUnidades As System.Windows.Forms.Label
    Friend WithEvents txtValor As System.Windows.Forms.TextBox
    Friend WithEvents lblLoad As System.Windows.Forms.Label
    Friend WithEvents pboxEstado As ToolsNG.PictureBoxToolsNG
End Class
