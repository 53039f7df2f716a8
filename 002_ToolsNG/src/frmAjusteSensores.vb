Imports ProtocoloNG.Dispositivos

Public Class frmAjusteSensores

    ' Variables privadas
    Private _datoMostrado As DatosSensores.EDatoMostrado
    Private _detener As Boolean = False
    Private _dispositivo As Dispositivo

    Public Sub New(ByRef disp As Dispositivo)
        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Inicializar panel de sensores con el dato a mostrar.
        _dispositivo = disp
        ' Throws if the DatoMostrado setting is not an EDatoMostrado member name; any value other
        ' than PesoBruto gets the net-weight title.
        _datoMostrado = [Enum].Parse(GetType(DatosSensores.EDatoMostrado), My.Settings.DatoMostrado)
        Me.Text = If(_datoMostrado = DatosSensores.EDatoMostrado.PesoBruto,
                     Traducciones.Glob.ajuste_tension_pesos_brutos,
                     Traducciones.Glob.ajuste_tension_pesos_netos)

        ' Iniciar expansores.
        IToolsNGExpander.Metodos.Iniciar(Me, _dispositivo, Nothing)

        ' Aplicar idioma
        IToolsNGExpander.Metodos.AplicarIdioma(Idioma.CulturaActual, Me)
    End Sub


    ''' <summary>
    ''' Stops the expanders started in the constructor.
    ''' </summary>
    Private Sub frmAjusteSensores_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Parar expansores.
        IToolsNGExpander.Metodos.Parar(Me)
    End Sub

End Class
