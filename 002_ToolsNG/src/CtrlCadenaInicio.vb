Imports System.Globalization
Imports System.Threading
Imports ProtocoloNG.Dispositivos
Imports ToolsNG.Delegados
Imports ToolsNG.Traducciones

Public Class CtrlCadenaInicio
    Implements IControlCadena


#Region "Eventos"

    Public Event ProcesoAsistenteCadenaIniciado(ByVal iniciado As Boolean)
    Public Event ProcesoFinalizado As IControlCadena.ProcesoFinalizadoEventHandler Implements IControlCadena.ProcesoFinalizado

#End Region

#Region "Variables miembro"

    Private _controlIniciado As Boolean
    Private _dispositivo As Dispositivo
    Private _localizacionCabinaArriba As Point
    Private _localizacionCabinaAbajo As Point
    Private _idioma As CultureInfo
    Private _numTotalPantallas As Integer
    Private _btnInferiorHandledRemove As Boolean
    Private _btnSuperiorHandledRemove As Boolean

    Private _numPantallaActual As Integer
    Private _numPantallaTotal As Integer

    Private _posCabina As IControlCadena.EPosicionCabina
    Private _isPrimeraEjecucion As Boolean = True

#End Region

#Region "Propiedades"

    Public ReadOnly Property PosicionCabina As IControlCadena.EPosicionCabina Implements IControlCadena.PosicionCabina
        Get
            Return _posCabina
        End Get
    End Property


    Public ReadOnly Property NumeroPantalla As Integer Implements IControlCadena.NumeroPantalla
        Get
            Return _numPantallaActual
        End Get
    End Property


    Public ReadOnly Property IsPrimeraPantalla As Boolean Implements IControlCadena.IsPrimeraPantalla
        Get
            ' This step always opens the wizard and is never the last one.
            Return True
        End Get
    End Property


    Public ReadOnly Property IsPantallaFinal As Boolean Implements IControlCadena.IsPantallaFinal
        Get
            Return False
        End Get
    End Property

    Public Property ControlSiguiente As IControlCadena Implements IControlCadena.ControlSiguiente

    Public ReadOnly Property ValorCadena As Integer Implements IControlCadena.ValorCadena
        Get
            ' This step produces no chain value. Integer.MinValue matches the default of
            ' MostrarPantalla.
            Return Integer.MinValue
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Muestra la pantalla de este control. Se define como requerido por la interfaz IControlCadena
    ''' </summary>
    Public Sub MostrarPantalla(Optional ByVal valorCadena As Integer = Integer.MinValue, _
        Optional ByVal posicionCabina As IControlCadena.EPosicionCabina = IControlCadena.EPosicionCabina.NoAplica) _
        Implements IControlCadena.MostrarPantalla
        If Not Visible Then
            Visible = True
        End If
        BringToFront()

        ' Both parameters are ignored. Every display clears the buttons and the diagram.
        ReiniciarControlesIU()
    End Sub

    ''' <summary>
    ''' Este control no hace uso del protocolo. El resto de controles suelen usarlo para obtener la información acerca
    ''' de la pantalla a inicializar (número de pantalla, número de pantallas totales...). Sin embargo, en este caso
    ''' esta información se debe pasar como parámetros del método. Se hace para mantener la coherencia entre 
    ''' controles
    ''' </summary>
    ''' <param name="pantallaActual">Número de pantalla actual</param>
    ''' <param name="numTotalPantallas">Número total de pantallas</param>
    ''' <param name="disp">Puntero al dispositivo</param>
    Public Sub Iniciar(ByVal pantallaActual As Integer, ByVal numTotalPantallas As Integer, _
                       ByVal mostrarAnimacion As Boolean, ByRef disp As Dispositivo) Implements IControlCadena.Iniciar

        ' With no device, the control stays not started, and AplicarIdioma will only store the
        ' culture.
        If IsNothing(disp) Then
            Return
        End If

        'Lógica necesaria para inicializar la IU del control
        _controlIniciado = True
        _numTotalPantallas = numTotalPantallas
        _numPantallaActual = pantallaActual
        ReiniciarControlesIU()
    End Sub

    Public Sub AplicarIdioma(ByVal idioma As CultureInfo) Implements IControlCadena.AplicarIdioma
        If IsNothing(idioma) Then
            Return
        End If

        ' Before Iniciar, the culture is only stored. Iniciar does not apply it, so the texts stay
        ' in the designer language until AplicarIdioma is called again.
        If Not _controlIniciado Then 'Dejar que se inicialice el control primero
            _idioma = idioma
            Return
        End If

        ' This changes the UI culture of the whole calling thread, not just this control. The Glob
        ' strings below are read in that culture.
        Thread.CurrentThread.CurrentUICulture = idioma

        lblPaso.Text = Glob.paso
        lblDe.Text = Glob.de

        btnSuperior.Text = Glob.piso_arriba
        btnSgte.Text = Glob.siguiente
        btnInferior.Text = Glob.piso_abajo
        lblTexto.Text = Glob.posicion_inicial_cabina & ":"
        _idioma = idioma 'Necesario

    End Sub

    Public Sub Parar() Implements IControlCadena.Parar
        If Not _controlIniciado Then
            Return
        End If

        _controlIniciado = False
        _btnInferiorHandledRemove = False
        _btnSuperiorHandledRemove = False
        _isPrimeraEjecucion = True
    End Sub

    ''' <summary>
    ''' Permite la finalización ordenada del control y le da la posibilidad de hacer el grupo de instrucciones que sean 
    ''' necesarias para poder su destrucción sin problemas
    ''' </summary>
    Public Sub GestionarCierre()
        _btnInferiorHandledRemove = True
        _btnSuperiorHandledRemove = True
    End Sub

