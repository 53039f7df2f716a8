<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAsistCadena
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
        Me.controlAsistente = New ToolsNG.GestorAsistenteCadena
        Me.SuspendLayout()
        '
        'controlAsistente
        '
        Me.controlAsistente.BackColor = System.Drawing.Color.White
        Me.controlAsistente.Dock = System.Windows.Forms.DockStyle.Fill
        Me.controlAsistente.Location = New System.Drawing.Point(0, 0)
        Me.controlAsistente.Name = "controlAsistente"
        Me.controlAsistente.Size = New System.Drawing.Size(370, 431)
        Me.controlAsistente.TabIndex = 0
        '
        'frmAsistCadena
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(370, 431)
        Me.Controls.Add(Me.controlAsistente)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAsistCadena"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents controlAsistente As ToolsNG.GestorAsistenteCadena
End Class
