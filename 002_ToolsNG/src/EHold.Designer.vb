<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EHold
    Inherits System.Windows.Forms.UserControl


    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then Parar()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EHold))
        Me.expHold = New Cynovan.UIControls.Expander3()
        Me.panelBody = New System.Windows.Forms.Panel()
        Me.lblHoldLlegada = New System.Windows.Forms.Label()
        Me.lblHoldSalida = New System.Windows.Forms.Label()
        Me.lblHoldLleg = New System.Windows.Forms.Label()
        Me.lblHoldSal = New System.Windows.Forms.Label()
        Me.lblEstadoHold = New System.Windows.Forms.Label()
        Me.picEstadoHold = New System.Windows.Forms.PictureBox()
        Me.panelCabecera = New Cynovan.UIControls.Panel()
        Me.btnToggle = New System.Windows.Forms.PictureBox()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.expHold.SuspendLayout()
        Me.panelBody.SuspendLayout()
        CType(Me.picEstadoHold, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelCabecera.SuspendLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'expHold
        '
        Me.expHold.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.expHold.Body = Me.panelBody
        Me.expHold.Controls.Add(Me.panelBody)
        Me.expHold.Controls.Add(Me.panelCabecera)
        Me.expHold.Header = Me.panelCabecera
        Me.expHold.Location = New System.Drawing.Point(0, 0)
        Me.expHold.Name = "expHold"
        Me.expHold.Size = New System.Drawing.Size(262, 139)
        Me.expHold.TabIndex = 1
        Me.expHold.ToggleControl = Me.btnToggle
        '
        'panelBody
        '
        Me.panelBody.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelBody.BackColor = System.Drawing.Color.White
        Me.panelBody.Controls.Add(Me.lblHoldLlegada)
        Me.panelBody.Controls.Add(Me.lblHoldSalida)
        Me.panelBody.Controls.Add(Me.lblHoldLleg)
        Me.panelBody.Controls.Add(Me.lblHoldSal)
        Me.panelBody.Controls.Add(Me.lblEstadoHold)
        Me.panelBody.Controls.Add(Me.picEstadoHold)
        Me.panelBody.Location = New System.Drawing.Point(0, 30)
        Me.panelBody.Name = "panelBody"
        Me.panelBody.Size = New System.Drawing.Size(261, 109)
        Me.panelBody.TabIndex = 0
        '
        'lblHoldLlegada
        '
        Me.lblHoldLlegada.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHoldLlegada.AutoSize = True
        Me.lblHoldLlegada.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHoldLlegada.Location = New System.Drawing.Point(225, 74)
        Me.lblHoldLlegada.Name = "lblHoldLlegada"
        Me.lblHoldLlegada.Size = New System.Drawing.Size(13, 17)
        Me.lblHoldLlegada.TabIndex = 67
        Me.lblHoldLlegada.Text = "-"
        Me.lblHoldLlegada.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHoldSalida
        '
        Me.lblHoldSalida.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHoldSalida.AutoSize = True
        Me.lblHoldSalida.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHoldSalida.Location = New System.Drawing.Point(225, 44)
        Me.lblHoldSalida.Name = "lblHoldSalida"
        Me.lblHoldSalida.Size = New System.Drawing.Size(13, 17)
        Me.lblHoldSalida.TabIndex = 66
        Me.lblHoldSalida.Text = "-"
        Me.lblHoldSalida.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHoldLleg
        '
        Me.lblHoldLleg.AutoSize = True
        Me.lblHoldLleg.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHoldLleg.Location = New System.Drawing.Point(5, 74)
        Me.lblHoldLleg.Name = "lblHoldLleg"
        Me.lblHoldLleg.Size = New System.Drawing.Size(139, 17)
        Me.lblHoldLleg.TabIndex = 65
        Me.lblHoldLleg.Text = "Zeit bis ende messung"
        '
        'lblHoldSal
        '
        Me.lblHoldSal.AutoSize = True
        Me.lblHoldSal.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHoldSal.Location = New System.Drawing.Point(5, 44)
        Me.lblHoldSal.Name = "lblHoldSal"
        Me.lblHoldSal.Size = New System.Drawing.Size(139, 17)
        Me.lblHoldSal.TabIndex = 64
        Me.lblHoldSal.Text = "Zeit bis ende messung"
        '
        'lblEstadoHold
        '
        Me.lblEstadoHold.AutoSize = True
        Me.lblEstadoHold.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblEstadoHold.Location = New System.Drawing.Point(34, 13)
        Me.lblEstadoHold.Name = "lblEstadoHold"
        Me.lblEstadoHold.Size = New System.Drawing.Size(57, 19)
        Me.lblEstadoHold.TabIndex = 63
        Me.lblEstadoHold.Text = "HoldOn"
        '
        'picEstadoHold
        '
        Me.picEstadoHold.Image = CType(resources.GetObject("picEstadoHold.Image"), System.Drawing.Image)
        Me.picEstadoHold.Location = New System.Drawing.Point(15, 17)
        Me.picEstadoHold.Name = "picEstadoHold"
        Me.picEstadoHold.Size = New System.Drawing.Size(13, 13)
        Me.picEstadoHold.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picEstadoHold.TabIndex = 62
        Me.picEstadoHold.TabStop = False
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
        Me.panelCabecera.Size = New System.Drawing.Size(262, 30)
        Me.panelCabecera.TabIndex = 72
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
        Me.lblTitulo.Name = "Label1"
        Me.lblTitulo.Size = New System.Drawing.Size(112, 21)
        Me.lblTitulo.TabIndex = 1
        Me.lblTitulo.Text = "Expander Hold"
        '
        'EHold
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.expHold)
        Me.Name = "EHold"
        Me.Size = New System.Drawing.Size(262, 140)
        Me.expHold.ResumeLayout(False)
        Me.panelBody.ResumeLayout(False)
        Me.panelBody.PerformLayout()
        CType(Me.picEstadoHold, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelCabecera.ResumeLayout(False)
        Me.panelCabecera.PerformLayout()
        CType(Me.btnToggle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panelBody As System.Windows.Forms.Panel
    Friend WithEvents lblHoldLlegada As Label
    Friend WithEvents lblHoldSalida As Label
    Friend WithEvents lblHoldLleg As Label
    Friend WithEvents lblHoldSal As Label
    Friend WithEvents lblEstadoHold As Label
    Friend WithEvents picEstadoHold As PictureBox
    Friend WithEvents expHold As Cynovan.UIControls.Expander3
    Friend WithEvents panelCabecera As Cynovan.UIControls.Panel
    Friend WithEvents btnToggle As PictureBox
    Friend WithEvents lblTitulo As Label
End Class