#Region "MANEJADOR DEL USERCONTROL"

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        _idioma = CultureInfo.GetCultureInfo("es")

        ReiniciarControlesIU()

        ' This must run after InitializeComponent. The designer position of pboxCabina is taken as
        ' the top position.
        _localizacionCabinaArriba = pboxCabina.Location
        _localizacionCabinaAbajo = New Point(pboxCabina.Location.X, pboxCabina.Location.Y + pboxCable.Height + 5)
    End Sub

    Private Sub ReiniciarControlesIU()
        pboxCabina.Visible = False
        pboxCable.Visible = False
        pboxCadena.Visible = False
        pboxOk.Visible = False
        pboxOkAbajo.Visible = False
        btnSgte.Enabled = False
        btnSuperior.Enabled = True
        btnInferior.Enabled = True
    End Sub

    Private Sub btnSuperior_Click(sender As System.Object, e As System.EventArgs) Handles btnSuperior.Click
        ' Enabling btnSgte fires EnabledChanged, which recolours it.
        btnSgte.Enabled = True

        pboxCabina.Location = _localizacionCabinaArriba
        pboxCabina.Visible = True
        ' The chain is drawn only for the top position and the cable only for the bottom one,
        ' never both.
        pboxCadena.Visible = True
        pboxCable.Visible = False
        pboxOk.Visible = True
        pboxOkAbajo.Visible = False
        ' Disabling the chosen button prevents a repeat click and greys it through
        ' btn_EnabledChanged.
        btnSuperior.Enabled = False
        btnInferior.Enabled = True

        _posCabina = IControlCadena.EPosicionCabina.Arriba
    End Sub

    Private Sub btnInferior_Click(sender As System.Object, e As System.EventArgs) Handles btnInferior.Click
        btnSgte.Enabled = True

        pboxCabina.Location = _localizacionCabinaAbajo
        pboxCabina.Visible = True
        pboxCable.Visible = True
        pboxCadena.Visible = False
        pboxOkAbajo.Visible = True
        pboxOk.Visible = False
        btnSuperior.Enabled = True
        btnInferior.Enabled = False

        _posCabina = IControlCadena.EPosicionCabina.Abajo
    End Sub

    Private Sub btnSgte_Click(sender As Object, e As System.EventArgs) Handles btnSgte.Click
        ' Clear the diagram before raising the events so that the step shows no selection when it
        ' is displayed again. _posCabina is not reset, and the event still passes the position
        ' that was chosen.
        ReiniciarControlesIU()
        ' This flag starts True and Parar sets it again, so ProcesoAsistenteCadenaIniciado is raised
        ' on the first Siguiente of each run.
        If _isPrimeraEjecucion Then
            _isPrimeraEjecucion = False
            RaiseEvent ProcesoAsistenteCadenaIniciado(True)
        End If
        ' btnSgte is only enabled after btnSuperior or btnInferior is clicked, so _posCabina
        ' always holds a choice from the current display.
        RaiseEvent ProcesoFinalizado(Me, New CadenaEventArgs(False, _posCabina))
    End Sub

    Private Sub btnColor_EnabledChanged(sender As Object, e As System.EventArgs) _
            Handles btnSgte.EnabledChanged

        Dim btn As Button = sender
        ' This is the same RGB as the designer ForeColor, so the enabled look matches the startup
        ' look.
        btn.ForeColor = If(Not btn.Enabled, Color.Gray, Color.FromArgb(CInt(CByte(86)), CInt(CByte(166)), CInt(CByte(254))))
    End Sub

    Private Sub btn_EnabledChanged(sender As Object, e As System.EventArgs) _
        Handles btnSuperior.EnabledChanged, btnInferior.EnabledChanged

        Dim btn As Button = sender
        btn.ForeColor = If(Not btn.Enabled, Color.Gray, Color.FromArgb(CInt(CByte(86)), CInt(CByte(166)), CInt(CByte(254))))
        btn.FlatAppearance.BorderColor = If(Not btn.Enabled, Color.Gray, Color.FromArgb(CInt(CByte(86)), CInt(CByte(166)), CInt(CByte(254))))
    End Sub

#End Region

End Class
