<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EPesoCabina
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
        Me.lblPesoCabinaUnd = New System.Windows.Forms.Label()
        Me.lblPesoCabinaData = New Cynovan.UIControls.LabelRedondeada()
        Me.Expander31 = New Cynovan.UIControls.Expander3()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.panelCabecera = New Cynovan.UIControls.Panel()
        Me.btnToggle = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Expander31.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.panelCabecera.SuspendLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPesoCabinaUnd
        '
        Me.lblPesoCabinaUnd.AutoSize = True
        Me.lblPesoCabinaUnd.BackColor = System.Drawing.Color.Transparent
        Me.lblPesoCabinaUnd.Font = New System.Drawing.Font("Segoe UI", 15.0!)
        Me.lblPesoCabinaUnd.Location = New System.Drawing.Point(199, 45)
        Me.lblPesoCabinaUnd.Name = "lblPesoCabinaUnd"
        Me.lblPesoCabinaUnd.Size = New System.Drawing.Size(34, 28)
        Me.lblPesoCabinaUnd.TabIndex = 90
        Me.lblPesoCabinaUnd.Text = "kg"
        '
        'lblPesoCabinaData
        '
        Me.lblPesoCabinaData.AutoSize = True
        Me.lblPesoCabinaData.BackColor = System.Drawing.Color.Gray
        Me.lblPesoCabinaData.BorderStyleLabelRedondeada = Cynovan.UIControls.LabelRedondeada.Style.BordeCompleto
        Me.lblPesoCabinaData.Font = New System.Drawing.Font("Segoe UI", 45.0!)
        Me.lblPesoCabinaData.ForeColor = System.Drawing.Color.Black
        Me.lblPesoCabinaData.Location = New System.Drawing.Point(17, 10)
        Me.lblPesoCabinaData.Name = "lblPesoCabinaData"
        Me.lblPesoCabinaData.Radius = 30
        Me.lblPesoCabinaData.Size = New System.Drawing.Size(187, 91)
        Me.lblPesoCabinaData.TabIndex = 89
        Me.lblPesoCabinaData.Text = "00000"
        Me.lblPesoCabinaData.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPesoCabinaData.TopMargin = 0
        Me.lblPesoCabinaData.UseCompatibleTextRendering = True
        '
        'Expander31
        '
        Me.Expander31.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Expander31.Body = Me.Panel1
        Me.Expander31.Controls.Add(Me.Panel1)
        Me.Expander31.Controls.Add(Me.panelCabecera)
        Me.Expander31.Header = Me.panelCabecera
        Me.Expander31.Location = New System.Drawing.Point(0, 0)
        Me.Expander31.Name = "Expander31"
        Me.Expander31.Size = New System.Drawing.Size(262, 147)
        Me.Expander31.TabIndex = 1
        Me.Expander31.ToggleControl = Me.btnToggle
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblPesoCabinaUnd)
        Me.Panel1.Controls.Add(Me.lblPesoCabinaData)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 30)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(262, 117)
        Me.Panel1.TabIndex = 2
        '
        'panelCabecera
        '
        Me.panelCabecera.BackColor = System.Drawing.Color.WhiteSmoke
        Me.panelCabecera.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.panelCabecera.BorderWidth = 1
        Me.panelCabecera.Controls.Add(Me.btnToggle)
        Me.panelCabecera.Controls.Add(Me.Label1)
        Me.panelCabecera.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelCabecera.Location = New System.Drawing.Point(0, 0)
        Me.panelCabecera.Name = "panelCabecera"
        Me.panelCabecera.Size = New System.Drawing.Size(262, 30)
        Me.panelCabecera.TabIndex = 73
        '
        'btnToggle
        '
        Me.btnToggle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnToggle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnToggle.Image = My.Resources.Resources.Collapse_svg
        Me.btnToggle.Location = New System.Drawing.Point(242, 11)
        Me.btnToggle.Name = "btnToggle"
        Me.btnToggle.Size = New System.Drawing.Size(10, 8)
        Me.btnToggle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnToggle.TabIndex = 2
        Me.btnToggle.TabStop = False
        Me.btnToggle.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(129, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Expander Cabina"
        '
        'EPesoCabina
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.Expander31)
        Me.Name = "EPesoCabina"
        Me.Size = New System.Drawing.Size(262, 147)
        Me.Expander31.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.panelCabecera.ResumeLayout(False)
        Me.panelCabecera.PerformLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblPesoCabinaUnd As System.Windows.Forms.Label
    Friend WithEvents lblPesoCabinaData As Cynovan.UIControls.LabelRedondeada
    Friend WithEvents Expander31 As Cynovan.UIControls.Expander3
    Friend WithEvents panelCabecera As Cynovan.UIControls.Panel
    Friend WithEvents btnToggle As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
