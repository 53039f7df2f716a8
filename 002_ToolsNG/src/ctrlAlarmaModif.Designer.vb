<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlAlarmaModif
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
        Me.lblNombreAlarma = New System.Windows.Forms.Label()
        Me.lblEstadoRele = New System.Windows.Forms.Label()
        Me.btnCambiar = New System.Windows.Forms.Button()
        Me.txtNivel = New System.Windows.Forms.TextBox()
        Me.lblUnidades = New System.Windows.Forms.Label()
        Me.picRele = New System.Windows.Forms.PictureBox()
        Me.picAlarma = New System.Windows.Forms.PictureBox()
        Me.picCambioRele = New ToolsNG.PictureBoxToolsNG()
        Me.picNivel = New ToolsNG.PictureBoxToolsNG()
        CType(Me.picRele, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAlarma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCambioRele, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblNombreAlarma
        '
        Me.lblNombreAlarma.AutoSize = True
        Me.lblNombreAlarma.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombreAlarma.Location = New System.Drawing.Point(42, 13)
        Me.lblNombreAlarma.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNombreAlarma.Name = "lblNombreAlarma"
        Me.lblNombreAlarma.Size = New System.Drawing.Size(101, 17)
        Me.lblNombreAlarma.TabIndex = 1
        Me.lblNombreAlarma.Text = "Nivel Completo:"
        '
        'lblEstadoRele
        '
        Me.lblEstadoRele.AutoSize = True
        Me.lblEstadoRele.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEstadoRele.Location = New System.Drawing.Point(44, 48)
        Me.lblEstadoRele.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEstadoRele.Name = "lblEstadoRele"
        Me.lblEstadoRele.Size = New System.Drawing.Size(89, 15)
        Me.lblEstadoRele.TabIndex = 3
        Me.lblEstadoRele.Text = "Estado del Rele:"
        '
        'btnCambiar
        '
        Me.btnCambiar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCambiar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCambiar.Enabled = False
        Me.btnCambiar.FlatAppearance.BorderSize = 0
        Me.btnCambiar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCambiar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gainsboro
        Me.btnCambiar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCambiar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Underline)
        Me.btnCambiar.Location = New System.Drawing.Point(239, 41)
        Me.btnCambiar.Name = "btnCambiar"
        Me.btnCambiar.Size = New System.Drawing.Size(83, 28)
        Me.btnCambiar.TabIndex = 4
        Me.btnCambiar.Text = "Geschlossen"
        Me.btnCambiar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCambiar.UseVisualStyleBackColor = True
        '
        'txtNivel
        '
        Me.txtNivel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNivel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNivel.Location = New System.Drawing.Point(239, 10)
        Me.txtNivel.MaxLength = 6
        Me.txtNivel.Name = "txtNivel"
        Me.txtNivel.Size = New System.Drawing.Size(64, 25)
        Me.txtNivel.TabIndex = 5
        Me.txtNivel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblUnidades
        '
        Me.lblUnidades.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUnidades.AutoSize = True
        Me.lblUnidades.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidades.Location = New System.Drawing.Point(306, 13)
        Me.lblUnidades.Name = "lblUnidades"
        Me.lblUnidades.Size = New System.Drawing.Size(18, 17)
        Me.lblUnidades.TabIndex = 6
        Me.lblUnidades.Text = "--"
        '
        'picRele
        '
        Me.picRele.Image = My.Resources.Resources.rele_con_bobina_deshabilitado
        Me.picRele.Location = New System.Drawing.Point(6, 41)
        Me.picRele.Name = "picRele"
        Me.picRele.Size = New System.Drawing.Size(31, 25)
        Me.picRele.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picRele.TabIndex = 2
        Me.picRele.TabStop = False
        '
        'picAlarma
        '
        Me.picAlarma.Image = My.Resources.Resources.led_gris_500
        Me.picAlarma.Location = New System.Drawing.Point(14, 16)
        Me.picAlarma.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.picAlarma.Name = "picAlarma"
        Me.picAlarma.Size = New System.Drawing.Size(13, 13)
        Me.picAlarma.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picAlarma.TabIndex = 0
        Me.picAlarma.TabStop = False
        '
        'picCambioRele
        '
        Me.picCambioRele.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picCambioRele.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.picCambioRele.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.picCambioRele.FechaPeticion = New Date(CType(0, Long))
        Me.picCambioRele.Image = My.Resources.Resources.ERR
        Me.picCambioRele.IndiceConexion = 0
        Me.picCambioRele.IndiceDispositivo = 0
        Me.picCambioRele.Location = New System.Drawing.Point(328, 47)
        Me.picCambioRele.Name = "picCambioRele"
        Me.picCambioRele.Size = New System.Drawing.Size(16, 16)
        Me.picCambioRele.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picCambioRele.TabIndex = 10
        Me.picCambioRele.TabStop = False
        Me.picCambioRele.TiempoEsperaPeticionSinResponder = 7
        Me.picCambioRele.Visible = True
        '
        'picNivel
        '
        Me.picNivel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picNivel.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.picNivel.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.picNivel.FechaPeticion = New Date(CType(0, Long))
        Me.picNivel.Image = My.Resources.Resources.ERR
        Me.picNivel.IndiceConexion = 0
        Me.picNivel.IndiceDispositivo = 0
        Me.picNivel.Location = New System.Drawing.Point(328, 14)
        Me.picNivel.Name = "picNivel"
        Me.picNivel.Size = New System.Drawing.Size(16, 16)
        Me.picNivel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picNivel.TabIndex = 9
        Me.picNivel.TabStop = False
        Me.picNivel.TiempoEsperaPeticionSinResponder = 3
        Me.picNivel.Visible = True
        '
        'ctrlAlarmaModif
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.picCambioRele)
        Me.Controls.Add(Me.picNivel)
        Me.Controls.Add(Me.lblUnidades)
        Me.Controls.Add(Me.txtNivel)
        Me.Controls.Add(Me.btnCambiar)
        Me.Controls.Add(Me.lblEstadoRele)
        Me.Controls.Add(Me.picRele)
        Me.Controls.Add(Me.lblNombreAlarma)
        Me.Controls.Add(Me.picAlarma)
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "ctrlAlarmaModif"
        Me.Size = New System.Drawing.Size(351, 74)
        CType(Me.picRele, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAlarma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCambioRele, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picAlarma As System.Windows.Forms.PictureBox
    Friend WithEvents lblNombreAlarma As System.Windows.Forms.Label
    Friend WithEvents picRele As System.Windows.Forms.PictureBox
    Friend WithEvents lblEstadoRele As System.Windows.Forms.Label
    Friend WithEvents btnCambiar As System.Windows.Forms.Button
    Friend WithEvents txtNivel As System.Windows.Forms.TextBox
    Friend WithEvents lblUnidades As System.Windows.Forms.Label
    Friend WithEvents picNivel As ToolsNG.PictureBoxToolsNG
    Friend WithEvents picCambioRele As ToolsNG.PictureBoxToolsNG
End Class
