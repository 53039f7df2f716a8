<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EPesaje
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EPesaje))
        Me.Expander31 = New Cynovan.UIControls.Expander3()
        Me.panelContenido = New System.Windows.Forms.Panel()
        Me.picCell = New ToolsNG.PictureBoxToolsNG()
        Me.picSuspension = New ToolsNG.PictureBoxToolsNG()
        Me.picUnidades = New ToolsNG.PictureBoxToolsNG()
        Me.txtNumAlarmas = New System.Windows.Forms.TextBox()
        Me.lblNumAlarmas = New System.Windows.Forms.Label()
        Me.txtNumReles = New System.Windows.Forms.TextBox()
        Me.lblNumReles = New System.Windows.Forms.Label()
        Me.lblLoadUnd = New System.Windows.Forms.Label()
        Me.cbSuspension = New System.Windows.Forms.ComboBox()
        Me.cbUnidades = New System.Windows.Forms.ComboBox()
        Me.lblLoad = New System.Windows.Forms.Label()
        Me.txtLoad = New System.Windows.Forms.TextBox()
        Me.txtCell = New System.Windows.Forms.TextBox()
        Me.lblSuspension = New System.Windows.Forms.Label()
        Me.lblUnidMedida = New System.Windows.Forms.Label()
        Me.lblCell = New System.Windows.Forms.Label()
        Me.Panel1 = New Cynovan.UIControls.Panel()
        Me.btnToggle = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Expander31.SuspendLayout()
        Me.panelContenido.SuspendLayout()
        CType(Me.picCell, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSuspension, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picUnidades, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Expander31
        '
        Me.Expander31.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Expander31.Body = Me.panelContenido
        Me.Expander31.Controls.Add(Me.panelContenido)
        Me.Expander31.Controls.Add(Me.Panel1)
        Me.Expander31.Header = Me.Panel1
        Me.Expander31.Location = New System.Drawing.Point(0, 0)
        Me.Expander31.Name = "Expander31"
        Me.Expander31.Size = New System.Drawing.Size(971, 107)
        Me.Expander31.TabIndex = 1
        Me.Expander31.ToggleControl = Me.btnToggle
        '
        'panelContenido
        '
        Me.panelContenido.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelContenido.BackColor = System.Drawing.Color.White
        Me.panelContenido.Controls.Add(Me.picCell)
        Me.panelContenido.Controls.Add(Me.picSuspension)
        Me.panelContenido.Controls.Add(Me.picUnidades)
        Me.panelContenido.Controls.Add(Me.txtNumAlarmas)
        Me.panelContenido.Controls.Add(Me.lblNumAlarmas)
        Me.panelContenido.Controls.Add(Me.txtNumReles)
        Me.panelContenido.Controls.Add(Me.lblNumReles)
        Me.panelContenido.Controls.Add(Me.lblLoadUnd)
        Me.panelContenido.Controls.Add(Me.cbSuspension)
        Me.panelContenido.Controls.Add(Me.cbUnidades)
        Me.panelContenido.Controls.Add(Me.lblLoad)
        Me.panelContenido.Controls.Add(Me.txtLoad)
        Me.panelContenido.Controls.Add(Me.txtCell)
        Me.panelContenido.Controls.Add(Me.lblSuspension)
        Me.panelContenido.Controls.Add(Me.lblUnidMedida)
        Me.panelContenido.Controls.Add(Me.lblCell)
        Me.panelContenido.Location = New System.Drawing.Point(0, 30)
        Me.panelContenido.Name = "panelContenido"
        Me.panelContenido.Size = New System.Drawing.Size(971, 77)
        Me.panelContenido.TabIndex = 2
        '
        'picCell
        '
        Me.picCell.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.cPESAJE_CELL
        Me.picCell.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Incorrecta
        Me.picCell.FechaPeticion = New Date(CType(0, Long))
        Me.picCell.Image = CType(resources.GetObject("picCell.Image"), System.Drawing.Image)
        Me.picCell.IndiceConexion = 0
        Me.picCell.IndiceDispositivo = 0
        Me.picCell.Location = New System.Drawing.Point(588, 14)
        Me.picCell.Name = "picCell"
        Me.picCell.Size = New System.Drawing.Size(16, 16)
        Me.picCell.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picCell.TabIndex = 114
        Me.picCell.TabStop = False
        Me.picCell.TiempoEsperaPeticionSinResponder = 3
        Me.picCell.Visible = True
        '
        'picSuspension
        '
        Me.picSuspension.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.cSUSPENSION
        Me.picSuspension.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Incorrecta
        Me.picSuspension.FechaPeticion = New Date(CType(0, Long))
        Me.picSuspension.Image = CType(resources.GetObject("picSuspension.Image"), System.Drawing.Image)
        Me.picSuspension.IndiceConexion = 0
        Me.picSuspension.IndiceDispositivo = 0
        Me.picSuspension.Location = New System.Drawing.Point(255, 45)
        Me.picSuspension.Name = "picSuspension"
        Me.picSuspension.Size = New System.Drawing.Size(16, 16)
        Me.picSuspension.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSuspension.TabIndex = 113
        Me.picSuspension.TabStop = False
        Me.picSuspension.TiempoEsperaPeticionSinResponder = 3
        Me.picSuspension.Visible = True
        '
        'picUnidades
        '
        Me.picUnidades.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.cUNIDADES
        Me.picUnidades.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Incorrecta
        Me.picUnidades.FechaPeticion = New Date(CType(0, Long))
        Me.picUnidades.Image = CType(resources.GetObject("picUnidades.Image"), System.Drawing.Image)
        Me.picUnidades.IndiceConexion = 0
        Me.picUnidades.IndiceDispositivo = 0
        Me.picUnidades.Location = New System.Drawing.Point(255, 14)
        Me.picUnidades.Name = "picUnidades"
        Me.picUnidades.Size = New System.Drawing.Size(16, 16)
        Me.picUnidades.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picUnidades.TabIndex = 112
        Me.picUnidades.TabStop = False
        Me.picUnidades.TiempoEsperaPeticionSinResponder = 3
        Me.picUnidades.Visible = True
        '
        'txtNumAlarmas
        '
        Me.txtNumAlarmas.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtNumAlarmas.Enabled = False
        Me.txtNumAlarmas.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtNumAlarmas.ForeColor = System.Drawing.Color.Black
        Me.txtNumAlarmas.Location = New System.Drawing.Point(850, 10)
        Me.txtNumAlarmas.Name = "txtNumAlarmas"
        Me.txtNumAlarmas.ReadOnly = True
        Me.txtNumAlarmas.Size = New System.Drawing.Size(72, 25)
        Me.txtNumAlarmas.TabIndex = 111
        Me.txtNumAlarmas.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtNumAlarmas.Visible = False
        '
        'lblNumAlarmas
        '
        Me.lblNumAlarmas.AutoSize = True
        Me.lblNumAlarmas.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblNumAlarmas.Location = New System.Drawing.Point(654, 13)
        Me.lblNumAlarmas.Name = "lblNumAlarmas"
        Me.lblNumAlarmas.Size = New System.Drawing.Size(128, 17)
        Me.lblNumAlarmas.TabIndex = 110
        Me.lblNumAlarmas.Text = "Número de alarmas:"
        Me.lblNumAlarmas.Visible = False
        '
        'txtNumReles
        '
        Me.txtNumReles.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtNumReles.Enabled = False
        Me.txtNumReles.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtNumReles.ForeColor = System.Drawing.Color.Black
        Me.txtNumReles.Location = New System.Drawing.Point(850, 42)
        Me.txtNumReles.MaxLength = 2
        Me.txtNumReles.Name = "txtNumReles"
        Me.txtNumReles.ReadOnly = True
        Me.txtNumReles.Size = New System.Drawing.Size(72, 25)
        Me.txtNumReles.TabIndex = 109
        Me.txtNumReles.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtNumReles.Visible = False
        '
        'lblNumReles
        '
        Me.lblNumReles.AutoSize = True
        Me.lblNumReles.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblNumReles.Location = New System.Drawing.Point(654, 44)
        Me.lblNumReles.Name = "lblNumReles"
        Me.lblNumReles.Size = New System.Drawing.Size(110, 17)
        Me.lblNumReles.TabIndex = 108
        Me.lblNumReles.Text = "Número de reles:"
        Me.lblNumReles.Visible = False
        '
        'lblLoadUnd
        '
        Me.lblLoadUnd.AutoSize = True
        Me.lblLoadUnd.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblLoadUnd.Location = New System.Drawing.Point(584, 44)
        Me.lblLoadUnd.Name = "lblLoadUnd"
        Me.lblLoadUnd.Size = New System.Drawing.Size(13, 17)
        Me.lblLoadUnd.TabIndex = 107
        Me.lblLoadUnd.Text = "-"
        '
        'cbSuspension
        '
        Me.cbSuspension.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbSuspension.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSuspension.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.cbSuspension.FormattingEnabled = True
        Me.cbSuspension.Location = New System.Drawing.Point(163, 42)
        Me.cbSuspension.Name = "cbSuspension"
        Me.cbSuspension.Size = New System.Drawing.Size(86, 26)
        Me.cbSuspension.TabIndex = 106
        '
        'cbUnidades
        '
        Me.cbUnidades.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbUnidades.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbUnidades.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.cbUnidades.FormattingEnabled = True
        Me.cbUnidades.Location = New System.Drawing.Point(163, 10)
        Me.cbUnidades.Name = "cbUnidades"
        Me.cbUnidades.Size = New System.Drawing.Size(86, 26)
        Me.cbUnidades.TabIndex = 105
        '
        'lblLoad
        '
        Me.lblLoad.AutoSize = True
        Me.lblLoad.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblLoad.Location = New System.Drawing.Point(287, 44)
        Me.lblLoad.Name = "lblLoad"
        Me.lblLoad.Size = New System.Drawing.Size(94, 17)
        Me.lblLoad.TabIndex = 104
        Me.lblLoad.Text = "Valor de Load:"
        '
        'txtLoad
        '
        Me.txtLoad.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtLoad.Enabled = False
        Me.txtLoad.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtLoad.ForeColor = System.Drawing.Color.Black
        Me.txtLoad.Location = New System.Drawing.Point(498, 41)
        Me.txtLoad.Name = "txtLoad"
        Me.txtLoad.Size = New System.Drawing.Size(84, 25)
        Me.txtLoad.TabIndex = 103
        Me.txtLoad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCell
        '
        Me.txtCell.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.txtCell.ForeColor = System.Drawing.Color.Black
        Me.txtCell.Location = New System.Drawing.Point(497, 10)
        Me.txtCell.MaxLength = 6
        Me.txtCell.Name = "txtCell"
        Me.txtCell.Size = New System.Drawing.Size(85, 25)
        Me.txtCell.TabIndex = 102
        Me.txtCell.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSuspension
        '
        Me.lblSuspension.AutoSize = True
        Me.lblSuspension.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblSuspension.Location = New System.Drawing.Point(13, 44)
        Me.lblSuspension.Name = "lblSuspension"
        Me.lblSuspension.Size = New System.Drawing.Size(125, 17)
        Me.lblSuspension.TabIndex = 101
        Me.lblSuspension.Text = "Tipo de suspensión:"
        '
        'lblUnidMedida
        '
        Me.lblUnidMedida.AutoSize = True
        Me.lblUnidMedida.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblUnidMedida.Location = New System.Drawing.Point(13, 13)
        Me.lblUnidMedida.Name = "lblUnidMedida"
        Me.lblUnidMedida.Size = New System.Drawing.Size(128, 17)
        Me.lblUnidMedida.TabIndex = 100
        Me.lblUnidMedida.Text = "Unidad de medidad:"
        '
        'lblCell
        '
        Me.lblCell.AutoSize = True
        Me.lblCell.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblCell.Location = New System.Drawing.Point(286, 13)
        Me.lblCell.Name = "lblCell"
        Me.lblCell.Size = New System.Drawing.Size(84, 17)
        Me.lblCell.TabIndex = 99
        Me.lblCell.Text = "Valor de cell:"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.BorderWidth = 1
        Me.Panel1.Controls.Add(Me.btnToggle)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(971, 30)
        Me.Panel1.TabIndex = 70
        '
        'btnToggle
        '
        Me.btnToggle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnToggle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnToggle.Image = My.Resources.Resources.Collapse_svg
        Me.btnToggle.Location = New System.Drawing.Point(951, 11)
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
        Me.Label1.Size = New System.Drawing.Size(166, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Titulo expander pesaje"
        '
        'EPesaje
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Expander31)
        Me.Name = "EPesaje"
        Me.Size = New System.Drawing.Size(971, 107)
        Me.Expander31.ResumeLayout(False)
        Me.panelContenido.ResumeLayout(False)
        Me.panelContenido.PerformLayout()
        CType(Me.picCell, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSuspension, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picUnidades, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Expander31 As Cynovan.UIControls.Expander3
    Friend WithEvents panelContenido As System.Windows.Forms.Panel
    Friend WithEvents picCell As ToolsNG.PictureBoxToolsNG
    Friend WithEvents picSuspension As ToolsNG.PictureBoxToolsNG
    Friend WithEvents picUnidades As ToolsNG.PictureBoxToolsNG
    Friend WithEvents txtNumAlarmas As System.Windows.Forms.TextBox
    Friend WithEvents lblNumAlarmas As System.Windows.Forms.Label
    Friend WithEvents txtNumReles As System.Windows.Forms.TextBox
    Friend WithEvents lblNumReles As System.Windows.Forms.Label
    Friend WithEvents lblLoadUnd As System.Windows.Forms.Label
    Friend WithEvents cbSuspension As System.Windows.Forms.ComboBox
    Friend WithEvents cbUnidades As System.Windows.Forms.ComboBox
    Friend WithEvents lblLoad As System.Windows.Forms.Label
    Friend WithEvents txtLoad As System.Windows.Forms.TextBox
    Friend WithEvents txtCell As System.Windows.Forms.TextBox
    Friend WithEvents lblSuspension As System.Windows.Forms.Label
    Friend WithEvents lblUnidMedida As System.Windows.Forms.Label
    Friend WithEvents lblCell As System.Windows.Forms.Label
    Friend WithEvents Panel1 As Cynovan.UIControls.Panel
    Friend WithEvents btnToggle As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
