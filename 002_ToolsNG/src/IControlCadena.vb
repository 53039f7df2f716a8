Imports System.Globalization
Imports ProtocoloNG.Dispositivos

''' <summary>
''' Esta interface exige al control de las cadenas una unificacion
''' en sus funciones
''' </summary>
Public Interface IControlCadena


    '''<summary>
    ''' se encarga de mostrar la pantalla indicada,
    ''' en el caso de las cadenas muestra el numero de veces que has hecho el test
    '''</summary>
    Sub MostrarPantalla(Optional valor As Integer = Integer.MinValue, Optional posicionCabina As EPosicionCabina = EPosicionCabina.NoAplica)

    '''<summary>
    ''' pantallaActual: Indica la posicion en la que inicia, numTotalPantallas: numero total de pantallas que se van a mostrar
    ''' mostrarAnimacion: Indica si queremos mostrar animaciones o no
    ''' </summary>
    Sub Iniciar(pantallaActual As Integer, numTotalPantallas As Integer, mostrarAnimacion As Boolean, ByRef disp As Dispositivo)

    Sub AplicarIdioma(idfioma As CultureInfo)

    Sub Parar()

    ReadOnly Property ValorCadena As Integer
    ReadOnly Property NumeroPantalla As Integer
    ''' <summary>
    ''' Raised when the process finishes; same parameters as CadenaEventHandler.
    ''' </summary>
    Event ProcesoFinalizado(sender As Object, e As Delegados.CadenaEventArgs)


    ''' <summary>
    ''' Next control in the chain, so screens can be linked one after another.
    ''' </summary>
    Property ControlSiguiente As IControlCadena

    ReadOnly Property PosicionCabina As EPosicionCabina

    ReadOnly Property IsPrimeraPantalla As Boolean
    ReadOnly Property IsPantallaFinal As Boolean


    ''' <summary>
    ''' NoAplica is the default position in MostrarPantalla, for screens where cabin position
    ''' does not matter.
    ''' </summary>
    Enum EPosicionCabina
        Arriba
        Abajo
        NoAplica
    End Enum

End Interface
