<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIRef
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIRef))
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lblAjusteIRef = New System.Windows.Forms.Label()
        Me.lblEstadoAjuste = New System.Windows.Forms.Label()
        Me.panelSeparador = New System.Windows.Forms.Panel()
        Me.btnIniciar = New System.Windows.Forms.Button()
        Me.lblIndice = New System.Windows.Forms.Label()
        Me.cboxIndice = New System.Windows.Forms.ComboBox()
        Me.pboxIref = New ToolsNG.PictureBoxToolsNG()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxIref, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.Location = New System.Drawing.Point(96, 9)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(100, 71)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 41
        Me.PictureBox2.TabStop = False
        '
        'lblAjusteIRef
        '
        Me.lblAjusteIRef.AutoSize = True
        Me.lblAjusteIRef.BackColor = System.Drawing.Color.White
        Me.lblAjusteIRef.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAjusteIRef.ForeColor = System.Drawing.Color.DimGray
        Me.lblAjusteIRef.Location = New System.Drawing.Point(196, 21)
        Me.lblAjusteIRef.Name = "lblAjusteIRef"
        Me.lblAjusteIRef.Size = New System.Drawing.Size(193, 40)
        Me.lblAjusteIRef.TabIndex = 40
        Me.lblAjusteIRef.Text = "Ajuste de IRef"
        '
        'lblEstadoAjuste
        '
        Me.lblEstadoAjuste.AutoSize = True
        Me.lblEstadoAjuste.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Italic)
        Me.lblEstadoAjuste.ForeColor = System.Drawing.Color.DimGray
        Me.lblEstadoAjuste.Location = New System.Drawing.Point(30, 105)
        Me.lblEstadoAjuste.Name = "lblEstadoAjuste"
        Me.lblEstadoAjuste.Size = New System.Drawing.Size(229, 19)
        Me.lblEstadoAjuste.TabIndex = 39
        Me.lblEstadoAjuste.Text = "Operacion realizada correctamente"
        Me.lblEstadoAjuste.Visible = False
        '
        'panelSeparador
        '
        Me.panelSeparador.Location = New System.Drawing.Point(13, 93)
        Me.panelSeparador.Name = "panelSeparador"
        Me.panelSeparador.Size = New System.Drawing.Size(478, 10)
        Me.panelSeparador.TabIndex = 37
        '
        'btnIniciar
        '
        Me.btnIniciar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIniciar.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.btnIniciar.Location = New System.Drawing.Point(360, 138)
        Me.btnIniciar.Name = "btnIniciar"
        Me.btnIniciar.Size = New System.Drawing.Size(131, 35)
        Me.btnIniciar.TabIndex = 35
        Me.btnIniciar.Text = "...Bitte warten..."
        Me.btnIniciar.UseVisualStyleBackColor = True
        '
        'lblIndice
        '
        Me.lblIndice.AutoSize = True
        Me.lblIndice.BackColor = System.Drawing.Color.Transparent
        Me.lblIndice.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.lblIndice.Location = New System.Drawing.Point(12, 145)
        Me.lblIndice.Name = "lblIndice"
        Me.lblIndice.Size = New System.Drawing.Size(123, 20)
        Me.lblIndice.TabIndex = 32
        Me.lblIndice.Text = "Indice del sensor:"
        '
        'cboxIndice
        '
        Me.cboxIndice.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboxIndice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboxIndice.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboxIndice.FormattingEnabled = True
        Me.cboxIndice.Location = New System.Drawing.Point(141, 144)
        Me.cboxIndice.Name = "cboxIndice"
        Me.cboxIndice.Size = New System.Drawing.Size(110, 26)
        Me.cboxIndice.TabIndex = 42
        '
        'pboxIref
        '
        Me.pboxIref.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.pboxIref.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.pboxIref.FechaPeticion = New Date(0L)
        Me.pboxIref.Image = CType(resources.GetObject("pboxIref.Image"), System.Drawing.Image)
        Me.pboxIref.IndiceConexion = 0
        Me.pboxIref.IndiceDispositivo = 0
        Me.pboxIref.Location = New System.Drawing.Point(12, 107)
        Me.pboxIref.Name = "pboxIref"
        Me.pboxIref.Size = New System.Drawing.Size(16, 16)
        Me.pboxIref.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxIref.TabIndex = 43
        Me.pboxIref.TabStop = False
        Me.pboxIref.TiempoEsperaPeticionSinResponder = 3
        '
        'frmIRef
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(509, 196)
        Me.Controls.Add(Me.pboxIref)
        Me.Controls.Add(Me.cboxIndice)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.lblAjusteIRef)
        Me.Controls.Add(Me.lblEstadoAjuste)
        Me.Controls.Add(Me.panelSeparador)
        Me.Controls.Add(Me.btnIniciar)
        Me.Controls.Add(Me.lblIndice)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmIRef"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IRef"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxIref, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblAjusteIRef As System.Windows.Forms.Label
    Friend WithEvents lblEstadoAjuste As System.Windows.Forms.Label
    Friend WithEvents panelSeparador As System.Windows.Forms.Panel
    Friend WithEvents btnIniciar As System.Windows.Forms.Button
    Friend WithEvents lblIndice As System.Windows.Forms.Label
    Friend WithEvents cboxIndice As System.Windows.Forms.ComboBox
    Friend WithEvents pboxIref As ToolsNG.PictureBoxToolsNG
End Class
