' Keeps the last display settings a device reported and turns each incoming frame into a stored
' value and an event. ProcesarComando receives a Trama and reads its application-layer payload. It
' picks the field by command code, stores it through the Modulo helpers and raises that field's
' event, then raises the shared OnComandoRecibido. The read-only properties expose the stored
' fields, which keep their start values until a frame sets them. ExistenDatos is the shared flag
' telling callers whether any display data has arrived.
Option Strict Off
Option Explicit On
Option Infer Off

Imports ProtocoloNG.Tramas

Namespace Dispositivos
Public Class ModuloDisplay
    Inherits Modulo

    Private Events As New ComponentModel.EventHandlerList

#Region " Constantes Públicas "
    Private _displayPunto As Byte = 0
    Public ReadOnly Property cDISPLAY_PUNTO() As Byte
        Get
            Return _displayPunto
        End Get
    End Property
    Private _displayResolucion As Byte = 0
    Public ReadOnly Property cDISPLAY_RESOLUCION() As Byte
        Get
            Return _displayResolucion
        End Get
    End Property
    ''' <summary>
    ''' Integer.MinValue here and Single.MinValue below, like 0 for the Byte fields, are what the
    ''' properties return before any frame has set the field.
    ''' </summary>
    Private _displayCapacidad As Integer = Integer.MinValue
    Public ReadOnly Property cDISPLAY_CAPACIDAD() As Integer
        Get
            Return _displayCapacidad
        End Get
    End Property
    Private _displayEcoFrec As Integer = Integer.MinValue
    Public ReadOnly Property cDISPLAY_ECO_FREC() As Integer
        Get
            Return _displayEcoFrec
        End Get
    End Property
    Private _displayEcoFuente As Byte = 0

    Public ReadOnly Property cDISPLAY_ECO_FUENTE() As Byte
        Get
            Return _displayEcoFuente
        End Get
    End Property
    Private _displayEcoDisplay As Single = Single.MinValue
    Public ReadOnly Property cDISPLAY_ECO_DISPLAY() As Single
        Get
            Return _displayEcoDisplay
        End Get
    End Property
    Private _displayTiempoOff As Integer = Integer.MinValue
    Public ReadOnly Property cDISPLAY_TIEMPO_OFF() As Integer
        Get
            Return _displayTiempoOff
        End Get
    End Property
    Private _displayTaraTemp As Byte = 0
    Public ReadOnly Property cDISPLAY_TARA_TEMP() As String
        Get
            ' Maps the stored byte to text: 0 gives "Quitar tara", and any other value, for
            ' example 1, gives "Poner tara".
            Return CStr(IIf(_displayTaraTemp = 0, "Quitar tara", "Poner tara"))
        End Get
    End Property
    Private _displaySelCanal As Byte = 0
