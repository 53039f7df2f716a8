<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EAlarmas
	Inherits System.Windows.Forms.UserControl

	'UserControl reemplaza a Dispose para limpiar la lista de componentes.
	<System.Diagnostics.DebuggerNonUserCode()>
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
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.expAlarmas = New Cynovan.UIControls.Expander3()
		Me.panelAlarmas = New System.Windows.Forms.Panel()
		Me.PanelCabecera = New Cynovan.UIControls.Panel()
		Me.btnToggle = New System.Windows.Forms.PictureBox()
		Me.lblTitulo = New System.Windows.Forms.Label()
		Me.expAlarmas.SuspendLayout()
		Me.PanelCabecera.SuspendLayout()
		CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'expAlarmas
		'
		Me.expAlarmas.BackColor = System.Drawing.Color.Transparent
		Me.expAlarmas.Body = Me.panelAlarmas
		Me.expAlarmas.Controls.Add(Me.panelAlarmas)
		Me.expAlarmas.Controls.Add(Me.PanelCabecera)
		Me.expAlarmas.Dock = System.Windows.Forms.DockStyle.Fill
		Me.expAlarmas.Header = Me.PanelCabecera
		Me.expAlarmas.Location = New System.Drawing.Point(0, 0)
		Me.expAlarmas.Name = "expAlarmas"
		Me.expAlarmas.Size = New System.Drawing.Size(262, 127)
		Me.expAlarmas.TabIndex = 1
		Me.expAlarmas.ToggleControl = Me.btnToggle
		'
		'panelAlarmas
		'
		Me.panelAlarmas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.panelAlarmas.BackColor = System.Drawing.Color.Transparent
		Me.panelAlarmas.Location = New System.Drawing.Point(0, 30)
		Me.panelAlarmas.Name = "panelAlarmas"
		Me.panelAlarmas.Size = New System.Drawing.Size(262, 97)
		Me.panelAlarmas.TabIndex = 2
		'
		'PanelCabecera
		'
		Me.PanelCabecera.BackColor = System.Drawing.Color.WhiteSmoke
		Me.PanelCabecera.BorderColor = System.Drawing.Color.WhiteSmoke
		Me.PanelCabecera.BorderWidth = 1
		Me.PanelCabecera.Controls.Add(Me.btnToggle)
		Me.PanelCabecera.Controls.Add(Me.lblTitulo)
		Me.PanelCabecera.Dock = System.Windows.Forms.DockStyle.Top
		Me.PanelCabecera.Location = New System.Drawing.Point(0, 0)
		Me.PanelCabecera.Name = "PanelCabecera"
		Me.PanelCabecera.Size = New System.Drawing.Size(262, 30)
		Me.PanelCabecera.TabIndex = 72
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
		'lblTitulo
		'
		Me.lblTitulo.AutoSize = True
		Me.lblTitulo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitulo.Location = New System.Drawing.Point(5, 3)
		Me.lblTitulo.Name = "lblTitulo"
		Me.lblTitulo.Size = New System.Drawing.Size(136, 21)
		Me.lblTitulo.TabIndex = 1
		Me.lblTitulo.Text = "Expander alarmas"
		'
		'EAlarmas
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.Transparent
		Me.Controls.Add(Me.expAlarmas)
		Me.Name = "EAlarmas"
		Me.Size = New System.Drawing.Size(262, 127)
		Me.expAlarmas.ResumeLayout(False)
		Me.PanelCabecera.ResumeLayout(False)
		Me.PanelCabecera.PerformLayout()
		CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents expAlarmas As Cynovan.UIControls.Expander3
	Friend WithEvents PanelCabecera As Cynovan.UIControls.Panel
	Friend WithEvents btnToggle As System.Windows.Forms.PictureBox
	Friend WithEvents lblTitulo As System.Windows.Forms.Label
	Friend WithEvents panelAlarmas As System.Windows.Forms.Panel
End Class
