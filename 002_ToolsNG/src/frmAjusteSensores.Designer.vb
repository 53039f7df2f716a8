<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAjusteSensores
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAjusteSensores))
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblOrden = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.panelTope = New System.Windows.Forms.Panel
        Me.panelContGrafPasos = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.expAjGrafico = New ToolsNG.EAjusteSensoresGrafico
        Me.expPanelSensores = New ToolsNG.EPanelSensores
        Me.expAdv = New ToolsNG.EAdvertencias
        Me.expError = New ToolsNG.EError
        Me.Panel4.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label7)
        Me.Panel4.Controls.Add(Me.Label10)
        Me.Panel4.Controls.Add(Me.Label8)
        Me.Panel4.Controls.Add(Me.PictureBox1)
        Me.Panel4.Controls.Add(Me.lblOrden)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 29)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(720, 165)
        Me.Panel4.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(74, 112)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(200, 16)
        Me.Label7.TabIndex = 140
        Me.Label7.Text = "Desviación máxima visualizada:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(74, 69)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(118, 17)
        Me.Label10.TabIndex = 139
        Me.Label10.Text = "Desviación óptima:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(74, 26)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(133, 17)
        Me.Label8.TabIndex = 138
        Me.Label8.Text = "Desviación permitida:"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(443, 32)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 136
        Me.PictureBox1.TabStop = False
        '
        'lblOrden
        '
        Me.lblOrden.AutoSize = True
        Me.lblOrden.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrden.Location = New System.Drawing.Point(440, 71)
        Me.lblOrden.Name = "lblOrden"
        Me.lblOrden.Size = New System.Drawing.Size(263, 15)
        Me.lblOrden.TabIndex = 135
        Me.lblOrden.Text = "Ajuste la tensión de los cables y guarde los datos"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(860, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(5, 459)
        Me.Panel2.TabIndex = 208
        '
        'panelTope
        '
        Me.panelTope.BackColor = System.Drawing.Color.White
        Me.panelTope.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelTope.Location = New System.Drawing.Point(5, 0)
        Me.panelTope.Name = "panelTope"
        Me.panelTope.Size = New System.Drawing.Size(855, 6)
        Me.panelTope.TabIndex = 210
        '
        'panelContGrafPasos
        '
        Me.panelContGrafPasos.Dock = System.Windows.Forms.DockStyle.Left
        Me.panelContGrafPasos.Location = New System.Drawing.Point(0, 0)
        Me.panelContGrafPasos.Name = "panelContGrafPasos"
        Me.panelContGrafPasos.Size = New System.Drawing.Size(5, 459)
        Me.panelContGrafPasos.TabIndex = 209
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.expAjGrafico)
        Me.Panel1.Controls.Add(Me.expPanelSensores)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(5, 76)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(855, 383)
        Me.Panel1.TabIndex = 213
        '
        'expAjGrafico
        '
        Me.expAjGrafico.ActualizacionSolicitada = False
        Me.expAjGrafico.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.expAjGrafico.Location = New System.Drawing.Point(258, 0)
        Me.expAjGrafico.Name = "expAjGrafico"
        Me.expAjGrafico.Size = New System.Drawing.Size(594, 383)
        Me.expAjGrafico.TabIndex = 216
        '
        'expPanelSensores
        '
        Me.expPanelSensores.ActualizacionSolicitada = False
        Me.expPanelSensores.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.expPanelSensores.Location = New System.Drawing.Point(0, 0)
        Me.expPanelSensores.Name = "expPanelSensores"
        Me.expPanelSensores.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.expPanelSensores.Size = New System.Drawing.Size(261, 383)
        Me.expPanelSensores.TabIndex = 215
        '
        'expAdv
        '
        Me.expAdv.ActualizacionSolicitada = False
        Me.expAdv.BackColor = System.Drawing.Color.White
        Me.expAdv.Dock = System.Windows.Forms.DockStyle.Top
        Me.expAdv.Location = New System.Drawing.Point(5, 41)
        Me.expAdv.MinimumSize = New System.Drawing.Size(0, 30)
        Me.expAdv.Name = "expAdv"
        Me.expAdv.Size = New System.Drawing.Size(855, 35)
        Me.expAdv.TabIndex = 212
        Me.expAdv.Visible = False
        '
        'expError
        '
        Me.expError.ActualizacionSolicitada = False
        Me.expError.BackColor = System.Drawing.Color.White
        Me.expError.Dock = System.Windows.Forms.DockStyle.Top
        Me.expError.Location = New System.Drawing.Point(5, 6)
        Me.expError.MinimumSize = New System.Drawing.Size(0, 30)
        Me.expError.Name = "expError"
        Me.expError.Size = New System.Drawing.Size(855, 35)
        Me.expError.TabIndex = 211
        Me.expError.Visible = False
        '
        'frmAjusteSensores
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(865, 459)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.expAdv)
        Me.Controls.Add(Me.expError)
        Me.Controls.Add(Me.panelTope)
        Me.Controls.Add(Me.panelContGrafPasos)
        Me.Controls.Add(Me.Panel2)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(871, 485)
        Me.Name = "frmAjusteSensores"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblOrden As System.Windows.Forms.Label
    Friend WithEvents lblNoApl As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents expAdv As EAdvertencias
    Friend WithEvents expError As ToolsNG.EError
    Friend WithEvents panelTope As System.Windows.Forms.Panel
    Friend WithEvents panelContGrafPasos As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents expAjGrafico As EAjusteSensoresGrafico
    Friend WithEvents expPanelSensores As EPanelSensores
End Class
