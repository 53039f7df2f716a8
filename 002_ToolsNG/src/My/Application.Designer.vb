Namespace My

    ''' <summary>
    ''' Arranque de la aplicación (MyType WindowsForms): frmInicio es el formulario inicial. Como
    ''' frmInicio se cierra a sí mismo tras abrir el siguiente formulario, la aplicación vive hasta
    ''' que se cierran todos los formularios. La configuración se guarda al salir.
    ''' </summary>
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterAllFormsClose
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ToolsNG.frmInicio
        End Sub

    End Class

End Namespace
