<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ESalidaAnalogica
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
        Me.lblMaActual = New System.Windows.Forms.Label()
        Me.lblValoresMa = New System.Windows.Forms.Label()
        Me.pbMa = New System.Windows.Forms.ProgressBar()
        Me.lblVActual = New System.Windows.Forms.Label()
        Me.lblValoresVolt = New System.Windows.Forms.Label()
        Me.pbVolt = New System.Windows.Forms.ProgressBar()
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
        'lblMaActual
        '
        Me.lblMaActual.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMaActual.BackColor = System.Drawing.Color.Transparent
        Me.lblMaActual.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblMaActual.Location = New System.Drawing.Point(195, 49)
        Me.lblMaActual.Name = "lblMaActual"
        Me.lblMaActual.Size = New System.Drawing.Size(55, 17)
        Me.lblMaActual.TabIndex = 26
        Me.lblMaActual.Text = "20.0 mA"
        Me.lblMaActual.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblValoresMa
        '
        Me.lblValoresMa.AutoSize = True
        Me.lblValoresMa.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblValoresMa.Location = New System.Drawing.Point(6, 49)
        Me.lblValoresMa.Name = "lblValoresMa"
        Me.lblValoresMa.Size = New System.Drawing.Size(57, 17)
        Me.lblValoresMa.TabIndex = 25
        Me.lblValoresMa.Text = "4-20 mA"
        '
        'pbMa
        '
        Me.pbMa.Location = New System.Drawing.Point(70, 50)
        Me.pbMa.Maximum = 20
        Me.pbMa.MaximumSize = New System.Drawing.Size(118, 14)
        Me.pbMa.Minimum = 4
        Me.pbMa.Name = "pbMa"
        Me.pbMa.Size = New System.Drawing.Size(118, 14)
        Me.pbMa.TabIndex = 24
        Me.pbMa.Value = 20
        '
        'lblVActual
        '
        Me.lblVActual.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVActual.BackColor = System.Drawing.Color.Transparent
        Me.lblVActual.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblVActual.Location = New System.Drawing.Point(198, 15)
        Me.lblVActual.Name = "lblVActual"
        Me.lblVActual.Size = New System.Drawing.Size(51, 17)
        Me.lblVActual.TabIndex = 23
        Me.lblVActual.Text = "10.0 V"
        Me.lblVActual.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblValoresVolt
        '
        Me.lblValoresVolt.AutoSize = True
        Me.lblValoresVolt.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.lblValoresVolt.Location = New System.Drawing.Point(6, 15)
        Me.lblValoresVolt.Name = "lblValoresVolt"
        Me.lblValoresVolt.Size = New System.Drawing.Size(46, 17)
        Me.lblValoresVolt.TabIndex = 22
        Me.lblValoresVolt.Text = "0-10 V"
        '
        'pbVolt
        '
        Me.pbVolt.Location = New System.Drawing.Point(70, 17)
        Me.pbVolt.Maximum = 10
        Me.pbVolt.MaximumSize = New System.Drawing.Size(118, 14)
        Me.pbVolt.Name = "pbVolt"
        Me.pbVolt.Size = New System.Drawing.Size(118, 14)
        Me.pbVolt.TabIndex = 21
        '
        'Expander31
        '
        Me.Expander31.Body = Me.Panel1
        Me.Expander31.Controls.Add(Me.Panel1)
        Me.Expander31.Controls.Add(Me.panelCabecera)
        Me.Expander31.Header = Me.panelCabecera
        Me.Expander31.Location = New System.Drawing.Point(0, 0)
        Me.Expander31.Name = "Expander31"
        Me.Expander31.Size = New System.Drawing.Size(262, 110)
        Me.Expander31.TabIndex = 1
        Me.Expander31.ToggleControl = Me.btnToggle
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblMaActual)
        Me.Panel1.Controls.Add(Me.pbVolt)
        Me.Panel1.Controls.Add(Me.lblValoresMa)
        Me.Panel1.Controls.Add(Me.lblValoresVolt)
        Me.Panel1.Controls.Add(Me.pbMa)
        Me.Panel1.Controls.Add(Me.lblVActual)
        Me.Panel1.Location = New System.Drawing.Point(0, 30)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(262, 80)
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
        Me.panelCabecera.TabIndex = 74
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
        Me.Label1.Size = New System.Drawing.Size(196, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Expander Salida Analogica"
        '
        'ESalidaAnalogica
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.Expander31)
        Me.Name = "ESalidaAnalogica"
        Me.Size = New System.Drawing.Size(262, 110)
        Me.Expander31.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.panelCabecera.ResumeLayout(False)
        Me.panelCabecera.PerformLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMaActual As System.Windows.Forms.Label
    Friend WithEvents lblValoresMa As System.Windows.Forms.Label
    Friend WithEvents pbMa As System.Windows.Forms.ProgressBar
    Friend WithEvents lblVActual As System.Windows.Forms.Label
    Friend WithEvents lblValoresVolt As System.Windows.Forms.Label
    Friend WithEvents pbVolt As System.Windows.Forms.ProgressBar
    Friend WithEvents Expander31 As Cynovan.UIControls.Expander3
    Friend WithEvents panelCabecera As Cynovan.UIControls.Panel
    Friend WithEvents btnToggle As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