#End Region


    Private tramaNG As Tramas.Trama
    Private _dispositivo As Dispositivos.Dispositivo

    Public Event CapacidadDisplayChanged As Delegates.ComandoRecibidoEventHandler
    Public Event ResolucionDisplayChanged As Delegates.ComandoRecibidoEventHandler
    Public Event PuntoDisplayChanged As Delegates.ComandoRecibidoEventHandler
    Public Event EcoFrecDisplayChanged As Delegates.ComandoRecibidoEventHandler
    Public Event DisplayEcoDisplayChanged As Delegates.ComandoRecibidoEventHandler
    Public Event EcoFuenteDisplayChanged As Delegates.ComandoRecibidoEventHandler
    Public Event TiempoOffDisplayChanged As Delegates.ComandoRecibidoEventHandler
    Public Event TaraTmpDisplayChanged As Delegates.ComandoRecibidoEventHandler
    Public Event SeleccionCanalDisplayChanged As Delegates.ComandoRecibidoEventHandler

    Friend Sub New(ByVal disp As Dispositivos.Dispositivo)
        MyBase.New(disp, Integer.MinValue, Integer.MaxValue)
        ' ExistenDatos starts False, so callers see no data until ProcesarComando accepts a
        ' recognized frame.
        ExistenDatos = False
        _dispositivo = disp
    End Sub

    Friend Overrides Sub ProcesarComando(ByVal trama As Trama)
        ' The flag is saved first so that the error, unknown-command and exception paths can put
        ' it back, leaving a failed frame without effect on it.
        Dim old_ExistenDatos As Boolean = ExistenDatos
        Try
            tramaNG = trama
            ExistenDatos = True
            ' This is read before the status check, so a failure here lands in the Catch below
            ' rather than in OnComandoNoReconocido.
            Dim datosRecibidos() As Byte = tramaNG.CapaAplicacion.ObtenerDatos(True)
            Dim ComparteEventos As Boolean = True
            Dim indice As Integer = CInt(tramaNG.CapaAplicacion.Indice)

            ' A frame whose operation status is Err updates nothing, restores the flag and is
            ' reported as not recognized; OnComandoRecibido is not raised for it.
            If trama.CapaAplicacion.CodigoOperacion.Estado = CodigoOperacion.EstadoCodigoOperacionEnum.Err Then
                ExistenDatos = old_ExistenDatos
                OnComandoNoReconocido(Me, New Delegates.ComandoEventArgs(Parent, trama, Nothing))
                Exit Sub
            End If

            Select Case trama.CapaAplicacion.Comando
                Case Tramas.Api.Pantalla.cDISPLAY_CAPACIDAD
                    ' Or, not OrElse, so both calls always run and the event fires if
                    ' SetIntegerValue returns True or the command was pending. Capacity, echo
                    ' display, echo frequency and off time pass the whole payload; the other cases
                    ' pass only its first byte.
                    If SetIntegerValue(_displayCapacidad, datosRecibidos) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                        RaiseEvent CapacidadDisplayChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _displayCapacidad))
                    End If
                Case Tramas.Api.Pantalla.cDISPLAY_ECO_DISPLAY
                    If SetSingleValue(_displayEcoDisplay, datosRecibidos) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                        RaiseEvent DisplayEcoDisplayChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _displayEcoDisplay))
                    End If
                Case Tramas.Api.Pantalla.cDISPLAY_ECO_FREC
                    If SetIntegerValue(_displayEcoFrec, datosRecibidos) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                        RaiseEvent EcoFrecDisplayChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _displayEcoFrec))
                    End If
                Case Tramas.Api.Pantalla.cDISPLAY_ECO_FUENTE
                    ' Indexing byte 0 throws on an empty payload; the Catch then restores
                    ' ExistenDatos and no event is raised.
                    If SetIntegerValue(_displayEcoFuente, datosRecibidos(0)) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                        RaiseEvent EcoFuenteDisplayChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _displayEcoFuente))
                    End If
                Case Tramas.Api.Pantalla.cDISPLAY_PUNTO
                    If SetIntegerValue(_displayPunto, datosRecibidos(0)) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                        RaiseEvent PuntoDisplayChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _displayPunto))
                    End If
                Case Tramas.Api.Pantalla.cDISPLAY_RESOLUC
                    If SetIntegerValue(_displayResolucion, datosRecibidos(0)) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                        RaiseEvent ResolucionDisplayChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _displayResolucion))
                    End If
                Case Tramas.Api.Pantalla.cDISPLAY_SEL_CANAL
                    ' The channel selection has no public property, so callers receive it only
                    ' through this event's argument.
                    If SetIntegerValue(_displaySelCanal, datosRecibidos(0)) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                        RaiseEvent SeleccionCanalDisplayChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _displaySelCanal))
                    End If
                Case Tramas.Api.Pantalla.cDISPLAY_TARA_TEMP
                    If SetIntegerValue(_displayTaraTemp, datosRecibidos(0)) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                        RaiseEvent TaraTmpDisplayChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _displayTaraTemp))
                    End If
                Case Tramas.Api.Pantalla.cDISPLAY_TIEMPO_OFF
                    If SetIntegerValue(_displayTiempoOff, datosRecibidos) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then
                        RaiseEvent TiempoOffDisplayChanged(Me, New Delegates.ComandoEventArgs(Parent, trama, _displayTiempoOff))
                    End If
                ' Unknown codes leave the flag as it was and suppress the shared event below.
                Case Else
                    ExistenDatos = old_ExistenDatos
                    ComparteEventos = False
            End Select
            ' The shared event follows the specific one, and only for a recognized, non-error
            ' frame.
            If ExistenDatos AndAlso ComparteEventos Then OnComandoRecibido(Me, New Delegates.ComandoEventArgs(Parent, trama, Nothing))
        Catch ex As Exception
            ' Exceptions are not rethrown: the flag is restored, the message goes to debug output,
            ' and an attached debugger stops here.
            ExistenDatos = old_ExistenDatos
            Debug.WriteLine("AsignarTrama ModuloDisplay: " & ex.Message)
            If Debugger.IsAttached Then Debugger.Break()
        End Try
    End Sub
End Class
End Namespace
