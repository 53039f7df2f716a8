<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EError
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            Parar()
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
        Me.panelSepador = New System.Windows.Forms.Panel()
        Me.expError = New Cynovan.UIControls.Expander3()
        Me.lblErr = New System.Windows.Forms.Label()
        Me.Panel1 = New Cynovan.UIControls.Panel()
        Me.btnToggle = New System.Windows.Forms.PictureBox()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.expError.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panelSepador
        '
        Me.panelSepador.BackColor = System.Drawing.Color.Transparent
        Me.panelSepador.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelSepador.Location = New System.Drawing.Point(0, 89)
        Me.panelSepador.Name = "panelSepador"
        Me.panelSepador.Padding = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.panelSepador.Size = New System.Drawing.Size(400, 5)
        Me.panelSepador.TabIndex = 3
        '
        'expError
        '
        Me.expError.BackColor = System.Drawing.Color.MistyRose
        Me.expError.Body = Me.lblErr
        Me.expError.Controls.Add(Me.lblErr)
        Me.expError.Controls.Add(Me.Panel1)
        Me.expError.Dock = System.Windows.Forms.DockStyle.Fill
        Me.expError.Header = Me.Panel1
        Me.expError.Location = New System.Drawing.Point(0, 0)
        Me.expError.Name = "expError"
        Me.expError.Padding = New System.Windows.Forms.Padding(2, 0, 2, 5)
        Me.expError.Size = New System.Drawing.Size(400, 89)
        Me.expError.TabIndex = 2
        Me.expError.ToggleControl = Me.btnToggle
        '
        'lblErr
        '
        Me.lblErr.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblErr.AutoSize = True
        Me.lblErr.BackColor = System.Drawing.Color.Transparent
        Me.lblErr.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblErr.Location = New System.Drawing.Point(2, 34)
        Me.lblErr.MaximumSize = New System.Drawing.Size(400, 0)
        Me.lblErr.Name = "lblErr"
        Me.lblErr.Padding = New System.Windows.Forms.Padding(30, 4, 6, 4)
        Me.lblErr.Size = New System.Drawing.Size(49, 25)
        Me.lblErr.TabIndex = 0
        Me.lblErr.Text = "-"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.Panel1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.Panel1.BorderWidth = 1
        Me.Panel1.Controls.Add(Me.btnToggle)
        Me.Panel1.Controls.Add(Me.lblTitulo)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(2, 0)
        Me.Panel1.MinimumSize = New System.Drawing.Size(0, 30)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(396, 30)
        Me.Panel1.TabIndex = 3
        '
        'btnToggle
        '
        Me.btnToggle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnToggle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnToggle.Image = Global.ToolsNG.My.Resources.Resources.Expand
        Me.btnToggle.Location = New System.Drawing.Point(371, 11)
        Me.btnToggle.Name = "btnToggle"
        Me.btnToggle.Size = New System.Drawing.Size(10, 8)
        Me.btnToggle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnToggle.TabIndex = 2
        Me.btnToggle.TabStop = False
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.Location = New System.Drawing.Point(29, 3)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(157, 21)
        Me.lblTitulo.TabIndex = 1
        Me.lblTitulo.Text = "Titulo expander error"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.ToolsNG.My.Resources.Resources.EXCLAMACION
        Me.PictureBox1.Location = New System.Drawing.Point(10, 7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'EError
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.expError)
        Me.Controls.Add(Me.panelSepador)
        Me.MinimumSize = New System.Drawing.Size(0, 30)
        Me.Name = "EError"
        Me.Size = New System.Drawing.Size(400, 94)
        Me.expError.ResumeLayout(False)
        Me.expError.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblErr As System.Windows.Forms.Label
    Friend WithEvents Panel1 As Cynovan.UIControls.Panel
    Friend WithEvents expError As Cynovan.UIControls.Expander3
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnToggle As System.Windows.Forms.PictureBox
    Friend WithEvents panelSepador As System.Windows.Forms.Panel

End Class
