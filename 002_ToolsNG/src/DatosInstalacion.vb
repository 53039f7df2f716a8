' Holds the company's contact details and the data for one lift installation. Company values are
' read from the application settings on every access. Installation values are loaded from settings
' once, in the module constructor, into private fields, and each setter writes to both the field
' and My.Settings. Most text getters return "-" when a value is blank. Sensor type, cabin weight
' and cable diameter prefer live values from the first device of the first connection in the
' Comunicacion singleton, so those getters need at least one connection with one device, or the
' indexing fails.
Imports System.Reflection
Imports ProtocoloNG.Dispositivos
Imports ProtocoloNG.Comunicacion
Imports ProtocoloNG.Extensiones

Imports System.ComponentModel
Public Module DatosInstalacion
    Private imgBytes As String
    Private _desviacionPermitida As String
    Private _desviacionMax As String


#Region "DatosEmpresa"
    ''' <summary>
    ''' These settings are read on each access and are not cached, so a settings change shows at
    ''' once; blank values come back as they are, without the "-" placeholder.
    ''' </summary>
    Public ReadOnly Property PagWebEmpresa As String

        Get
            Return My.Settings.Empresa_Web

        End Get
    End Property

    Public ReadOnly Property CorreoEmpresa As String
        Get
            Return My.Settings.Empresa_Email
        End Get

    End Property

    Public ReadOnly Property FaxEmpresa As String
        Get
            Return My.Settings.Empresa_Fax
        End Get

    End Property

    Public ReadOnly Property TelefonoEmpresa As String
        Get
            Return My.Settings.Empresa_Telefono
        End Get

    End Property

    Public ReadOnly Property NombreEmpresa As String
        Get
            Return My.Settings.Empresa_Nombre
        End Get

    End Property

    Public ReadOnly Property DireccionEmpresa As String
        Get
            Return My.Settings.Empresa_Direccion
        End Get

    End Property
#End Region

