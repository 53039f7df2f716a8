Imports System.ComponentModel
Imports Cynovan.UIControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EDisplay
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
        Me.Expander31 = New Cynovan.UIControls.Expander3
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txtTOff = New System.Windows.Forms.TextBox
        Me.lblTOff = New System.Windows.Forms.Label
        Me.PanelCabecera = New Cynovan.UIControls.Panel
        Me.btnToggle = New System.Windows.Forms.PictureBox
        Me.lblTitulo = New System.Windows.Forms.Label
        Me.pboxTOff = New ToolsNG.PictureBoxToolsNG
        Me.Expander31.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PanelCabecera.SuspendLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxTOff, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Expander31
        '
        Me.Expander31.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Expander31.Body = Me.Panel1
        Me.Expander31.Controls.Add(Me.Panel1)
        Me.Expander31.Controls.Add(Me.PanelCabecera)
        Me.Expander31.Header = Me.PanelCabecera
        Me.Expander31.Location = New System.Drawing.Point(3, 0)
        Me.Expander31.Name = "Expander31"
        Me.Expander31.Size = New System.Drawing.Size(287, 79)
        Me.Expander31.TabIndex = 0
        Me.Expander31.ToggleControl = Me.btnToggle
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.pboxTOff)
        Me.Panel1.Controls.Add(Me.txtTOff)
        Me.Panel1.Controls.Add(Me.lblTOff)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 30)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(287, 49)
        Me.Panel1.TabIndex = 73
        '
        'txtTOff
        '
        Me.txtTOff.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTOff.Location = New System.Drawing.Point(123, 16)
        Me.txtTOff.Name = "txtTOff"
        Me.txtTOff.Size = New System.Drawing.Size(89, 25)
        Me.txtTOff.TabIndex = 182
        Me.txtTOff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTOff
        '
        Me.lblTOff.AutoSize = True
        Me.lblTOff.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTOff.Location = New System.Drawing.Point(5, 19)
        Me.lblTOff.Name = "lblTOff"
        Me.lblTOff.Size = New System.Drawing.Size(75, 17)
        Me.lblTOff.TabIndex = 170
        Me.lblTOff.Text = "Display Off:"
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
        Me.PanelCabecera.Size = New System.Drawing.Size(287, 30)
        Me.PanelCabecera.TabIndex = 73
        '
        'btnToggle
        '
        Me.btnToggle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnToggle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnToggle.Image = My.Resources.Resources.Collapse_svg
        Me.btnToggle.Location = New System.Drawing.Point(267, 11)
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
        Me.lblTitulo.Size = New System.Drawing.Size(119, 21)
        Me.lblTitulo.TabIndex = 1
        Me.lblTitulo.Text = "Display Options"
        '
        'pboxTOff
        '
        Me.pboxTOff.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.pboxTOff.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.pboxTOff.FechaPeticion = New Date(CType(0, Long))
        Me.pboxTOff.Image = My.Resources.Resources.ERR
        Me.pboxTOff.IndiceConexion = 0
        Me.pboxTOff.IndiceDispositivo = 0
        Me.pboxTOff.Location = New System.Drawing.Point(218, 20)
        Me.pboxTOff.Name = "pboxTOff"
        Me.pboxTOff.Size = New System.Drawing.Size(16, 16)
        Me.pboxTOff.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxTOff.TabIndex = 183
        Me.pboxTOff.TabStop = False
        Me.pboxTOff.TiempoEsperaPeticionSinResponder = 3
        Me.pboxTOff.Visible = True
        '
        'EDisplay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Expander31)
        Me.Name = "EDisplay"
        Me.Size = New System.Drawing.Size(293, 82)
        Me.Expander31.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.PanelCabecera.ResumeLayout(False)
        Me.PanelCabecera.PerformLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxTOff, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Expander31 As Expander3
    Friend WithEvents PanelCabecera As Cynovan.UIControls.Panel
    Friend WithEvents btnToggle As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pboxTOff As ToolsNG.PictureBoxToolsNG
    Friend WithEvents txtTOff As System.Windows.Forms.TextBox
    Friend WithEvents lblTOff As System.Windows.Forms.Label

End Class
