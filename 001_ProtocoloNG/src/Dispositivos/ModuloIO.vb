Imports System
Imports System.ComponentModel
Imports System.IO.Ports
Imports System.Windows.Forms
Imports System.Threading.Thread
Imports System.Collections.Concurrent
Imports ProtocoloNG.Delegates
Imports ProtocoloNG.Edificios
Imports ProtocoloNG.Tramas

Namespace Dispositivos
    Public Class ModuloIO

#Disable Warning BC42105 ' Esta función no tiene un valor de retorno en todas las rutas de código
#Disable Warning BC42105 ' Esta función no tiene un valor de retorno en todas las rutas de código
        Inherits Modulo
#Disable Warning BC42105 ' Esta función no tiene un valor de retorno en todas las rutas de código
#Disable Warning BC42105 ' Esta función no tiene un valor de retorno en todas las rutas de código

        Private tramaNG As Trama
        Private _statusIO As Byte
        Private WithEvents _moduloAlarma As ModuloAlarma

        Friend Sub New(ByRef disp As Dispositivo, ByRef moduloAlarma As ModuloAlarma)

            MyBase.New(disp, 80, 99)
            ExistenDatos = False
            _moduloAlarma = moduloAlarma
        End Sub


#Region "Events"
        'Eventos 
        Private Events As New ComponentModel.EventHandlerList()

        ''' <summary>
        ''' Eventos que se producen al crear o eliminar los relés
        ''' </summary>
        ''' <remarks></remarks>
        Public Event RelesInicializados As ComandoRecibidoEventHandler
        Public Event RelesEliminados As ComandoRecibidoEventHandler
#End Region

#Region "Propiedades"

        Public ReadOnly Property cIO_STATUS_IN_OUT As Byte
            Get
                Return _statusIO
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Proceso de la recepcion de datos del modulo de IO
        ''' </summary>
        ''' <param name="trama"></param>
        ''' <remarks></remarks>
        Friend Overrides Sub ProcesarComando(trama As Tramas.Trama)

            Try
                tramaNG = trama
                Dim algo As Byte()
                Dim indice As Integer
                Dim bEnviarEvento As Boolean = False

                indice = tramaNG.CapaAplicacion.Indice
                algo = tramaNG.CapaAplicacion.ObtenerDatos(True)

                ' A frame with error status is reported as a rejected command and returns before
                ' the command switch, so ExistenDatos stays unchanged.
                If trama.CapaAplicacion.CodigoOperacion.Estado = Tramas.CodigoOperacion.EstadoCodigoOperacionEnum.Err Then
                    OnComandoNoReconocido(Me, New ComandoEventArgs(Parent, trama, Nothing))
                    Return
                End If

                Select Case trama.CapaAplicacion.Comando
                    ' These commands are accepted without changing state or raising an event.
                    Case Comandos.cIO_STATUS_IN_OUT

                    Case Comandos.cIO_REQ_STATUS_IN_OUT

                    Case Comandos.cIO_STATUS_RELE_INDICE
                        ' The flag is set before the bounds check, so the event still fires when
                        ' the index has no matching relay.
                        bEnviarEvento = True
                        If Parent.Reles.Count > indice Then
                            ' Only the first data byte is used; empty data throws here and the
                            ' handler below just logs it.
                            Parent.Reles(indice).cIO_ESTADO_RELE = CType(algo(0), Rele.EstadoReleEnum)
                        End If

                    Case Comandos.cIO_REQ_STATUS_RELE_INDICE

                    Case Comandos.cIO_SET_ON_RELE_INDICE

                    Case Comandos.cIO_SET_OFF_RELE_INDICE

                    Case Comandos.cIO_REQ_STATUS_QTY_IDENTIFIERS

                End Select

                'Lanzar evento
                If bEnviarEvento Then
                    ExistenDatos = True
                    OnComandoRecibido(Me, New ComandoEventArgs(Parent, trama, Nothing))
                End If

            Catch ex As Exception
                ' Exceptions are swallowed; the debugger breaks only when attached.
                Debug.WriteLine("TratarTrama: " & ex.Message)
                If Debugger.IsAttached Then
                    Debugger.Break()
                End If
            End Try

        End Sub

        ''' <summary>
        ''' Creación de relés
        ''' </summary>
        ''' <param name="numReles"></param>
        ''' <remarks></remarks>
        Friend Sub IniciarReles(ByVal numReles As Integer)
            ' Int32.MinValue keeps the current relays; zero or any other negative count clears the
            ' list and creates none.
            If numReles = Int32.MinValue Then
                Return
            End If

            ' The list is cleared before RelesEliminados is raised, so listeners see it empty.
            Parent.listaReles.Clear()
            RaiseEvent RelesEliminados(Me, New ComandoEventArgs(Parent, Nothing, Nothing))
            'Crear relés
            For i As Integer = 0 To numReles - 1
                ' Relays are numbered from 0 to numReles - 1.
                Parent.listaReles.Add(New Rele(i, Me))
            Next
            ' The event carries Parent.ModuloAlarma.NumeroReles, not numReles.
            RaiseEvent RelesInicializados(Me, New ComandoEventArgs(Parent, Nothing, Parent.ModuloAlarma.NumeroReles))
        End Sub



    End Class

End Namespace