#Region "DatosInstalacion"
    ''' <summary>
    ''' These fields cache the settings values read in Sub New; getters read only the field, so a
    ''' change made to My.Settings elsewhere is not seen until this module's own setter runs.
    ''' </summary>
    Private _pesoMedio As String
    Private _pesoTotal As String
    Private _idAscensor As String
    Private _contacto As String
    Private _direccion As String
    Private _ciudad As String
    Private _provincia As String
    Private _pais As String
    Private _pesoCabina As String
    Private _pesoCarga As String
    Private _tipoSensor As String
    Private _numCables As String
    Private _diamCable As String
    Private _montador As String
    Private _observaciones As String
    Private _pesoCabinaArriba As String
    Private _pesoCabinaAbajo As String

    Private _imagenGrafico As Bitmap
    ''' <summary>
    ''' Set once, when the module is first used; the device itself is looked up on each access
    ''' through _dispositivo.
    ''' </summary>
    Private _comunicacion As Comunicacion = Comunicacion.GetInstance
    ''' <summary>
    ''' The first device of the first connection, read on each use so that a reconnection is seen.
    ''' </summary>
    Private ReadOnly Property _dispositivo As Dispositivo
        Get
            Return _comunicacion.Conexiones.Item(0).Dispositivos.Item(0)
        End Get
    End Property

    ''' <summary>
    ''' A module constructor runs once, before the first access to any member of the module, so
    ''' every cached field is filled before a getter can read it.
    ''' </summary>
    Sub New()
        _montador = My.Settings.Instalacion_montador
        _contacto = My.Settings.Instalacion_contacto
        _direccion = My.Settings.Instalacion_direccion
        _idAscensor = My.Settings.Instalacion_idAscensor
        _pais = My.Settings.Instalacion_pais
        _pesoCabina = My.Settings.Instalacion_pesoCabina
        _pesoCarga = My.Settings.Instalacion_PesoCarga
        _ciudad = My.Settings.Instalacion_ciudad
        _provincia = My.Settings.Instalacion_provincia
        _diamCable = My.Settings.Instalacion_diametroCable
        _tipoSensor = My.Settings.Instalacion_TipoSensor
        _numCables = My.Settings.Instalacion_numCables
        _observaciones = My.Settings.Instalacion_Observaciones
    End Sub

    Public Property IdAscensor As String
        Get
            ' A null, empty or whitespace-only value reads as "-" but is kept as stored; for
            ' example, setting "  " saves "  " to settings and reads back "-".
            If String.IsNullOrWhiteSpace(_idAscensor) Then
                Return "-"
            Else
                Return _idAscensor
            End If
        End Get
        Set(value As String)
            _idAscensor = value
            My.Settings.Instalacion_idAscensor = value
        End Set
    End Property
    Public Property Contacto As String
        Get
            If String.IsNullOrWhiteSpace(_contacto) Then
                Return "-"
            Else
                Return _contacto
            End If
        End Get
        Set(value As String)
            _contacto = value
            My.Settings.Instalacion_contacto = value
        End Set
    End Property
    Public Property Direccion As String
        Get
            If String.IsNullOrWhiteSpace(_direccion) Then
                Return "-"
            Else
                Return _direccion
            End If
        End Get
        Set(value As String)
            _direccion = value
            My.Settings.Instalacion_direccion = value
        End Set
    End Property
    Public Property Ciudad As String
        Get

            If String.IsNullOrWhiteSpace(_ciudad) Then
                Return "-"
            Else
                Return _ciudad
            End If
        End Get
        Set(value As String)
            _ciudad = value
            My.Settings.Instalacion_ciudad = value
        End Set
    End Property
    Public Property Provincia As String
        Get
            If String.IsNullOrWhiteSpace(_provincia) Then
                Return "-"
            Else
                Return _provincia
            End If

        End Get
        Set(value As String)
            _provincia = value
            My.Settings.Instalacion_provincia = value
        End Set
    End Property
    Public Property Pais As String
        Get
            If String.IsNullOrWhiteSpace(_pais) Then
                Return "-"
            Else
                Return _pais
            End If

        End Get
        Set(value As String)
            _pais = value
            My.Settings.Instalacion_pais = value
        End Set
    End Property


    Public Property PesoDeCabina As String
        Get
            ' The live weight is used only if the device supports cabin weight and reports that
            ' value as received. It is rounded to whole units and followed by a space and the unit
            ' text; Math.Round uses to-even rounding at midpoints, so 1502.5 becomes "1502".
            If _dispositivo.PoseePesoCabina AndAlso _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, ProtocoloNG.Comando.Pesaje.cPESAJE_PESO_CABINA.ToString) Then
                Return Math.Round(_dispositivo.ModuloPesaje.cPESAJE_PESO_CABINA, 0).ToString & " " & _dispositivo.ModuloPesaje.cUNIDADES_toString
            Else
                ' The fallback returns the stored text as is, with no "-" placeholder, so it can
                ' be empty.
                Return _pesoCabina
            End If

        End Get
        Set(value As String)
            ' Only the fallback changes; while the device reports a cabin weight, the getter keeps
            ' returning the live value instead of this one.
            _pesoCabina = value
            My.Settings.Instalacion_pesoCabina = value
        End Set
    End Property

    Public Property TipoSensor As String

        Get

            ' This is checked in order: the device's sensor type if it has cables and has reported
            ' it; otherwise the fixed text for family 107; otherwise the stored text.
            If _dispositivo.PoseeCables = True AndAlso _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, ProtocoloNG.Comando.Pesaje.cPESAJE_TIPO_SENS.ToString) Then

                Return _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_ToString

            Else

                If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 107 Then
                    Return "MBT NG"
                Else
                    Return _tipoSensor
                End If

            End If

        End Get
        Set(value As String)
            _tipoSensor = value
            My.Settings.Instalacion_TipoSensor = value
        End Set
    End Property
    Public Property PesoDeCarga As String
        Get
            If String.IsNullOrWhiteSpace(_pesoCarga) Then
                Return "-"
            Else
                Return _pesoCarga
            End If

        End Get
        Set(value As String)
            _pesoCarga = value
            My.Settings.Instalacion_PesoCarga = value
        End Set
    End Property
    Public Property NumeroCables As String
        Get
            If String.IsNullOrWhiteSpace(_numCables) Then
                ' A blank value is replaced with "1" in the field only, not in settings, so after
                ' the first read the field holds "1" until a setter runs.
                _numCables = "1"
            End If

            Return _numCables
        End Get
        Set(value As String)
            _numCables = value
            My.Settings.Instalacion_numCables = value
        End Set
    End Property
    Public Property DiametroCable As String
        Get


            ' For family 107, the description of the belt module's width is returned, and both the
            ' cable check and the stored diameter are ignored.
            If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 107 Then
                Return EnumExtensions.GetDescription(Nothing, _dispositivo.ModuloCinta.cBELT_Width)
            Else

                ' The stored diameter is used only when the device has no cables, and it is
                ' returned without the "-" placeholder. With cables, the device's selected
                ' diameter is used, or "-" when it is blank.
                If _dispositivo.PoseeCables = False Then
                    Return _diamCable
                Else
                    Dim _diametroSeleccionado As String = _dispositivo.ModuloPesaje.ObtenerDiametroSensorSeleccionado

                    Return If(Not String.IsNullOrWhiteSpace(_diametroSeleccionado), _diametroSeleccionado, "-")

                End If


            End If


        End Get
        Set(value As String)
            _diamCable = value
            My.Settings.Instalacion_diametroCable = value
        End Set
    End Property
    Public Property Montador As String
        Get

            If String.IsNullOrWhiteSpace(_montador) Then
                Return "-"
            Else
                Return _montador
            End If

        End Get
        Set(value As String)
            _montador = value
            My.Settings.Instalacion_montador = value
        End Set
    End Property
    Public Property Observaciones As String
        Get
            If String.IsNullOrWhiteSpace(_observaciones) Then
                Return "-"
            Else
                Return _observaciones
            End If
        End Get
        Set(value As String)
            _observaciones = value
            My.Settings.Instalacion_Observaciones = value
        End Set
    End Property


#End Region

    ''' <summary>
    ''' These are plain in-memory values that are neither loaded from nor written to settings, so
    ''' they start empty on each run.
    ''' </summary>
    Public Property Fecha As String
    Public Property Hora As String

End Module
