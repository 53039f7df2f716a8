<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EDisplayCabina
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                Me.Parar()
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
        Me.Expander31 = New Cynovan.UIControls.Expander3()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblSelecTipoDisplay = New System.Windows.Forms.Label()
        Me.pboxCampana = New System.Windows.Forms.PictureBox()
        Me.pboxEstadoAlCompleto = New System.Windows.Forms.PictureBox()
        Me.lblCompleto = New System.Windows.Forms.Label()
        Me.pboxEstadoAlSobrecarga = New System.Windows.Forms.PictureBox()
        Me.lblTipoSalida = New System.Windows.Forms.Label()
        Me.cbDisplay = New System.Windows.Forms.ComboBox()
        Me.lblSobrecarga = New System.Windows.Forms.Label()
        Me.pboxSalidaIncrem = New System.Windows.Forms.PictureBox()
        Me.panelCabecera = New Cynovan.UIControls.Panel()
        Me.btnToggle = New System.Windows.Forms.PictureBox()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.picDisplayCabina = New ToolsNG.PictureBoxToolsNG()
        Me.Expander31.SuspendLayout
        Me.Panel1.SuspendLayout
        CType(Me.pboxCampana,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.pboxEstadoAlCompleto,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.pboxEstadoAlSobrecarga,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.pboxSalidaIncrem,System.ComponentModel.ISupportInitialize).BeginInit
        Me.panelCabecera.SuspendLayout
        CType(Me.btnToggle,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.picDisplayCabina,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'Expander31
        '
        Me.Expander31.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Expander31.Body = Me.Panel1
        Me.Expander31.Controls.Add(Me.Panel1)
        Me.Expander31.Controls.Add(Me.panelCabecera)
        Me.Expander31.Header = Me.panelCabecera
        Me.Expander31.Location = New System.Drawing.Point(0,0)
        Me.Expander31.Name = "Expander31"
        Me.Expander31.Size = New System.Drawing.Size(261,148)
        Me.Expander31.TabIndex = 1
        Me.Expander31.ToggleControl = Me.btnToggle
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.picDisplayCabina)
        Me.Panel1.Controls.Add(Me.lblSelecTipoDisplay)
        Me.Panel1.Controls.Add(Me.pboxCampana)
        Me.Panel1.Controls.Add(Me.pboxEstadoAlCompleto)
        Me.Panel1.Controls.Add(Me.lblCompleto)
        Me.Panel1.Controls.Add(Me.pboxEstadoAlSobrecarga)
        Me.Panel1.Controls.Add(Me.lblTipoSalida)
        Me.Panel1.Controls.Add(Me.cbDisplay)
        Me.Panel1.Controls.Add(Me.lblSobrecarga)
        Me.Panel1.Controls.Add(Me.pboxSalidaIncrem)
        Me.Panel1.Location = New System.Drawing.Point(0,30)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(261,118)
        Me.Panel1.TabIndex = 2
        '
        'lblSelecTipoDisplay
        '
        Me.lblSelecTipoDisplay.AutoSize = true
        Me.lblSelecTipoDisplay.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblSelecTipoDisplay.Location = New System.Drawing.Point(5, 19)
        Me.lblSelecTipoDisplay.Name = "lblSelecTipoDisplay"
        Me.lblSelecTipoDisplay.Size = New System.Drawing.Size(114, 17)
        Me.lblSelecTipoDisplay.TabIndex = 170
        Me.lblSelecTipoDisplay.Text = "Display de cabina:"
        '
        'pboxCampana
        '
        Me.pboxCampana.Image = My.Resources.Resources.CAMPANA_DESHABILITADA
        Me.pboxCampana.Location = New System.Drawing.Point(223, 72)
        Me.pboxCampana.Name = "pboxCampana"
        Me.pboxCampana.Size = New System.Drawing.Size(24, 24)
        Me.pboxCampana.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxCampana.TabIndex = 178
        Me.pboxCampana.TabStop = false
        '
        'pboxEstadoAlCompleto
        '
        Me.pboxEstadoAlCompleto.Image = My.Resources.Resources.led_gris_500
        Me.pboxEstadoAlCompleto.Location = New System.Drawing.Point(15, 79)
        Me.pboxEstadoAlCompleto.MaximumSize = New System.Drawing.Size(14, 14)
        Me.pboxEstadoAlCompleto.MinimumSize = New System.Drawing.Size(13, 13)
        Me.pboxEstadoAlCompleto.Name = "pboxEstadoAlCompleto"
        Me.pboxEstadoAlCompleto.Size = New System.Drawing.Size(13, 13)
        Me.pboxEstadoAlCompleto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxEstadoAlCompleto.TabIndex = 177
        Me.pboxEstadoAlCompleto.TabStop = false
        '
        'lblCompleto
        '
        Me.lblCompleto.AutoSize = true
        Me.lblCompleto.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblCompleto.Location = New System.Drawing.Point(32, 77)
        Me.lblCompleto.Name = "lblCompleto"
        Me.lblCompleto.Size = New System.Drawing.Size(65, 17)
        Me.lblCompleto.TabIndex = 172
        Me.lblCompleto.Text = "Completo"
        '
        'pboxEstadoAlSobrecarga
        '
        Me.pboxEstadoAlSobrecarga.Image = My.Resources.Resources.led_gris_500
        Me.pboxEstadoAlSobrecarga.Location = New System.Drawing.Point(123, 79)
        Me.pboxEstadoAlSobrecarga.MaximumSize = New System.Drawing.Size(14, 14)
        Me.pboxEstadoAlSobrecarga.MinimumSize = New System.Drawing.Size(13, 13)
        Me.pboxEstadoAlSobrecarga.Name = "pboxEstadoAlSobrecarga"
        Me.pboxEstadoAlSobrecarga.Size = New System.Drawing.Size(13, 13)
        Me.pboxEstadoAlSobrecarga.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxEstadoAlSobrecarga.TabIndex = 176
        Me.pboxEstadoAlSobrecarga.TabStop = false
        '
        'lblTipoSalida
        '
        Me.lblTipoSalida.AutoSize = true
        Me.lblTipoSalida.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblTipoSalida.Location = New System.Drawing.Point(5, 52)
        Me.lblTipoSalida.Name = "lblTipoSalida"
        Me.lblTipoSalida.Size = New System.Drawing.Size(117, 17)
        Me.lblTipoSalida.TabIndex = 174
        Me.lblTipoSalida.Text = "Salida Incremental:"
        '
        'cbDisplay
        '
        Me.cbDisplay.BackColor = System.Drawing.SystemColors.Window
        Me.cbDisplay.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbDisplay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDisplay.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cbDisplay.FormattingEnabled = true
        Me.cbDisplay.Location = New System.Drawing.Point(123, 16)
        Me.cbDisplay.Name = "cbDisplay"
        Me.cbDisplay.Size = New System.Drawing.Size(100, 26)
        Me.cbDisplay.TabIndex = 171
        '
        'lblSobrecarga
        '
        Me.lblSobrecarga.AutoSize = true
        Me.lblSobrecarga.BackColor = System.Drawing.Color.Transparent
        Me.lblSobrecarga.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblSobrecarga.Location = New System.Drawing.Point(141, 77)
        Me.lblSobrecarga.Name = "lblSobrecarga"
        Me.lblSobrecarga.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblSobrecarga.Size = New System.Drawing.Size(81, 17)
        Me.lblSobrecarga.TabIndex = 175
        Me.lblSobrecarga.Text = "Sobrecarga"
        Me.lblSobrecarga.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pboxSalidaIncrem
        '
        Me.pboxSalidaIncrem.Image = My.Resources.Resources.salida_incremental_fase_0
        Me.pboxSalidaIncrem.Location = New System.Drawing.Point(6, 73)
        Me.pboxSalidaIncrem.Name = "pboxSalidaIncrem"
        Me.pboxSalidaIncrem.Size = New System.Drawing.Size(202, 24)
        Me.pboxSalidaIncrem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxSalidaIncrem.TabIndex = 173
        Me.pboxSalidaIncrem.TabStop = false
        '
        'panelCabecera
        '
        Me.panelCabecera.BackColor = System.Drawing.Color.WhiteSmoke
        Me.panelCabecera.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.panelCabecera.BorderWidth = 1
        Me.panelCabecera.Controls.Add(Me.btnToggle)
        Me.panelCabecera.Controls.Add(Me.lblTitulo)
        Me.panelCabecera.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelCabecera.Location = New System.Drawing.Point(0,0)
        Me.panelCabecera.Name = "panelCabecera"
        Me.panelCabecera.Size = New System.Drawing.Size(261,30)
        Me.panelCabecera.TabIndex = 71
        '
        'btnToggle
        '
        Me.btnToggle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnToggle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnToggle.Image = My.Resources.Resources.Collapse_svg
        Me.btnToggle.Location = New System.Drawing.Point(241, 11)
        Me.btnToggle.Name = "btnToggle"
        Me.btnToggle.Size = New System.Drawing.Size(10, 8)
        Me.btnToggle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnToggle.TabIndex = 2
        Me.btnToggle.TabStop = false
        Me.btnToggle.Visible = false
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = true
        Me.lblTitulo.Font = New System.Drawing.Font("Segoe UI", 12!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblTitulo.Location = New System.Drawing.Point(5, 3)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(115, 21)
        Me.lblTitulo.TabIndex = 1
        Me.lblTitulo.Text = "Display Cabina"
        '
        'picDisplayCabina
        '
        Me.picDisplayCabina.Comando = ToolsNG.PictureBoxToolsNG.ComandoRelacionado.Undefined
        Me.picDisplayCabina.Estado = ToolsNG.PictureBoxToolsNG.EstadoPeticion.Cargando
        Me.picDisplayCabina.FechaPeticion = New Date(0)
        Me.picDisplayCabina.Image = My.Resources.Resources.ERR
        Me.picDisplayCabina.IndiceConexion = 0
        Me.picDisplayCabina.IndiceDispositivo = 0
        Me.picDisplayCabina.Location = New System.Drawing.Point(230, 21)
        Me.picDisplayCabina.Name = "picDisplayCabina"
        Me.picDisplayCabina.Size = New System.Drawing.Size(16, 16)
        Me.picDisplayCabina.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picDisplayCabina.TabIndex = 179
        Me.picDisplayCabina.TabStop = false
        Me.picDisplayCabina.TiempoEsperaPeticionSinResponder = 3
        Me.picDisplayCabina.Visible = true
        '
        'EDisplayCabina
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.Expander31)
        Me.Name = "EDisplayCabina"
        Me.Size = New System.Drawing.Size(262, 148)
        Me.Expander31.ResumeLayout(false)
        Me.Panel1.ResumeLayout(false)
        Me.Panel1.PerformLayout
        CType(Me.pboxCampana,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.pboxEstadoAlCompleto,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.pboxEstadoAlSobrecarga,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.pboxSalidaIncrem,System.ComponentModel.ISupportInitialize).EndInit
        Me.panelCabecera.ResumeLayout(false)
        Me.panelCabecera.PerformLayout
        CType(Me.btnToggle,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.picDisplayCabina,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents picDisplayCabina As PictureBoxToolsNG
    Friend WithEvents pboxCampana As System.Windows.Forms.PictureBox
    Friend WithEvents pboxEstadoAlCompleto As System.Windows.Forms.PictureBox
    Friend WithEvents pboxEstadoAlSobrecarga As System.Windows.Forms.PictureBox
    Friend WithEvents cbDisplay As System.Windows.Forms.ComboBox
    Friend WithEvents lblSobrecarga As System.Windows.Forms.Label
    Friend WithEvents lblSelecTipoDisplay As System.Windows.Forms.Label
    Friend WithEvents lblTipoSalida As System.Windows.Forms.Label
    Friend WithEvents lblCompleto As System.Windows.Forms.Label
    Friend WithEvents pboxSalidaIncrem As System.Windows.Forms.PictureBox
    Friend WithEvents Expander31 As Cynovan.UIControls.Expander3
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents panelCabecera As Cynovan.UIControls.Panel
    Friend WithEvents btnToggle As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitulo As System.Windows.Forms.Label

End Class
