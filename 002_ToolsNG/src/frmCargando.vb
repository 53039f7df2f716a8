''' <summary>
''' Formulario modal que bloqueará el programa y mostrará un mensaje
''' de espera
''' </summary>
''' <remarks>Tiene un timer para cerrar el formulario
''' automáticamente cuando se cumpla el timeout y no se ha resuelto
''' alguna conexión</remarks>
Public Class frmCargando

#Region "Constantes"
    ' Valor por defecto para el cerrado automático del formulario
    Public Const TIEMPO_ESPERA_POR_DEFECTO_CIERRE As Integer = 5
    ''' <summary>
    ''' Interval in milliseconds between timeout checks.
    ''' </summary>
    Public Const TIEMPO_COMPROBAR_VALORES As Integer = 150
#End Region

#Region "Atributos"
    ' Timer que controla la espera y el cerrado del formulario
    Private _timerTiempoEspera As New Timer

    Private _tiempoEspera As Integer = 0
    ''' <summary>
    ''' Starts as True so the window cannot be closed except through the Close overload.
    ''' </summary>
    Private _cancelarCierre As Boolean = True

    ' Variables temporales del timer
    Private _tiempoInicio As DateTime
    Private _tiempoTranscurrido As DateTime

    Public Property Detener As Boolean = False

    Public Sub DetenerFormulario()
        ' Only read on the next timer tick, so the form closes up to TIEMPO_COMPROBAR_VALORES ms
        ' later.
        Me.Detener = True
    End Sub
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Muestra el formulario modal con el icono de espera
    ''' </summary>
    ''' <param name="tituloVentana">Titulo de la ventana</param>
    ''' <param name="textoCargando">Texto visible sobre icono de carga</param>
    ''' <param name="timeout">Tiempo de espera en milisegundos</param>
    Public Sub New(ByVal tituloVentana As String, ByVal textoCargando As String, ByVal timeout As Integer)
        ' Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()

        ' Añadimos información de la ventana
        If Not IsNothing(tituloVentana) Then
            ' A null title keeps the designer title. An empty string is applied.
            Me.Text = tituloVentana
        End If

        ' Establecemos parámetros
        _tiempoEspera = timeout

        ' Posicionamiento de objetos en el formulario
        If Not String.IsNullOrWhiteSpace(textoCargando) Then
            ' A null, empty or whitespace-only text keeps the label hidden.
            Me.lblConexion.Text = textoCargando
            Me.lblConexion.Visible = True

            ' Calculamos la posición del texto para que quede centrado y la situación
            ' del icono de espera
            Me.lblConexion.Location = New Point((Me.Width - Me.lblConexion.Width) / 2, Me.lblConexion.Location.Y)
            Me.picLoading.Location = New Point((Me.Width - Me.picLoading.Width) / 2, Me.lblConexion.Location.Y + Me.lblConexion.Height + 10)
            Me.picLoading.Size = New Size(79, 76)
        Else
            Me.picLoading.Location = New Point((Me.Width - Me.picLoading.Width) / 2, Me.picLoading.Location.Y)
        End If

        ' Redimensionamos formulario
        Dim y As Integer = Me.picLoading.Location.Y + Me.picLoading.Height
        ' The form only grows here and never shrinks.
        If (y > Me.Height) Then
            Me.Height = y + 10
        End If

        ' Establecemos timeout de espera por defecto si es erróneo el proporcionado
        If (_tiempoEspera < 0) Then
            ' Only negative values fall back to the default. A timeout of zero is kept.
            _tiempoEspera = TIEMPO_ESPERA_POR_DEFECTO_CIERRE * 1000
        End If

        ' Establecemos timer
        AddHandler _timerTiempoEspera.Tick, AddressOf ComprobarTiempoEsperaTerminado
        _timerTiempoEspera.Interval = TIEMPO_COMPROBAR_VALORES
    End Sub
#End Region

#Region "Métodos privados"
    Private Sub ComprobarTiempoEsperaTerminado()
        ' Comprobamos si se ha cumplido el timeout de espera
        Dim tMS As Long = DateDiff(DateInterval.Second, Me._tiempoInicio, DateTime.Now) * 1000
        ' Elapsed time is counted in whole seconds and multiplied by 1000, so tMS is always a
        ' multiple of 1000. For example, a 1500 ms timeout only ends once tMS reaches 2000.
        If (Detener Or tMS >= _tiempoEspera) Then
            ' Detenemos el timer
            If _timerTiempoEspera.Enabled Then
                _timerTiempoEspera.Stop()
            End If
            _timerTiempoEspera.Dispose()

            ' Cerramos el formulario
            Me.Close()
        End If
    End Sub

    Private Sub frmCargando_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every close attempt is cancelled, including the user's, until the overloaded Close
        ' clears _cancelarCierre.
        e.Cancel = _cancelarCierre
    End Sub

    ''' <summary>
    ''' Cierra el formulario
    ''' </summary>
    ''' <remarks>Hay que sobrecargar este método porque obligan las ProEventArgs a otros parámetros y se ven
    ''' ciertos problemas con el uso del Close</remarks>
    Public Overloads Sub Close()
        ' Usamos el método Close redefinido para que se pueda cerrar la ventana sin utilizar
        ' alguna variable booleana que nos lo permita
        _cancelarCierre = False

        ' Cerramos el formulario
        MyBase.Close()
    End Sub

    Private Sub frmCargando_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Comenzamos a contar el tiempo
        Me._tiempoInicio = DateTime.Now

        ' Empezamos el evento 
        If Not IsNothing(_timerTiempoEspera) Then
            ' The countdown starts when the form loads, not when it is constructed.
            _timerTiempoEspera.Start()
        End If
    End Sub
#End Region

End Class
