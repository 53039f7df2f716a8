Imports ProtocoloNG.Delegates
Imports ProtocoloNG.Tramas

Namespace Dispositivos
    ''' <summary>
    ''' Holds the last reported state byte of each front-panel button. It raises a per-button event
    ''' when that byte changes or an awaited reply arrives.
    ''' </summary>
    Public Class ModuloBotonesPulsadores
        Inherits Modulo


        Dim Events As New System.ComponentModel.EventHandlerList
        ''' <summary>
        ''' All buttons start at 0, so a first frame carrying 0 raises no event unless that command
        ''' is pending.
        ''' </summary>
        Dim _botonFuente As Byte = 0
        Dim _botonTaraTemp As Byte = 0
        Dim _botonCanal As Byte = 0
        Dim _botonHold As Byte = 0
        Dim _botonPrint As Byte = 0
        Dim tramaNG As Trama


        Public ReadOnly Property cRBOTON_FUENTE() As Byte
            Get
                Return _botonFuente
            End Get
        End Property
        Public ReadOnly Property cRBOTON_TARA_TEMP() As Byte
            Get
                Return _botonTaraTemp
            End Get
        End Property
        Public ReadOnly Property cRBOTON_CANAL() As Byte
            Get
                Return _botonCanal
            End Get
        End Property

        Public ReadOnly Property cRBOTON_HOLD() As Byte
            Get
                Return Me._botonHold
            End Get
        End Property

        Public ReadOnly Property cRBOTON_PRINT() As Byte
            Get
                Return Me._botonPrint
            End Get
        End Property


        Public Event BotonCanalChanged As ComandoRecibidoEventHandler
        Public Event BotonFuenteChanged As ComandoRecibidoEventHandler
        Public Event BotonTaraChanged As ComandoRecibidoEventHandler
        Public Event BotonHoldChanged As ComandoRecibidoEventHandler
        Public Event BotonPrintChanged As ComandoRecibidoEventHandler


        Friend Sub New(ByVal disp As Dispositivo)
            ' The handled codes &HB5 to &HB9 (181 to 185) lie between these bounds.
            MyBase.New(disp, 180, 199)
            ExistenDatos = False
        End Sub

        Friend Overrides Sub ProcesarComando(ByVal trama As Trama)
            Try
                tramaNG = trama

                Dim IsRecibido As Boolean = False

                ' Datos is read before the error check. If this read throws, the catch below
                ' swallows it and no ComandoNoReconocido is raised.
                Dim Datos() As Byte = tramaNG.CapaAplicacion.ObtenerDatos(True)
                ' An error reply raises ComandoNoReconocido and changes no button state.
                If trama.CapaAplicacion.CodigoOperacion.Estado = CodigoOperacion.EstadoCodigoOperacionEnum.Err Then
                    Me.OnComandoNoReconocido(Me, New ComandoEventArgs(Parent, trama, Nothing))
                    Return
                End If
                Select Case trama.CapaAplicacion.Comando
                    Case &HB7 'Pulsador de Canal
                        IsRecibido = True
                        ' Only the first data byte is used, and an empty payload throws here and
                        ' is caught below. Or is not short-circuit, so the pending check runs even
                        ' when the value changed.
                        If SetIntegerValue(_botonCanal, Datos(0)) Or _
                            IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then 'Si el valor es distinto o estoy esperando que me llegue el comando para desbloquear un hilo

                            RaiseEvent BotonCanalChanged(Me, _
                                                         New ComandoEventArgs(Parent, trama, _botonCanal))
                        End If


                    Case &HB5 'Pulsador de Fuente
                        IsRecibido = True
                        If SetIntegerValue(_botonFuente, Datos(0)) Or _
                            IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then 'Si el valor es distinto o estoy esperando que me llegue el comando para desbloquear un hilo

                            RaiseEvent BotonFuenteChanged(Me, _
                                                         New ComandoEventArgs(Parent, trama, _botonFuente))
                        End If
                    Case &HB8
                        IsRecibido = True
                        If SetIntegerValue(_botonHold, Datos(0)) Or _
                            IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then 'Si el valor es distinto o estoy esperando que me llegue el comando para desbloquear un hilo

                            RaiseEvent BotonHoldChanged(Me, _
                                                         New ComandoEventArgs(Parent, trama, _botonHold))
                        End If
                    Case &HB9
                        IsRecibido = True
                        If SetIntegerValue(_botonPrint, Datos(0)) Or _
                            IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then 'Si el valor es distinto o estoy esperando que me llegue el comando para desbloquear un hilo

                            RaiseEvent BotonPrintChanged(Me, _
                                                         New ComandoEventArgs(Parent, trama, _botonPrint))
                        End If

                    ' One field and one event serve both tare and temperature, and the code does
                    ' not tell them apart.
                    Case &HB6 'Pulsador de tara o temperatura
                        IsRecibido = True
                        If SetIntegerValue(_botonTaraTemp, Datos(0)) Or _
                            IsComandoPteRecibir(trama.CapaAplicacion.Comando) Then 'Si el valor es distinto o estoy esperando que me llegue el comando para desbloquear un hilo

                            RaiseEvent BotonTaraChanged(Me, _
                                                        New ComandoEventArgs(Parent, trama, _botonTaraTemp))
                        End If

                End Select
                ' Unlike the analog module, no ComandoRecibido is raised here. Only ExistenDatos
                ' is set, and unknown codes leave it unchanged.
                If IsRecibido Then ExistenDatos = True

            Catch ex As Exception
                ' Exceptions are only logged and never reach the caller. The break happens only
                ' when a debugger is attached.
                Debug.WriteLine("AsignarTrama ModuloBotonesPulsadores: " & ex.Message)
                If Debugger.IsAttached Then Debugger.Break()
            End Try
        End Sub
    End Class

End Namespace
