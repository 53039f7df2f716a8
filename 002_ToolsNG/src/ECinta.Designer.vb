<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ECinta
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Expander31 = New Cynovan.UIControls.Expander3()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtBeltTime = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblAnchoCinta = New System.Windows.Forms.Label()
        Me.pboxAverage = New System.Windows.Forms.PictureBox()
        Me.cbAnchoCinta = New System.Windows.Forms.ComboBox()
        Me.panelCabecera = New Cynovan.UIControls.Panel()
        Me.btnToggle = New System.Windows.Forms.PictureBox()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.picTimeout = New ToolsNG.PictureBoxToolsNG()
        Me.picAnchoCinta = New ToolsNG.PictureBoxToolsNG()
        Me.Expander31.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.pboxAverage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelCabecera.SuspendLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAnchoCinta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Expander31
        '
        Me.Expander31.Body = Me.Panel1
        Me.Expander31.Controls.Add(Me.Panel1)
        Me.Expander31.Controls.Add(Me.panelCabecera)
        Me.Expander31.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Expander31.Header = Me.panelCabecera
        Me.Expander31.Location = New System.Drawing.Point(0, 0)
        Me.Expander31.Name = "Expander31"
        Me.Expander31.Size = New System.Drawing.Size(280, 150)
        Me.Expander31.TabIndex = 74
        Me.Expander31.ToggleControl = Me.btnToggle
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.picTimeout)
        Me.Panel1.Controls.Add(Me.txtBeltTime)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.picAnchoCinta)
        Me.Panel1.Controls.Add(Me.lblAnchoCinta)
        Me.Panel1.Controls.Add(Me.pboxAverage)
        Me.Panel1.Controls.Add(Me.cbAnchoCinta)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 30)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(280, 118)
        Me.Panel1.TabIndex = 72
        '
        'txtBeltTime
        '
        Me.txtBeltTime.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBeltTime.Location = New System.Drawing.Point(123, 51)
        Me.txtBeltTime.Name = "txtBeltTime"
        Me.txtBeltTime.Size = New System.Drawing.Size(89, 25)
        Me.txtBeltTime.TabIndex = 182
        Me.txtBeltTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 84)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 17)
        Me.Label2.TabIndex = 181
        Me.Label2.Text = "Stored average"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 17)
        Me.Label1.TabIndex = 180
        Me.Label1.Text = "Reading Timeout"
        '
        'lblAnchoCinta
        '
        Me.lblAnchoCinta.AutoSize = True
        Me.lblAnchoCinta.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnchoCinta.Location = New System.Drawing.Point(5, 19)
        Me.lblAnchoCinta.Name = "lblAnchoCinta"
        Me.lblAnchoCinta.Size = New System.Drawing.Size(70, 17)
        Me.lblAnchoCinta.TabIndex = 170
        Me.lblAnchoCinta.Text = "Belt Width:"
        '
        'pboxAverage
        '
        Me.pboxAverage.Image = My.Resources.Resources.led_gris_500
        Me.pboxAverage.Location = New System.Drawing.Point(123, 89)
        Me.pboxAverage.MaximumSize = New System.Drawing.Size(14, 14)
        Me.pboxAverage.MinimumSize = New System.Drawing.Size(13, 13)
        Me.pboxAverage.Name = "pboxAverage"
        Me.pboxAverage.Size = New System.Drawing.Size(13, 13)
        Me.pboxAverage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxAverage.TabIndex = 177
        Me.pboxAverage.TabStop = False
        '
        'cbAnchoCinta
        '
        Me.cbAnchoCinta.BackColor = System.Drawing.SystemColors.Window
        Me.cbAnchoCinta.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbAnchoCinta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAnchoCinta.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAnchoCinta.FormattingEnabled = True
        Me.cbAnchoCinta.Location = New System.Drawing.Point(123, 16)
        Me.cbAnchoCinta.Name = "cbAnchoCinta"
        Me.cbAnchoCinta.Size = New System.Drawing.Size(89, 26)
        Me.cbAnchoCinta.TabIndex = 171
        '
        'panelCabecera
        '
        Me.panelCabecera.BackColor = System.Drawing.Color.WhiteSmoke
        Me.panelCabecera.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.panelCabecera.BorderWidth = 1
        Me.panelCabecera.Controls.Add(Me.btnToggle)
        Me.panelCabecera.Controls.Add(Me.lblTitulo)
        Me.panelCabecera.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelCabecera.Location = New System.Drawing.Point(0, 0)
        Me.panelCabecera.Name = "panelCabecera"
        Me.panelCabecera.Size = New System.Drawing.Size(280, 30)
        Me.panelCabecera.TabIndex = 73
        '
        'btnToggle
        '
        Me.btnToggle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnToggle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnToggle.Image = My.Resources.Resources.Collapse_svg
        Me.btnToggle.Location = New System.Drawing.Point(260, 11)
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
        Me.lblTitulo.Size = New System.Drawing.Size(40, 21)
        Me.lblTitulo.TabIndex = 1
        Me.lblTitulo.Text = "Belt "
        '
        'picTimeout
        '
        Me.picTimeout.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.picTimeout.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.picTimeout.FechaPeticion = New Date(CType(0, Long))
        Me.picTimeout.Image = My.Resources.Resources.ERR
        Me.picTimeout.IndiceConexion = 0
        Me.picTimeout.IndiceDispositivo = 0
        Me.picTimeout.Location = New System.Drawing.Point(218, 55)
        Me.picTimeout.Name = "picTimeout"
        Me.picTimeout.Size = New System.Drawing.Size(16, 16)
        Me.picTimeout.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picTimeout.TabIndex = 183
        Me.picTimeout.TabStop = False
        Me.picTimeout.TiempoEsperaPeticionSinResponder = 3
        Me.picTimeout.Visible = True
        '
        'picAnchoCinta
        '
        Me.picAnchoCinta.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.picAnchoCinta.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.picAnchoCinta.FechaPeticion = New Date(CType(0, Long))
        Me.picAnchoCinta.Image = My.Resources.Resources.ERR
        Me.picAnchoCinta.IndiceConexion = 0
        Me.picAnchoCinta.IndiceDispositivo = 0
        Me.picAnchoCinta.Location = New System.Drawing.Point(218, 20)
        Me.picAnchoCinta.Name = "picAnchoCinta"
        Me.picAnchoCinta.Size = New System.Drawing.Size(16, 16)
        Me.picAnchoCinta.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picAnchoCinta.TabIndex = 179
        Me.picAnchoCinta.TabStop = False
        Me.picAnchoCinta.TiempoEsperaPeticionSinResponder = 3
        Me.picAnchoCinta.Visible = True
        '
        'ECinta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Expander31)
        Me.Name = "ECinta"
        Me.Size = New System.Drawing.Size(280, 153)
        Me.Expander31.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pboxAverage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelCabecera.ResumeLayout(False)
        Me.panelCabecera.PerformLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAnchoCinta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents picAnchoCinta As PictureBoxToolsNG
    Friend WithEvents lblAnchoCinta As System.Windows.Forms.Label
    Friend WithEvents pboxAverage As System.Windows.Forms.PictureBox
    Friend WithEvents cbAnchoCinta As System.Windows.Forms.ComboBox
    Friend WithEvents panelCabecera As Cynovan.UIControls.Panel
    Friend WithEvents btnToggle As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents Expander31 As Cynovan.UIControls.Expander3
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtBeltTime As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents picTimeout As ToolsNG.PictureBoxToolsNG

End Class
