<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EAdvertencias
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                Parar()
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
        Me.expAdv = New Cynovan.UIControls.Expander3()
        Me.lblAdv = New System.Windows.Forms.Label()
        Me.Panel1 = New Cynovan.UIControls.Panel()
        Me.btnToggle = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblTituloExpander = New System.Windows.Forms.Label()
        Me.panelSeparador = New Cynovan.UIControls.Panel()
        Me.expAdv.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'expAdv
        '
        Me.expAdv.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.expAdv.Body = Me.lblAdv
        Me.expAdv.Controls.Add(Me.lblAdv)
        Me.expAdv.Controls.Add(Me.Panel1)
        Me.expAdv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.expAdv.Header = Me.Panel1
        Me.expAdv.Location = New System.Drawing.Point(0, 0)
        Me.expAdv.Name = "expAdv"
        Me.expAdv.Padding = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.expAdv.Size = New System.Drawing.Size(400, 97)
        Me.expAdv.TabIndex = 2
        Me.expAdv.ToggleControl = Me.btnToggle
        '
        'lblAdv
        '
        Me.lblAdv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblAdv.AutoSize = True
        Me.lblAdv.BackColor = System.Drawing.Color.Transparent
        Me.lblAdv.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblAdv.Location = New System.Drawing.Point(2, 34)
        Me.lblAdv.Name = "lblAdv"
        Me.lblAdv.Padding = New System.Windows.Forms.Padding(30, 6, 0, 0)
        Me.lblAdv.Size = New System.Drawing.Size(43, 23)
        Me.lblAdv.TabIndex = 0
        Me.lblAdv.Text = "-"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.Panel1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.Panel1.BorderWidth = 1
        Me.Panel1.Controls.Add(Me.btnToggle)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.lblTituloExpander)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(2, 0)
        Me.Panel1.MinimumSize = New System.Drawing.Size(0, 30)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(396, 30)
        Me.Panel1.TabIndex = 4
        '
        'btnToggle
        '
        Me.btnToggle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnToggle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnToggle.Image = My.Resources.Resources.Expand
        Me.btnToggle.Location = New System.Drawing.Point(371, 11)
        Me.btnToggle.Name = "btnToggle"
        Me.btnToggle.Size = New System.Drawing.Size(10, 8)
        Me.btnToggle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnToggle.TabIndex = 2
        Me.btnToggle.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.ADVERTENCIA
        Me.PictureBox1.Location = New System.Drawing.Point(11, 7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(15, 15)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblTituloExpander
        '
        Me.lblTituloExpander.AutoSize = True
        Me.lblTituloExpander.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTituloExpander.Location = New System.Drawing.Point(29, 3)
        Me.lblTituloExpander.Name = "lblTituloExpander"
        Me.lblTituloExpander.Size = New System.Drawing.Size(148, 21)
        Me.lblTituloExpander.TabIndex = 1
        Me.lblTituloExpander.Text = "Titulo expander adv"
        '
        'panelSeparador
        '
        Me.panelSeparador.BackColor = System.Drawing.Color.Transparent
        Me.panelSeparador.BorderColor = System.Drawing.Color.Transparent
        Me.panelSeparador.BorderWidth = 1
        Me.panelSeparador.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelSeparador.Location = New System.Drawing.Point(0, 97)
        Me.panelSeparador.Name = "panelSeparador"
        Me.panelSeparador.Padding = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.panelSeparador.Size = New System.Drawing.Size(400, 5)
        Me.panelSeparador.TabIndex = 3
        '
        'EAdvertencias
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.expAdv)
        Me.Controls.Add(Me.panelSeparador)
        Me.MinimumSize = New System.Drawing.Size(0, 30)
        Me.Name = "EAdvertencias"
        Me.Size = New System.Drawing.Size(400, 102)
        Me.expAdv.ResumeLayout(False)
        Me.expAdv.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblAdv As System.Windows.Forms.Label
    Friend WithEvents expAdv As Cynovan.UIControls.Expander3
    Friend WithEvents lblTituloExpander As System.Windows.Forms.Label
    Friend WithEvents btnToggle As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As Cynovan.UIControls.Panel
    Friend WithEvents panelSeparador As Cynovan.UIControls.Panel

End Class
