Public Class frmInicio

    Private Const VALOR_CONSOLA_AUTOUSB As String = "AUTOUSB"
    Private Const VALOR_MODO_DEPURACION As String = "DEV"

    Private conexionNG As New GestionarConexion
    ''' <summary>
    ''' Evento que indica que la conexión no se ha establecido
    ''' </summary>
    Public Event ConexionNoEstablecida()

    ''' <summary>
    ''' Método que inicia la aplicación en modo AutoUSB.
    ''' </summary>
    Private Sub IniciarAutoUSB()
        ' Handlers are attached before the USB start so events raised during that call are caught.
        AddHandler conexionNG.ComunicacionEstablecida, AddressOf IniciarFrmPrincipal
        AddHandler conexionNG.ComunicacionFallida, AddressOf ConexionFallida
        conexionNG.IniciarComunicacionUSB(True)
    End Sub

    ''' <summary>
    ''' Inicia el formulario para seleccionar cual será el tipo de conexión
    ''' </summary>
    Private Sub IniciarFrmSeleccionarConexion()
        Dim frm As New FrmSelecConexion(conexionNG, Me)
        frm.Show()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Inicia la ventana principal de la aplicación
    ''' </summary>
    ''' <param name="sender">Gestión de la conexión establecida</param>
    Private Sub IniciarFrmPrincipal(sender As Object, e As EventArgs)
        ' El evento llega desde el hilo que recibe las tramas: los formularios se crean en el de la IU.
        If Me.InvokeRequired Then Me.BeginInvoke(New Action(Of Object, EventArgs)(AddressOf IniciarFrmPrincipal), sender, e) : Return
        ' Only a GestionarConexion sender opens the main window; other senders are ignored.
        If TypeOf (sender) Is GestionarConexion Then
            Dim frm As New frmPrincipal(CType(sender, GestionarConexion).Dispositivo)
            ' Under Mono, the end after the last form (AfterAllFormsClose) left the message loop running
            ' when the pointer had just entered a control of this window as it closed (Cerrar, or a
            ' dialog's Yes over it): no window, but the process went on. Its closing ends the loop here.
            AddHandler frm.FormClosed, AddressOf Application.ExitThread
            frm.Show()
            MetodosAuxiliares.CerrarForm(Me)
        End If
    End Sub

    ''' <summary>
    ''' Muestra el mensaje de error de conexión fallida
    ''' </summary>
    Private Sub ConexionFallida(sender As Object, e As EventArgs)
        If Me.InvokeRequired Then Me.BeginInvoke(New Action(Of Object, EventArgs)(AddressOf ConexionFallida), sender, e) : Return
        ' The failure handler detaches itself so later failures do not show the message again.
        RemoveHandler conexionNG.ComunicacionFallida, AddressOf ConexionFallida
        MessageBox.Show(Traducciones.Glob.conexion_terminada, Traducciones.Glob.err, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        RaiseEvent ConexionNoEstablecida()
    End Sub

    Private Sub frmInicio_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Inicialiar aplicación con prioridad elevada para optimizar la velocidad de los procesos
        Dim proceso As Process = Process.GetCurrentProcess()
        ' Sin permisos (Mono sin root) no se puede subir la prioridad; se sigue con la normal.
        Try : proceso.PriorityClass = ProcessPriorityClass.High : Catch ex As ComponentModel.Win32Exception : End Try
        Dim thd As Threading.Thread = Threading.Thread.CurrentThread
        thd.Priority = Threading.ThreadPriority.Highest

        Me.Text = My.Settings.Nombre_Aplicacion_ToolsNG & " " & My.Application.Info.Version.ToString

        'Establecer modo debug
        If Not My.Settings.Modo_Depuracion = 1 Then
            ' Debug mode is only reassigned when it is not already 1, so once it is 1 it stays on
            ' even without the DEV flag; otherwise the flag sets it to 1 or 0.
            My.Settings.Modo_Depuracion = CByte(IIf(ComprobarComandoConsola(VALOR_MODO_DEPURACION) = True, 1, 0))
        End If

        If ComprobarComandoConsola(VALOR_CONSOLA_AUTOUSB) = True Then
            Logger.Añadir(Logger.TipoMensaje.INFO, "Parametro AUTOUSB encontrado. Se iniciará la conexión automáticamente", Nothing)
            IniciarAutoUSB()
        Else
            Logger.Añadir(Logger.TipoMensaje.INFO, "Parametro AUTOUSB no encontrado.", Nothing)
            IniciarFrmSeleccionarConexion()
        End If
    End Sub

    Private Function ComprobarComandoConsola(ByVal codigo As String) As Boolean
        If System.Environment.GetCommandLineArgs.Count = 0 Then Return False
        ' Matching is case-insensitive and exact, so "autousb" matches but "/AUTOUSB" does not.
        ' The first argument is the program path, which is also compared.
        Return System.Environment.GetCommandLineArgs.Any(Function(p) p.ToLower.Equals(codigo.ToLower))
    End Function

End Class
