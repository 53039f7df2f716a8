<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EPanelSensores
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
        Me.panelSensores = New System.Windows.Forms.Panel()
        Me.panelLabelNA = New System.Windows.Forms.Panel()
        Me.lblNoAplica = New System.Windows.Forms.Label()
        Me.panelLinea = New System.Windows.Forms.Panel()
        Me.lblTensionOk = New System.Windows.Forms.Label()
        Me.panelTensionOk = New System.Windows.Forms.Panel()
        Me.expPasos = New Cynovan.UIControls.Expander3()
        Me.panelContenido = New System.Windows.Forms.Panel()
        Me.panelCabecera = New System.Windows.Forms.Panel()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.panelSensores.SuspendLayout()
        Me.panelLabelNA.SuspendLayout()
        Me.panelTensionOk.SuspendLayout()
        Me.expPasos.SuspendLayout()
        Me.panelCabecera.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelSensores
        '
        Me.panelSensores.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.panelSensores.AutoScroll = True
        Me.panelSensores.AutoScrollMinSize = New System.Drawing.Size(200, 10)
        Me.panelSensores.BackColor = System.Drawing.Color.White
        Me.panelSensores.Controls.Add(Me.panelLabelNA)
        Me.panelSensores.Location = New System.Drawing.Point(0, 0)
        Me.panelSensores.Name = "panelSensores"
        Me.panelSensores.Size = New System.Drawing.Size(350, 460)
        Me.panelSensores.TabIndex = 1
        '
        'panelLabelNA
        '
        Me.panelLabelNA.BackColor = System.Drawing.Color.White
        Me.panelLabelNA.Controls.Add(Me.lblNoAplica)
        Me.panelLabelNA.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelLabelNA.Location = New System.Drawing.Point(0, 0)
        Me.panelLabelNA.Name = "panelLabelNA"
        Me.panelLabelNA.Size = New System.Drawing.Size(350, 61)
        Me.panelLabelNA.TabIndex = 3
        Me.panelLabelNA.Visible = False
        '
        'lblNoAplica
        '
        Me.lblNoAplica.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNoAplica.BackColor = System.Drawing.Color.White
        Me.lblNoAplica.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoAplica.Location = New System.Drawing.Point(6, 10)
        Me.lblNoAplica.Name = "lblNoAplica"
        Me.lblNoAplica.Size = New System.Drawing.Size(333, 42)
        Me.lblNoAplica.TabIndex = 0
        Me.lblNoAplica.Text = "-"
        '
        'panelLinea
        '
        Me.panelLinea.BackColor = System.Drawing.Color.Silver
        Me.panelLinea.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelLinea.Location = New System.Drawing.Point(242, 0)
        Me.panelLinea.Name = "panelLinea"
        Me.panelLinea.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.panelLinea.Size = New System.Drawing.Size(1, 366)
        Me.panelLinea.TabIndex = 2
        '
        'lblTensionOk
        '
        Me.lblTensionOk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTensionOk.BackColor = System.Drawing.Color.White
        Me.lblTensionOk.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTensionOk.Location = New System.Drawing.Point(6, 10)
        Me.lblTensionOk.Name = "lblTensionOk"
        Me.lblTensionOk.Size = New System.Drawing.Size(225, 42)
        Me.lblTensionOk.TabIndex = 0
        Me.lblTensionOk.Text = "-"
        '
        'panelTensionOk
        '
        Me.panelTensionOk.BackColor = System.Drawing.Color.White
        Me.panelTensionOk.Controls.Add(Me.lblTensionOk)
        Me.panelTensionOk.Location = New System.Drawing.Point(0, 34)
        Me.panelTensionOk.Name = "panelTensionOk"
        Me.panelTensionOk.Size = New System.Drawing.Size(242, 61)
        Me.panelTensionOk.TabIndex = 4
        Me.panelTensionOk.Visible = False
        '
        'expPasos
        '
        Me.expPasos.BackColor = System.Drawing.Color.White
        Me.expPasos.Body = Me.panelContenido
        Me.expPasos.Controls.Add(Me.panelContenido)
        Me.expPasos.Controls.Add(Me.panelCabecera)
        Me.expPasos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.expPasos.Header = Me.panelCabecera
        Me.expPasos.Location = New System.Drawing.Point(0, 0)
        Me.expPasos.Name = "expPasos"
        Me.expPasos.Size = New System.Drawing.Size(243, 366)
        Me.expPasos.TabIndex = 3
        Me.expPasos.ToggleControl = Nothing
        '
        'panelContenido
        '
        Me.panelContenido.AutoScroll = True
        Me.panelContenido.AutoScrollMinSize = New System.Drawing.Size(200, 10)
        Me.panelContenido.BackColor = System.Drawing.Color.Transparent
        Me.panelContenido.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelContenido.Location = New System.Drawing.Point(0, 35)
        Me.panelContenido.Name = "panelContenido"
        Me.panelContenido.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.panelContenido.Size = New System.Drawing.Size(243, 331)
        Me.panelContenido.TabIndex = 4
        '
        'panelCabecera
        '
        Me.panelCabecera.BackColor = System.Drawing.Color.WhiteSmoke
        Me.panelCabecera.Controls.Add(Me.lblTitulo)
        Me.panelCabecera.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelCabecera.Location = New System.Drawing.Point(0, 0)
        Me.panelCabecera.Name = "panelCabecera"
        Me.panelCabecera.Size = New System.Drawing.Size(243, 35)
        Me.panelCabecera.TabIndex = 4
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.Location = New System.Drawing.Point(11, 7)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(53, 21)
        Me.lblTitulo.TabIndex = 0
        Me.lblTitulo.Text = "Pasos "
        '
        'EPanelSensores
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panelTensionOk)
        Me.Controls.Add(Me.panelLinea)
        Me.Controls.Add(Me.expPasos)
        Me.Name = "EPanelSensores"
        Me.Size = New System.Drawing.Size(243, 366)
        Me.panelSensores.ResumeLayout(False)
        Me.panelLabelNA.ResumeLayout(False)
        Me.panelTensionOk.ResumeLayout(False)
        Me.expPasos.ResumeLayout(False)
        Me.panelCabecera.ResumeLayout(False)
        Me.panelCabecera.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panelSensores As System.Windows.Forms.Panel
    Friend WithEvents panelLabelNA As System.Windows.Forms.Panel
    Friend WithEvents lblNoAplica As System.Windows.Forms.Label
    Friend WithEvents panelLinea As System.Windows.Forms.Panel
    Friend WithEvents expPasos As Cynovan.UIControls.Expander3
    Friend WithEvents panelCabecera As System.Windows.Forms.Panel
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents panelContenido As System.Windows.Forms.Panel
    Friend WithEvents lblTensionOk As System.Windows.Forms.Label
    Friend WithEvents panelTensionOk As System.Windows.Forms.Panel

End Class
