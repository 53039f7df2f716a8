Imports ProtocoloNG.Dispositivos
''' <summary>
''' Hosts the chain wizard and reports its outcome through AsistenteCadenaTerminado when the form
''' closes.
''' </summary>
Public Class frmAsistCadena

    ' Constantes
    Public Const CANTIDAD_TOTAL_PANTALLAS As Integer = 4

    ' Variables privadas
    Private _mostrarMensajeConfirmacion As Boolean = True
    Private _procesoCorrecto As Boolean = False
    Private _dispositivo As Dispositivo

    ' Eventos públicos
    Public Event AsistenteCadenaTerminado(ByVal procesoOk As Boolean)

    ''' <summary>
    ''' Accede al control inicio del asistente
    ''' </summary>
    Public ReadOnly Property ControlCadenaInicio As CtrlCadenaInicio
        Get
            Return controlAsistente.controlInicio
        End Get
    End Property

    ''' <summary>
    ''' Acceso al control final del asistente
    ''' </summary>
    Public ReadOnly Property ControlCadenaFinal As CtrlCadenaFinal
        Get
            Return controlAsistente.controlFinal
        End Get
    End Property

    Public Sub New()

        ' Llamada requerida por el diseñador.
        InitializeComponent()

        ' Subscribe al control gestor del asistente (evento terminado).
        If Not IsNothing(controlAsistente) Then
            AddHandler controlAsistente.AsistenteTerminado, AddressOf GestionarAsistenteFinalizado
        End If
    End Sub

    ' En el evento terminado del asistente, registra el resultado y cierra el form.
    Private Sub GestionarAsistenteFinalizado(ByVal procesoCorrecto As Boolean)
        _procesoCorrecto = procesoCorrecto
        ' Cleared before Close so FormClosing does not prompt; _procesoCorrecto is already stored,
        ' so the raised event carries this result.
        _mostrarMensajeConfirmacion = False
        Me.Close()
    End Sub

    ' Muestra el cartel de confirmación (si procede) y genera el evento TERMINADO. 
    Private Function GestionarCierreAsistente() As Boolean

        ' Si esta en la última pantalla, no pide confirmación.
        If TypeOf (controlAsistente.ControlActual) Is CtrlCadenaFinal Then _mostrarMensajeConfirmacion = False

        ' Si el dispositivo está conectado muestra el cartel de confirmación.
        Dim respuesta As DialogResult = DialogResult.Yes
        ' And evaluates both operands, so _dispositivo, set only by Iniciar, must exist before any
        ' close reaches this check, even when no prompt is due.
        If _mostrarMensajeConfirmacion And _dispositivo.Activo Then
            respuesta = MessageBox.Show(Traducciones.Glob.confirmar_salir_asistente, Traducciones.Glob.confirmacion,
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' Answering No keeps the flag set, so the next close attempt asks again.
            _mostrarMensajeConfirmacion = Not (respuesta = DialogResult.Yes)
        End If

        ' Si la respuesta es afirmativa, genera el evento TERMINADO.
        If respuesta <> DialogResult.No Then
            ' Cerrar todos los controles del asistente.
            CerrarControles_Recursivo(Me)

            ' Emite el evento terminado.
            RaiseEvent AsistenteCadenaTerminado(_procesoCorrecto)
        End If

        ' True cancels the close; without a prompt respuesta stays Yes, so the form closes.
        Return respuesta = DialogResult.No
    End Function

    ''' <summary>
    ''' Repeats the control cleanup when the form is disposed without passing through a completed
    ''' FormClosing.
    ''' </summary>
    Private Sub frmAsistCadena_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Cerrar todos los controles del asistente.
        CerrarControles_Recursivo(Me)
        Logger.Añadir(Logger.TipoMensaje.INFO, "ToolsNG-> Eliminando el formulario del asistente de cadena...", Nothing)
    End Sub

    Private Sub frmAsistente_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = GestionarCierreAsistente()
    End Sub

    ' Llama al método dispose de cada control temporal del form. Si lo encuentra, lo destruye, sino lo ignora.
    Private Sub CerrarControles_Recursivo(ByVal parent As Control)

        ' Elimina cada control temporal del Formulario.
        For i As Integer = parent.Controls.Count - 1 To 0 Step -1

            ' Walks backwards because disposing a control removes it from parent.Controls,
            ' shifting the later indices. Children of a disposed IControlCadena are not visited.
            If TypeOf (parent.Controls(i)) Is IControlCadena Then
                ' Si es un control temporal, lo dispone.
                parent.Controls(i).Dispose()
            ElseIf parent.Controls(i).HasChildren Then
                ' Si tiene hijos hace la misma comprobación con ellos.
                CerrarControles_Recursivo(parent.Controls(i))
            End If

        Next
    End Sub


    ''' <summary>
    ''' Inicia el asistente de cadena.
    ''' </summary>
    ''' <param name="idioma">Idioma a aplicar.</param>
    ''' <param name="disp">Dispositivo/s sobre el que actúa el asistente.</param>
    Public Sub Iniciar(ByVal idioma As System.Globalization.CultureInfo, ByRef disp As Dispositivo)
        ' Paramos el asistente por si acaso se encuentra en uso o en cualquier estado anterior.
        controlAsistente.Parar()

        ' Iniciamos el asistente con 4 pantallas.
        controlAsistente.Iniciar(CANTIDAD_TOTAL_PANTALLAS, disp, idioma)

        ' Habilitamos los mensajes de confirmación.
        _mostrarMensajeConfirmacion = True

        ' Aplicamos el idioma.
        AplicarIdioma(idioma)

        ' Guardamos dispositivo
        _dispositivo = disp
    End Sub

    ''' <summary>
    ''' Aplica un idioma al asistente.
    ''' </summary>
    ''' <param name="idioma">Idioma a aplicar</param>
    Public Sub AplicarIdioma(ByVal idioma As System.Globalization.CultureInfo)
        ' Establece el idioma actual.
        System.Threading.Thread.CurrentThread.CurrentCulture = idioma

        ' Inicializa etiquetas y formulario.
        Me.Text = Traducciones.Glob.asistente_cadena
    End Sub

    ''' <summary>
    ''' Para el asistente y lo cierra definitivamente (sin confirmación).
    ''' </summary>
    ''' <remarks>Se usa en situaciones excepcionales (desconexión, error, etc.).</remarks>
    Public Sub Parar()
        ' Skips the prompt, but FormClosing still disposes the controls and raises
        ' AsistenteCadenaTerminado with the last recorded result, False unless the wizard reported
        ' success.
        _mostrarMensajeConfirmacion = False
        Me.Close()
    End Sub

End Class
