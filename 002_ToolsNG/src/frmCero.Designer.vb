<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCero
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCero))
        Me.lblCuentaAtras = New System.Windows.Forms.Label()
        Me.txtValor = New System.Windows.Forms.TextBox()
        Me.lblSegundos = New System.Windows.Forms.Label()
        Me.btnIniciar = New System.Windows.Forms.Button()
        Me.panelSeparador = New System.Windows.Forms.Panel()
        Me.lblEstadoAjuste = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lblAjusteCero = New System.Windows.Forms.Label()
        Me.pboxCero = New ToolsNG.PictureBoxToolsNG()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxCero, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCuentaAtras
        '
        Me.lblCuentaAtras.AutoSize = True
        Me.lblCuentaAtras.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.lblCuentaAtras.Location = New System.Drawing.Point(11, 145)
        Me.lblCuentaAtras.Name = "lblCuentaAtras"
        Me.lblCuentaAtras.Size = New System.Drawing.Size(201, 20)
        Me.lblCuentaAtras.TabIndex = 0
        Me.lblCuentaAtras.Text = "Cuenta atras para hacer cero:"
        '
        'txtValor
        '
        Me.txtValor.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.txtValor.Location = New System.Drawing.Point(218, 144)
        Me.txtValor.MaxLength = 2
        Me.txtValor.Name = "txtValor"
        Me.txtValor.Size = New System.Drawing.Size(72, 25)
        Me.txtValor.TabIndex = 1
        Me.txtValor.Text = "2"
        Me.txtValor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSegundos
        '
        Me.lblSegundos.AutoSize = True
        Me.lblSegundos.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblSegundos.Location = New System.Drawing.Point(296, 147)
        Me.lblSegundos.Name = "lblSegundos"
        Me.lblSegundos.Size = New System.Drawing.Size(15, 19)
        Me.lblSegundos.TabIndex = 2
        Me.lblSegundos.Text = "s"
        '
        'btnIniciar
        '
        Me.btnIniciar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIniciar.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.btnIniciar.Location = New System.Drawing.Point(360, 138)
        Me.btnIniciar.Name = "btnIniciar"
        Me.btnIniciar.Size = New System.Drawing.Size(131, 35)
        Me.btnIniciar.TabIndex = 3
        Me.btnIniciar.Text = "Iniciar"
        Me.btnIniciar.UseVisualStyleBackColor = True
        '
        'panelSeparador
        '
        Me.panelSeparador.Location = New System.Drawing.Point(13, 93)
        Me.panelSeparador.Name = "panelSeparador"
        Me.panelSeparador.Size = New System.Drawing.Size(478, 10)
        Me.panelSeparador.TabIndex = 21
        '
        'lblEstadoAjuste
        '
        Me.lblEstadoAjuste.AutoSize = True
        Me.lblEstadoAjuste.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Italic)
        Me.lblEstadoAjuste.ForeColor = System.Drawing.Color.DimGray
        Me.lblEstadoAjuste.Location = New System.Drawing.Point(30, 105)
        Me.lblEstadoAjuste.Name = "lblEstadoAjuste"
        Me.lblEstadoAjuste.Size = New System.Drawing.Size(229, 19)
        Me.lblEstadoAjuste.TabIndex = 23
        Me.lblEstadoAjuste.Text = "Operacion realizada correctamente"
        Me.lblEstadoAjuste.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.Location = New System.Drawing.Point(96, 9)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(100, 71)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 31
        Me.PictureBox2.TabStop = False
        '
        'lblAjusteCero
        '
        Me.lblAjusteCero.AutoSize = True
        Me.lblAjusteCero.BackColor = System.Drawing.Color.White
        Me.lblAjusteCero.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAjusteCero.ForeColor = System.Drawing.Color.DimGray
        Me.lblAjusteCero.Location = New System.Drawing.Point(202, 27)
        Me.lblAjusteCero.Name = "lblAjusteCero"
        Me.lblAjusteCero.Size = New System.Drawing.Size(206, 40)
        Me.lblAjusteCero.TabIndex = 30
        Me.lblAjusteCero.Text = "Ajuste del cero"
        '
        'pboxCero
        '
        Me.pboxCero.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.pboxCero.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.pboxCero.FechaPeticion = New Date(CType(0, Long))
        Me.pboxCero.Image = CType(resources.GetObject("pboxCero.Image"), System.Drawing.Image)
        Me.pboxCero.IndiceConexion = 0
        Me.pboxCero.IndiceDispositivo = 0
        Me.pboxCero.Location = New System.Drawing.Point(12, 107)
        Me.pboxCero.Name = "pboxCero"
        Me.pboxCero.Size = New System.Drawing.Size(16, 16)
        Me.pboxCero.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxCero.TabIndex = 32
        Me.pboxCero.TabStop = False
        Me.pboxCero.TiempoEsperaPeticionSinResponder = 4
        Me.pboxCero.Visible = True
        '
        'frmCero
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(509, 196)
        Me.Controls.Add(Me.pboxCero)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.lblAjusteCero)
        Me.Controls.Add(Me.lblEstadoAjuste)
        Me.Controls.Add(Me.panelSeparador)
        Me.Controls.Add(Me.btnIniciar)
        Me.Controls.Add(Me.lblSegundos)
        Me.Controls.Add(Me.txtValor)
        Me.Controls.Add(Me.lblCuentaAtras)
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCero"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cero"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxCero, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCuentaAtras As System.Windows.Forms.Label
    Friend WithEvents txtValor As System.Windows.Forms.TextBox
    Friend WithEvents lblSegundos As System.Windows.Forms.Label
    Friend WithEvents btnIniciar As System.Windows.Forms.Button
    Friend WithEvents panelSeparador As System.Windows.Forms.Panel
    Friend WithEvents lblEstadoAjuste As Label
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents lblAjusteCero As Label
    Friend WithEvents pboxCero As PictureBoxToolsNG
End Class
