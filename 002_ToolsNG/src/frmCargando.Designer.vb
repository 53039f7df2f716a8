<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCargando
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                ' Detenemos el timer si está aún en activo
                If Not IsNothing(_timerTiempoEspera) Then
                    If _timerTiempoEspera.Enabled Then
                        _timerTiempoEspera.Stop()
                    End If
                    _timerTiempoEspera.Dispose()
                End If
                If components IsNot Nothing Then components.Dispose()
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
        Me.picLoading = New System.Windows.Forms.PictureBox
        Me.lblConexion = New System.Windows.Forms.Label
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picLoading
        '
        Me.picLoading.BackColor = System.Drawing.Color.Transparent
        Me.picLoading.Image = Global.ToolsNG.My.Resources.Resources.CARGANDO
        Me.picLoading.Location = New System.Drawing.Point(281, 55)
        Me.picLoading.Name = "picLoading"
        Me.picLoading.Size = New System.Drawing.Size(97, 94)
        Me.picLoading.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picLoading.TabIndex = 4
        Me.picLoading.TabStop = False
        '
        'lblConexion
        '
        Me.lblConexion.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblConexion.Location = New System.Drawing.Point(12, 9)
        Me.lblConexion.Name = "lblConexion"
        Me.lblConexion.Size = New System.Drawing.Size(639, 33)
        Me.lblConexion.TabIndex = 5
        Me.lblConexion.Text = "Der Versuch, die Kommunikation wieder herzustellen..."
        Me.lblConexion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblConexion.Visible = False
        '
        'frmCargando
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(663, 161)
        Me.ControlBox = False
        Me.Controls.Add(Me.picLoading)
        Me.Controls.Add(Me.lblConexion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCargando"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Espere..."
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picLoading As System.Windows.Forms.PictureBox
    Friend WithEvents lblConexion As System.Windows.Forms.Label

End Class
