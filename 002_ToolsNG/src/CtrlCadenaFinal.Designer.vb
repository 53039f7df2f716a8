<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlCadenaFinal
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrlCadenaFinal))
        Me.pboxBase = New System.Windows.Forms.PictureBox()
        Me.lblPasoFinal = New System.Windows.Forms.Label()
        Me.lblDe = New System.Windows.Forms.Label()
        Me.lblPasoNum = New System.Windows.Forms.Label()
        Me.pboxCabina = New System.Windows.Forms.PictureBox()
        Me.panelSepModelo = New System.Windows.Forms.Panel()
        Me.lblPaso = New System.Windows.Forms.Label()
        Me.btnSalir = New System.Windows.Forms.Button()
        Me.pboxCable = New System.Windows.Forms.PictureBox()
        Me.pboxCadena = New System.Windows.Forms.PictureBox()
        Me.pboxFijo = New System.Windows.Forms.PictureBox()
        Me.btnGuardarValor = New System.Windows.Forms.Button()
        Me.pboxBaseArriba = New System.Windows.Forms.PictureBox()
        Me.lblTexto = New System.Windows.Forms.Label()
        Me.btnAnt = New System.Windows.Forms.Button()
        Me.pboxEstado = New ToolsNG.PictureBoxToolsNG()
        Me.lblErr = New System.Windows.Forms.Label()
        CType(Me.pboxBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxCabina, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxCable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxCadena, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxFijo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxBaseArriba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxEstado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pboxBase
        '
        Me.pboxBase.Image = CType(resources.GetObject("pboxBase.Image"), System.Drawing.Image)
        Me.pboxBase.Location = New System.Drawing.Point(27, 356)
        Me.pboxBase.Name = "pboxBase"
        Me.pboxBase.Size = New System.Drawing.Size(54, 10)
        Me.pboxBase.TabIndex = 185
        Me.pboxBase.TabStop = False
        '
        'lblPasoFinal
        '
        Me.lblPasoFinal.AutoSize = True
        Me.lblPasoFinal.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.lblPasoFinal.Location = New System.Drawing.Point(168, 12)
        Me.lblPasoFinal.Name = "lblPasoFinal"
        Me.lblPasoFinal.Size = New System.Drawing.Size(22, 25)
        Me.lblPasoFinal.TabIndex = 197
        Me.lblPasoFinal.Text = "4"
        '
        'lblDe
        '
        Me.lblDe.AutoSize = True
        Me.lblDe.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.lblDe.Location = New System.Drawing.Point(120, 12)
        Me.lblDe.Name = "lblDe"
        Me.lblDe.Size = New System.Drawing.Size(33, 25)
        Me.lblDe.TabIndex = 196
        Me.lblDe.Text = "de"
        '
        'lblPasoNum
        '
        Me.lblPasoNum.AutoSize = True
        Me.lblPasoNum.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.lblPasoNum.Location = New System.Drawing.Point(94, 12)
        Me.lblPasoNum.Name = "lblPasoNum"
        Me.lblPasoNum.Size = New System.Drawing.Size(20, 25)
        Me.lblPasoNum.TabIndex = 195
        Me.lblPasoNum.Text = "-"
        '
        'pboxCabina
        '
        Me.pboxCabina.BackgroundImage = CType(resources.GetObject("pboxCabina.BackgroundImage"), System.Drawing.Image)
        Me.pboxCabina.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pboxCabina.Location = New System.Drawing.Point(41, 305)
        Me.pboxCabina.Name = "pboxCabina"
        Me.pboxCabina.Size = New System.Drawing.Size(31, 51)
        Me.pboxCabina.TabIndex = 194
        Me.pboxCabina.TabStop = False
        '
        'panelSepModelo
        '
        Me.panelSepModelo.Location = New System.Drawing.Point(15, 42)
        Me.panelSepModelo.Name = "panelSepModelo"
        Me.panelSepModelo.Size = New System.Drawing.Size(334, 10)
        Me.panelSepModelo.TabIndex = 193
        '
        'lblPaso
        '
        Me.lblPaso.AutoSize = True
        Me.lblPaso.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.lblPaso.Location = New System.Drawing.Point(22, 12)
        Me.lblPaso.Name = "lblPaso"
        Me.lblPaso.Size = New System.Drawing.Size(52, 25)
        Me.lblPaso.TabIndex = 192
        Me.lblPaso.Text = "Paso"
        '
        'btnSalir
        '
        Me.btnSalir.FlatAppearance.BorderColor = System.Drawing.Color.Red
        Me.btnSalir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSalir.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnSalir.ForeColor = System.Drawing.Color.Red
        Me.btnSalir.Location = New System.Drawing.Point(124, 182)
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.Size = New System.Drawing.Size(179, 34)
        Me.btnSalir.TabIndex = 191
        Me.btnSalir.Text = "Cancelar y salir"
        Me.btnSalir.UseVisualStyleBackColor = True
        '
        'pboxCable
        '
        Me.pboxCable.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pboxCable.Image = CType(resources.GetObject("pboxCable.Image"), System.Drawing.Image)
        Me.pboxCable.Location = New System.Drawing.Point(54, 65)
        Me.pboxCable.MaximumSize = New System.Drawing.Size(2, 241)
        Me.pboxCable.Name = "pboxCable"
        Me.pboxCable.Size = New System.Drawing.Size(2, 241)
        Me.pboxCable.TabIndex = 190
        Me.pboxCable.TabStop = False
        '
        'pboxCadena
        '
        Me.pboxCadena.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pboxCadena.Image = CType(resources.GetObject("pboxCadena.Image"), System.Drawing.Image)
        Me.pboxCadena.Location = New System.Drawing.Point(53, 118)
        Me.pboxCadena.Name = "pboxCadena"
        Me.pboxCadena.Size = New System.Drawing.Size(5, 238)
        Me.pboxCadena.TabIndex = 189
        Me.pboxCadena.TabStop = False
        Me.pboxCadena.Visible = False
        '
        'pboxFijo
        '
        Me.pboxFijo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pboxFijo.Image = CType(resources.GetObject("pboxFijo.Image"), System.Drawing.Image)
        Me.pboxFijo.Location = New System.Drawing.Point(27, 65)
        Me.pboxFijo.Name = "pboxFijo"
        Me.pboxFijo.Size = New System.Drawing.Size(10, 291)
        Me.pboxFijo.TabIndex = 188
        Me.pboxFijo.TabStop = False
        '
        'btnGuardarValor
        '
        Me.btnGuardarValor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGuardarValor.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnGuardarValor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(86, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.btnGuardarValor.Location = New System.Drawing.Point(124, 142)
        Me.btnGuardarValor.Name = "btnGuardarValor"
        Me.btnGuardarValor.Size = New System.Drawing.Size(179, 34)
        Me.btnGuardarValor.TabIndex = 186
        Me.btnGuardarValor.Text = "Guardar valor"
        Me.btnGuardarValor.UseVisualStyleBackColor = True
        '
        'pboxBaseArriba
        '
        Me.pboxBaseArriba.Image = CType(resources.GetObject("pboxBaseArriba.Image"), System.Drawing.Image)
        Me.pboxBaseArriba.Location = New System.Drawing.Point(27, 61)
        Me.pboxBaseArriba.Name = "pboxBaseArriba"
        Me.pboxBaseArriba.Size = New System.Drawing.Size(52, 4)
        Me.pboxBaseArriba.TabIndex = 184
        Me.pboxBaseArriba.TabStop = False
        '
        'lblTexto
        '
        Me.lblTexto.BackColor = System.Drawing.Color.Transparent
        Me.lblTexto.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.lblTexto.Location = New System.Drawing.Point(95, 65)
        Me.lblTexto.MaximumSize = New System.Drawing.Size(252, 0)
        Me.lblTexto.Name = "lblTexto"
        Me.lblTexto.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblTexto.Size = New System.Drawing.Size(252, 77)
        Me.lblTexto.TabIndex = 183
        Me.lblTexto.Text = "Seleccione la posición inicial de la cabina:"
        '
        'btnAnt
        '
        Me.btnAnt.AutoSize = True
        Me.btnAnt.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnAnt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAnt.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnAnt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(86, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.btnAnt.Location = New System.Drawing.Point(15, 384)
        Me.btnAnt.Name = "btnAnt"
        Me.btnAnt.Size = New System.Drawing.Size(106, 33)
        Me.btnAnt.TabIndex = 181
        Me.btnAnt.Text = "<  Vorschau"
        Me.btnAnt.UseVisualStyleBackColor = True
        '
        'pboxEstado
        '
        Me.pboxEstado.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.pboxEstado.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.pboxEstado.FechaPeticion = New Date(CType(0, Long))
        Me.pboxEstado.Image = CType(resources.GetObject("pboxEstado.Image"), System.Drawing.Image)
        Me.pboxEstado.IndiceConexion = 0
        Me.pboxEstado.IndiceDispositivo = 0
        Me.pboxEstado.Location = New System.Drawing.Point(309, 151)
        Me.pboxEstado.Name = "pboxEstado"
        Me.pboxEstado.Size = New System.Drawing.Size(16, 16)
        Me.pboxEstado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxEstado.TabIndex = 198
        Me.pboxEstado.TabStop = False
        Me.pboxEstado.TiempoEsperaPeticionSinResponder = 4
        Me.pboxEstado.Visible = True
        '
        'lblErr
        '
        Me.lblErr.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.lblErr.ForeColor = System.Drawing.Color.Red
        Me.lblErr.Location = New System.Drawing.Point(121, 228)
        Me.lblErr.MaximumSize = New System.Drawing.Size(179, 0)
        Me.lblErr.Name = "lblErr"
        Me.lblErr.Size = New System.Drawing.Size(179, 75)
        Me.lblErr.TabIndex = 200
        Me.lblErr.Text = "Es posible que el valor no se pueda almacenar."
        Me.lblErr.Visible = False
        '
        'CtrlCadenaFinal
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.lblErr)
        Me.Controls.Add(Me.pboxEstado)
        Me.Controls.Add(Me.pboxBase)
        Me.Controls.Add(Me.lblPasoFinal)
        Me.Controls.Add(Me.lblDe)
        Me.Controls.Add(Me.lblPasoNum)
        Me.Controls.Add(Me.pboxCabina)
        Me.Controls.Add(Me.panelSepModelo)
        Me.Controls.Add(Me.lblPaso)
        Me.Controls.Add(Me.btnSalir)
        Me.Controls.Add(Me.pboxCable)
        Me.Controls.Add(Me.pboxCadena)
        Me.Controls.Add(Me.pboxFijo)
        Me.Controls.Add(Me.btnGuardarValor)
        Me.Controls.Add(Me.pboxBaseArriba)
        Me.Controls.Add(Me.lblTexto)
        Me.Controls.Add(Me.btnAnt)
        Me.Name = "CtrlCadenaFinal"
        Me.Size = New System.Drawing.Size(370, 428)
        CType(Me.pboxBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxCabina, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxCable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxCadena, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxFijo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxBaseArriba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxEstado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pboxBase As System.Windows.Forms.PictureBox
    Friend WithEvents lblPasoFinal As System.Windows.Forms.Label
    Friend WithEvents lblDe As System.Windows.Forms.Label
    Friend WithEvents lblPasoNum As System.Windows.Forms.Label
    Friend WithEvents pboxCabina As System.Windows.Forms.PictureBox
    Friend WithEvents panelSepModelo As System.Windows.Forms.Panel
    Friend WithEvents lblPaso As System.Windows.Forms.Label
    Friend WithEvents btnSalir As System.Windows.Forms.Button
    Friend WithEvents pboxCable As System.Windows.Forms.PictureBox
    Friend WithEvents pboxCadena As System.Windows.Forms.PictureBox
    Friend WithEvents pboxFijo As System.Windows.Forms.PictureBox
    Friend WithEvents btnGuardarValor As System.Windows.Forms.Button
    Friend WithEvents pboxBaseArriba As System.Windows.Forms.PictureBox
    Friend WithEvents lblTexto As System.Windows.Forms.Label
    Friend WithEvents btnAnt As System.Windows.Forms.Button
    Friend WithEvents pboxEstado As ToolsNG.PictureBoxToolsNG
    Friend WithEvents lblErr As System.Windows.Forms.Label

End Class
