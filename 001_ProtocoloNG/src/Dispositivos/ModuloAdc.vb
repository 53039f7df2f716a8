' Decodes application-layer frames for the ADC command block of a device and keeps the factory
' calibration, the filter level and each sensor's signal value. ProcesarComando receives a frame,
' reads its data bytes and index, and dispatches on the command number to update a field and raise
' a specific change event. Any command it recognises then sets ExistenDatos and raises the base
' class's generic ComandoRecibido. Signal values are written into the parent device's sensor list
' or its chain module.
Imports ProtocoloNG.Dispositivos
Imports ProtocoloNG.Delegates
Imports ProtocoloNG.Tramas


Namespace Dispositivos
''' <summary>
''' ADC (los datos que provienen del módulo ADC en la placa)
''' </summary>
Public Class ModuloAdc
    Inherits ProtocoloNG.Modulo

    Private Events As New System.ComponentModel.EventHandlerList
    Dim _dispositivo As Dispositivo
    Private _adcFiltro As Byte = 0
    ''' <summary>
    ''' Single.MinValue marks "not yet received", so the first calibration frame always counts as a
    ''' change.
    ''' </summary>
    Private _adcCalf As Single = Single.MinValue
    Dim tramaNG As Trama

    Friend Sub New(ByVal disp As Dispositivo)
        ' &H77 is 119, so EsComandoValido accepts commands 100 through 119.
        MyBase.New(disp, 100, &H77) '100-119 D
        _dispositivo = disp
        ExistenDatos = False
    End Sub

#Region "Properties"

    Public ReadOnly Property cADC_FILTRO As String
        Get
           
            ' Only filter levels 0 and 9 have a label; any other level yields an empty string.
            Select Case _adcFiltro
                Case 0
                    Return "Mínimo"
                Case 9
                    Return "Máximo"
            End Select

            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property cADC_CALF As Single
        Get
            Return _adcCalf
        End Get
    End Property

#End Region

#Region "Eventos"
    Public Event SeñalCelulaCompensacionHWChanged As ComandoRecibidoEventHandler 'Cell net signal without compensation.
    Public Event CalibracionFabChanged As ComandoRecibidoEventHandler
    Public Event FiltroADCChanged As ComandoRecibidoEventHandler
    Public Event ValorSeñalChanged As ComandoRecibidoEventHandler
#End Region

#Region "Methods"

    Friend Overrides Sub ProcesarComando(ByVal trama As Trama)
        Dim postProcess As Boolean = False
        Dim datos() As Byte
        Dim indice As Integer
        tramaNG = trama
       
        datos = tramaNG.CapaAplicacion.ObtenerDatos(True)
        indice = tramaNG.CapaAplicacion.Indice

        Select Case trama.CapaAplicacion.Comando
            Case 102

                postProcess = True
                ' Or evaluates both sides, so SetSingleValue always stores the value. Because
                ' IsComandoPteRecibir returns True, the event is raised on every frame, changed or
                ' not.
                If SetSingleValue(_adcCalf, datos) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then RaiseEvent CalibracionFabChanged(Me, New ComandoEventArgs(Parent, trama, _adcCalf))

            Case 101

                postProcess = True
                ' Only the first data byte is used as the filter level.
                If SetIntegerValue(_adcFiltro, datos(0)) _
                    Or IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then RaiseEvent FiltroADCChanged(Me, New ComandoEventArgs(Parent, trama, _adcFiltro))

            Case 103
                postProcess = True
                Dim newValue As Single
                If (Not IsNothing(_dispositivo) AndAlso _dispositivo.Sensores.Count > indice) _
                Or _dispositivo.ModuloCadena.cCADE_MODE = ModuloCadena.TipoCompensacionEnum.Hardware Then 'Si no ha llegado aún la dirección del sensor()no hacemos na

                    SetSingleValue(newValue, datos)

                    ' The index picks a sensor. For example, with 3 sensors in hardware mode,
                    ' indices 0 to 2 update those sensors and index 3 updates the chain's
                    ' hardware-compensation signal.
                    If (indice < _dispositivo.Sensores.Count _
                    AndAlso ((Not _dispositivo.Sensores(indice).cPESAJE_SEÑAL_SENSOR = newValue) Or IsComandoPteRecibir(trama.CapaAplicacion.Comando))) Then

                        _dispositivo.Sensores(indice).cPESAJE_SEÑAL_SENSOR = newValue
                        RaiseEvent ValorSeñalChanged(Me, New ComandoEventArgs(Parent, trama, newValue))


                    ElseIf (_dispositivo.ModuloCadena.cCADE_MODE = ModuloCadena.TipoCompensacionEnum.Hardware And indice = _dispositivo.Sensores.Count) Then 'For cell net

                        Parent.ModuloCadena.cCADE_SEÑAL_SENSOR_HARDWARE = newValue
                        RaiseEvent SeñalCelulaCompensacionHWChanged(Me, New ComandoEventArgs(Parent, trama, newValue))

                    End If

                End If

        End Select


        ' Commands outside 101 to 103 leave postProcess False, so they raise no ComandoRecibido
        ' and do not set ExistenDatos.
        If postProcess Then
            ExistenDatos = True
            OnComandoRecibido(tramaNG.CapaAplicacion.Comando, New ComandoEventArgs(Parent, trama, Nothing))
        End If

    End Sub

#End Region
End Class
End Namespace
