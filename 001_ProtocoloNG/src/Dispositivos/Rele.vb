' Represents one relay of a ModuloIO. Its Id is also used as an index into the owning device's
' Alarmas list. The stored state is set through the Friend setter, which raises EstadoReleChanged
' when the value changes or while the parent still has command 82 pending. cIO_ESTADO_RELE_ACTUAL
' and GetEstadoActual both report the stored state inverted when the alarm at the same index has
' status 1.
Option Explicit On
Option Compare Binary
Option Strict On
Option Infer Off

Imports ProtocoloNG.Dispositivos
Imports ProtocoloNG.Delegates
Imports System.ComponentModel


Namespace Dispositivos

  Public Class Rele


    Public Sub New(ByVal id As Integer, ByRef moduloIO As ModuloIO)

      Me.Id = id
      _moduloIO = moduloIO

    End Sub

#Region "Propiedades"

    Public Property Id As Integer

    Private _moduloIO As ModuloIO

    ''' <summary>
    ''' A new relay reads Abierto until the setter assigns another state.
    ''' </summary>
    Private _estado As EstadoReleEnum = EstadoReleEnum.Abierto
    Private Events As New EventHandlerList 'creamos la lista que vamos a usar para la gestión de los eventos

    Public Property cIO_ESTADO_RELE As EstadoReleEnum
      Get
        Return _estado
      End Get
      Friend Set(ByVal value As EstadoReleEnum)

        Dim estadoAnterior As Byte = CByte(_estado)
        _estado = value
        ' Or evaluates both sides, so IsComandoPteRecibir(82) is called on every set. Setting
        ' Abierto over Abierto still raises the event while that command is pending.
        If (estadoAnterior <> value) Or Parent.IsComandoPteRecibir(82) Then
          RaiseEvent EstadoReleChanged(Me, New ReleEventArgs(Me))
        End If

      End Set

    End Property

    Public ReadOnly Property cIO_ESTADO_RELE_ACTUAL As EstadoReleEnum
      Get
        Dim dispositivo As Dispositivo = Parent.Parent
        ' Count > Id guards Item(Id). For example, with Id 3 and only two alarms, the stored state
        ' is returned unchanged.
        If dispositivo.Alarmas.Count > Id Then
          If dispositivo.Alarmas.Item(Id).cALARM_STATUS = 1 Then
            If cIO_ESTADO_RELE = EstadoReleEnum.Abierto Then
              Return EstadoReleEnum.Cerrado
            End If
            Return EstadoReleEnum.Abierto
          End If
        End If
        Return cIO_ESTADO_RELE
      End Get
    End Property

    Public ReadOnly Property Parent As ModuloIO
      Get
        Return _moduloIO
      End Get
    End Property

#Region "Comandos"

#End Region

#End Region 'Propiedades

    ''' <summary>
    ''' Abierto is 0 and Cerrado is 1, which the setter relies on when it converts the old state to
    ''' Byte.
    ''' </summary>
    Enum EstadoReleEnum
      Abierto
      Cerrado
    End Enum

    ''' <summary>
    ''' Evento que se produce al cambiar el estado del relé
    ''' </summary>
    ''' <remarks></remarks>
    Public Event EstadoReleChanged As ReleEventHandler

#Region "Métodos"

    Public Function GetEstadoActual() As EstadoReleEnum
      Dim dispositivo As Dispositivo = Me.Parent.Parent
      ' Uses the same bounds check on Alarmas as cIO_ESTADO_RELE_ACTUAL before indexing by Id.
      If dispositivo.Alarmas.Count > Id And Not IsNothing(_estado) Then
        ' As in cIO_ESTADO_RELE_ACTUAL, an alarm status of 1 returns the inverse of the stored
        ' state. Any other status returns the stored state.
        If dispositivo.Alarmas.Item(Id).cALARM_STATUS <> 1 Then
          Return _estado
        Else
          If _estado = EstadoReleEnum.Abierto Then
            Return EstadoReleEnum.Cerrado
          Else
            Return EstadoReleEnum.Abierto
          End If
        End If
      Else
        Return _estado
      End If

    End Function

#End Region

  End Class


End Namespace
