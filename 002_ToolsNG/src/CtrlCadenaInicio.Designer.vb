<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlCadenaInicio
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrlCadenaInicio))
        Me.pboxOkAbajo = New System.Windows.Forms.PictureBox()
        Me.btnInferior = New System.Windows.Forms.Button()
        Me.pboxBase = New System.Windows.Forms.PictureBox()
        Me.lblPasoFinal = New System.Windows.Forms.Label()
        Me.lblDe = New System.Windows.Forms.Label()
        Me.lblPasoNum = New System.Windows.Forms.Label()
        Me.pboxCabina = New System.Windows.Forms.PictureBox()
        Me.panelSepModelo = New System.Windows.Forms.Panel()
        Me.lblPaso = New System.Windows.Forms.Label()
        Me.pboxCable = New System.Windows.Forms.PictureBox()
        Me.pboxCadena = New System.Windows.Forms.PictureBox()
        Me.pboxFijo = New System.Windows.Forms.PictureBox()
        Me.pboxOk = New System.Windows.Forms.PictureBox()
        Me.btnSuperior = New System.Windows.Forms.Button()
        Me.pboxBaseArriba = New System.Windows.Forms.PictureBox()
        Me.lblTexto = New System.Windows.Forms.Label()
        Me.btnSgte = New System.Windows.Forms.Button()
        CType(Me.pboxOkAbajo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxCabina, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxCable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxCadena, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxFijo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxOk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxBaseArriba, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pboxOkAbajo
        '
        Me.pboxOkAbajo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pboxOkAbajo.Image = My.Resources.Resources.OK
        Me.pboxOkAbajo.Location = New System.Drawing.Point(309, 199)
        Me.pboxOkAbajo.Name = "pboxOkAbajo"
        Me.pboxOkAbajo.Size = New System.Drawing.Size(16, 16)
        Me.pboxOkAbajo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxOkAbajo.TabIndex = 234
        Me.pboxOkAbajo.TabStop = False
        Me.pboxOkAbajo.Visible = False
        '
        'btnInferior
        '
        Me.btnInferior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInferior.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnInferior.ForeColor = System.Drawing.Color.FromArgb(CType(CType(86, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.btnInferior.Location = New System.Drawing.Point(124, 191)
        Me.btnInferior.Name = "btnInferior"
        Me.btnInferior.Size = New System.Drawing.Size(179, 34)
        Me.btnInferior.TabIndex = 233
        Me.btnInferior.Text = "Posicion abajo"
        Me.btnInferior.UseVisualStyleBackColor = True
        '
        'pboxBase
        '
        Me.pboxBase.Image = CType(resources.GetObject("pboxBase.Image"), System.Drawing.Image)
        Me.pboxBase.Location = New System.Drawing.Point(27, 356)
        Me.pboxBase.Name = "pboxBase"
        Me.pboxBase.Size = New System.Drawing.Size(54, 10)
        Me.pboxBase.TabIndex = 221
        Me.pboxBase.TabStop = False
        '
        'lblPasoFinal
        '
        Me.lblPasoFinal.AutoSize = True
        Me.lblPasoFinal.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.lblPasoFinal.Location = New System.Drawing.Point(168, 14)
        Me.lblPasoFinal.Name = "lblPasoFinal"
        Me.lblPasoFinal.Size = New System.Drawing.Size(22, 25)
        Me.lblPasoFinal.TabIndex = 232
        Me.lblPasoFinal.Text = "4"
        '
        'lblDe
        '
        Me.lblDe.AutoSize = True
        Me.lblDe.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.lblDe.Location = New System.Drawing.Point(119, 12)
        Me.lblDe.Name = "lblDe"
        Me.lblDe.Size = New System.Drawing.Size(33, 25)
        Me.lblDe.TabIndex = 231
        Me.lblDe.Text = "de"
        '
        'lblPasoNum
        '
        Me.lblPasoNum.AutoSize = True
        Me.lblPasoNum.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.lblPasoNum.Location = New System.Drawing.Point(91, 12)
        Me.lblPasoNum.Name = "lblPasoNum"
        Me.lblPasoNum.Size = New System.Drawing.Size(22, 25)
        Me.lblPasoNum.TabIndex = 230
        Me.lblPasoNum.Text = "1"
        '
        'pboxCabina
        '
        Me.pboxCabina.BackgroundImage = CType(resources.GetObject("pboxCabina.BackgroundImage"), System.Drawing.Image)
        Me.pboxCabina.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pboxCabina.Location = New System.Drawing.Point(41, 305)
        Me.pboxCabina.Name = "pboxCabina"
        Me.pboxCabina.Size = New System.Drawing.Size(31, 51)
        Me.pboxCabina.TabIndex = 229
        Me.pboxCabina.TabStop = False
        Me.pboxCabina.Visible = False
        '
        'panelSepModelo
        '
        Me.panelSepModelo.Location = New System.Drawing.Point(15, 42)
        Me.panelSepModelo.Name = "panelSepModelo"
        Me.panelSepModelo.Size = New System.Drawing.Size(334, 10)
        Me.panelSepModelo.TabIndex = 228
        '
        'lblPaso
        '
        Me.lblPaso.AutoSize = True
        Me.lblPaso.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.lblPaso.Location = New System.Drawing.Point(22, 12)
        Me.lblPaso.Name = "lblPaso"
        Me.lblPaso.Size = New System.Drawing.Size(52, 25)
        Me.lblPaso.TabIndex = 227
        Me.lblPaso.Text = "Paso"
        '
        'pboxCable
        '
        Me.pboxCable.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pboxCable.Image = CType(resources.GetObject("pboxCable.Image"), System.Drawing.Image)
        Me.pboxCable.Location = New System.Drawing.Point(54, 65)
        Me.pboxCable.MaximumSize = New System.Drawing.Size(2, 241)
        Me.pboxCable.Name = "pboxCable"
        Me.pboxCable.Size = New System.Drawing.Size(2, 241)
        Me.pboxCable.TabIndex = 226
        Me.pboxCable.TabStop = False
        Me.pboxCable.Visible = False
        '
        'pboxCadena
        '
        Me.pboxCadena.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pboxCadena.Image = CType(resources.GetObject("pboxCadena.Image"), System.Drawing.Image)
        Me.pboxCadena.Location = New System.Drawing.Point(53, 118)
        Me.pboxCadena.Name = "pboxCadena"
        Me.pboxCadena.Size = New System.Drawing.Size(5, 238)
        Me.pboxCadena.TabIndex = 225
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
        Me.pboxFijo.TabIndex = 224
        Me.pboxFijo.TabStop = False
        '
        'pboxOk
        '
        Me.pboxOk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pboxOk.Image = My.Resources.Resources.OK
        Me.pboxOk.Location = New System.Drawing.Point(309, 150)
        Me.pboxOk.Name = "pboxOk"
        Me.pboxOk.Size = New System.Drawing.Size(16, 16)
        Me.pboxOk.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxOk.TabIndex = 223
        Me.pboxOk.TabStop = False
        Me.pboxOk.Visible = False
        '
        'btnSuperior
        '
        Me.btnSuperior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSuperior.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnSuperior.ForeColor = System.Drawing.Color.FromArgb(CType(CType(86, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.btnSuperior.Location = New System.Drawing.Point(124, 142)
        Me.btnSuperior.Name = "btnSuperior"
        Me.btnSuperior.Size = New System.Drawing.Size(179, 34)
        Me.btnSuperior.TabIndex = 222
        Me.btnSuperior.Text = "Posicion arriba"
        Me.btnSuperior.UseVisualStyleBackColor = True
        '
        'pboxBaseArriba
        '
        Me.pboxBaseArriba.Image = CType(resources.GetObject("pboxBaseArriba.Image"), System.Drawing.Image)
        Me.pboxBaseArriba.Location = New System.Drawing.Point(27, 61)
        Me.pboxBaseArriba.Name = "pboxBaseArriba"
        Me.pboxBaseArriba.Size = New System.Drawing.Size(52, 4)
        Me.pboxBaseArriba.TabIndex = 220
        Me.pboxBaseArriba.TabStop = False
        '
        'lblTexto
        '
        Me.lblTexto.AutoSize = True
        Me.lblTexto.BackColor = System.Drawing.Color.Transparent
        Me.lblTexto.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.lblTexto.Location = New System.Drawing.Point(95, 65)
        Me.lblTexto.MaximumSize = New System.Drawing.Size(252, 0)
        Me.lblTexto.Name = "lblTexto"
        Me.lblTexto.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblTexto.Size = New System.Drawing.Size(245, 40)
        Me.lblTexto.TabIndex = 219
        Me.lblTexto.Text = "Seleccione la posición inicial de la cabina:"
        '
        'btnSgte
        '
        Me.btnSgte.AutoSize = True
        Me.btnSgte.BackColor = System.Drawing.Color.White
        Me.btnSgte.Enabled = False
        Me.btnSgte.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnSgte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSgte.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnSgte.ForeColor = System.Drawing.Color.Gray
        Me.btnSgte.Location = New System.Drawing.Point(244, 384)
        Me.btnSgte.Name = "btnSgte"
        Me.btnSgte.Size = New System.Drawing.Size(106, 33)
        Me.btnSgte.TabIndex = 218
        Me.btnSgte.Text = "Siguiente >"
        Me.btnSgte.UseVisualStyleBackColor = False
        '
        'CtrlCadenaInicio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pboxOkAbajo)
        Me.Controls.Add(Me.btnInferior)
        Me.Controls.Add(Me.pboxBase)
        Me.Controls.Add(Me.lblPasoFinal)
        Me.Controls.Add(Me.lblDe)
        Me.Controls.Add(Me.lblPasoNum)
        Me.Controls.Add(Me.pboxCabina)
        Me.Controls.Add(Me.panelSepModelo)
        Me.Controls.Add(Me.lblPaso)
        Me.Controls.Add(Me.pboxCable)
        Me.Controls.Add(Me.pboxCadena)
        Me.Controls.Add(Me.pboxFijo)
        Me.Controls.Add(Me.pboxOk)
        Me.Controls.Add(Me.btnSuperior)
        Me.Controls.Add(Me.pboxBaseArriba)
        Me.Controls.Add(Me.lblTexto)
        Me.Controls.Add(Me.btnSgte)
        Me.Name = "CtrlCadenaInicio"
        Me.Size = New System.Drawing.Size(370, 428)
        CType(Me.pboxOkAbajo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxCabina, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxCable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxCadena, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxFijo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxOk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxBaseArriba, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pboxOkAbajo As System.Windows.Forms.PictureBox
    Friend WithEvents btnInferior As System.Windows.Forms.Button
    Friend WithEvents pboxBase As System.Windows.Forms.PictureBox
    Friend WithEvents lblPasoFinal As System.Windows.Forms.Label
    Friend WithEvents lblDe As System.Windows.Forms.Label
    Friend WithEvents lblPasoNum As System.Windows.Forms.Label
    Friend WithEvents pboxCabina As System.Windows.Forms.PictureBox
    Friend WithEvents panelSepModelo As System.Windows.Forms.Panel
    Friend WithEvents lblPaso As System.Windows.Forms.Label
    Friend WithEvents pboxCable As System.Windows.Forms.PictureBox
    Friend WithEvents pboxCadena As System.Windows.Forms.PictureBox
    Friend WithEvents pboxFijo As System.Windows.Forms.PictureBox
    Friend WithEvents pboxOk As System.Windows.Forms.PictureBox
    Friend WithEvents btnSuperior As System.Windows.Forms.Button
    Friend WithEvents pboxBaseArriba As System.Windows.Forms.PictureBox
    Friend WithEvents lblTexto As System.Windows.Forms.Label
    Friend WithEvents btnSgte As System.Windows.Forms.Button

End Class
