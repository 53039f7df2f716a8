Imports ProtocoloNG.Dispositivos
Imports ToolsNG.Traducciones.Glob

''' <summary>
''' Chooses the interface language from the subfolders of the application folder and keeps it in
''' My.Settings.Idioma. A folder counts only if it holds files and its name equals a specific
''' culture name.
''' </summary>
Public Module Idioma

#Region "DECLARACION DE VARIABLES E INSTANCIAS"
    ' ******************************************************************
    '
    '               DECLARACION DE VARIABLES E INSTANCIAS
    '
    ' ******************************************************************
    Private _culturaActual As Globalization.CultureInfo
    Private _listaCulturas As New List(Of Globalization.CultureInfo)        ' Lista de las culturas soportadas por la aplicacion
    Private _listaIdiomasDisponibles As New List(Of String)      ' Lista de idiomas disponibles segun las direcotrios que hay en nuestro debug
    Private _idioma As String = String.Empty
#End Region

#Region "PROPIEDADES PUBLICAS"
    ' ******************************************************************
    '
    '                PROPIEDADES PUBLICAS
    '
    ' ******************************************************************

    ''' <summary>
    ''' Propiedad que contiene la cultura actual de la aplicación. Nos sirve para obtener, por ejemplo
    ''' el nombre del mes, del dia, el formato de la fecha, etc, adecuado a cada país.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CulturaActual() As Globalization.CultureInfo
        Get
            ' Created on first read from ObtenerIdioma, which may run CargarIdioma. After that
            ' only GuardarIdioma replaces it.
            If IsNothing(_culturaActual) Then
                _culturaActual = New Globalization.CultureInfo(ObtenerIdioma)
            End If
            Return _culturaActual
        End Get
    End Property

    ''' <summary>
    ''' Propiedad que obtiene el nombre nativo de la cultura (ES: español, EN: english)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property NombreNativoIdioma() As String
        Get
            ' Reads _idioma as it stands, without calling CargarIdioma. CreateSpecificCulture maps
            ' a neutral name to a specific culture, for example "es" to "es-ES".
            Return Globalization.CultureInfo.CreateSpecificCulture(_idioma).NativeName
        End Get
    End Property

    ''' <summary>
    ''' Propiedad que obtiene la lista de idimas compatibles con el firmware actual
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CulturasDisponibles() As List(Of Globalization.CultureInfo)
        Get
            If IsNothing(_listaCulturas) Then
                CargarIdioma()
            End If
            ' Filled only by CargarIdioma, which runs from ObtenerIdioma while no language is set.
            ' Read before that, the list is empty.
            Return _listaCulturas
        End Get
    End Property

    ''' <summary>
    ''' Propiedad que nos obtendra el idioma actual configurado
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ObtenerIdioma() As String
        Get
            ' Si el idioma actual no esta cargada, la cargamos y obtenemos los idiomas disponibles
            If String.IsNullOrWhiteSpace(_idioma) Then CargarIdioma()

            ' Devolvemos el idioma actual
            Return _idioma
        End Get
    End Property

    ''' <summary>
    ''' Propiedad que actualizara el idioma nuevo en la aplicación (lo guadara en el objeto settings)
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property GuardarIdioma() As String
        Set(ByVal value As String)
            ' Le asignamos el nuevo idioma a la aplicación
            _idioma = value
            ' An unknown culture name throws here, after _idioma has changed but before the
            ' setting is saved.
            _culturaActual = New Globalization.CultureInfo(_idioma)
            My.Settings.Idioma = value
            ' Save writes the user settings, so CargarIdioma reads this language on the next
            ' start.
            My.Settings.Save()
        End Set
    End Property

#End Region

#Region "PRIVATE METHODS"


    ''' <summary>
    ''' Procedimiento que nos encangará de cargar el idioma actual en la aplicación y nos devolevera una lista de idiomas disponibles
    ''' para ese dispotivo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CargarIdioma()
        ' Creamos un par de variables
        Dim DirInfo As String = My.Application.Info.DirectoryPath     ' Variable que apunta a la primera carpeta
        Dim directorios As IEnumerable(Of String) = IO.Directory.EnumerateDirectories(DirInfo)       ' Variable que contendra todos los directorios

        Dim index As Integer = 0                        ' Variable para almacenar la posicion del ultimo "\""
        Dim listadoIdiomasDisponibles As New List(Of String)      ' Lista de idiomas disponibles segun las direcotrios que hay en nuestro debug
        Dim dir As String = String.Empty                ' Variable que contendra el directorio

        Dim needUpdateSettings As Boolean = True        ' Boolean que nos informa de si tenemos que actualizar el settings con el nombre del programa

        ' Recorremos los directorios para averiguar los iomas disponibles
        For i As Integer = 0 To directorios.Count - 1
            ' Comprobamos si hay archivos en el subdirectorio, si no hay, no es un idioma
            If (IO.Directory.GetFiles(directorios.ElementAtOrDefault(i)).Length > 0) Then
                dir = directorios.ElementAtOrDefault(i)
                ' Keeps only the folder name, for example "...\bin\es-ES" gives "es-ES".
                index = dir.LastIndexOfAny({"\"c, "/"c})
                dir = dir.Substring(index + 1)
                listadoIdiomasDisponibles.Add(dir)  ' Añadimos el nombre del subdirectorio
            End If

        Next

        ' Obtenemos el idioma, y seleccionamos el primero
        _idioma = My.Settings.Idioma

        'Obtenemos todas las cultures de nuestro sistema
        Dim culturas() As Globalization.CultureInfo = Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.SpecificCultures)

        ' Rellemos nuestra lista con las culturas disponibles
        If listadoIdiomasDisponibles.Count > 0 Then
            If Not (IsNothing(listadoIdiomasDisponibles) Or listadoIdiomasDisponibles.Count <= 0) Then
                For i As Integer = 0 To listadoIdiomasDisponibles.Count - 1
                    For j As Integer = 0 To culturas.Count - 1
                        ' String.Equals is ordinal and case-sensitive. A folder named "es-es", or
                        ' a neutral one such as "es", matches no specific culture and is ignored.
                        If listadoIdiomasDisponibles(i).Equals(culturas(j).Name) Then
                            _listaIdiomasDisponibles.Add(culturas(j).Name)     ' Añadimos el nombre del directorio
                            _listaCulturas.Add(culturas(j))
                            Exit For
                        End If
                    Next
                Next
            End If
        End If

        ' Configuramos la cultura del sistema
        If _listaCulturas.Count > 0 And (Not String.IsNullOrWhiteSpace(_idioma)) Then
            ' True means the saved language is among the available cultures; False sends the code
            ' into the fallback below. The flag stays True when the list or the saved language is
            ' empty, and those cases reach the fallback through the other conditions.
            needUpdateSettings = _listaCulturas.Any(Function(p) p.Name.Equals(_idioma))
        End If

        ' Fallback: use the system culture if a folder exists for it, otherwise the first entry of
        ' _listaCulturas.
        If String.IsNullOrWhiteSpace(_idioma) Or _listaIdiomasDisponibles.Count = 0 Or Not needUpdateSettings Then
            ' Si no existe ningun archivo, añadimos la cultura en ingles.
            Dim cultura As String = Globalization.CultureInfo.CurrentCulture.Name

            ' Comprobamos que el idioma que tenemos configurado este disponible en la aplicación 
            If (_listaIdiomasDisponibles.Count > 0 AndAlso _listaIdiomasDisponibles.Any(Function(p) p.Equals(cultura))) Then
                ' Si el cultura del sistema esta dentro de los idiomas disponibles, añadimos ese a nuesrro idiona actual de la aplicación
                _idioma = cultura
            Else
                If Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.SpecificCultures).Count > 0 Then
                    _listaCulturas.Add(Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.SpecificCultures).FirstOrDefault(Function(p) p.Name.Equals("en-US")))
                    ' _listaCulturas(0) is en-US only when no folder matched. Otherwise it is the
                    ' first matched folder's culture, and en-US is appended after it.
                    _idioma = _listaCulturas(0).Name
                End If
            End If
            ' Changed in memory only; My.Settings.Save is called only from GuardarIdioma.
            My.Settings.Idioma = _idioma
        End If
    End Sub

#End Region

#Region "PUBLIC METHODS"
    ''' <summary>
    ''' Funcion que obtiene el mensaje adecuado segun el error pasado por parametros
    ''' </summary>
    ''' <param name="tipoErr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ObtenerDescripcionErrSegunConfigReg(ByVal tipoErr As ModuloInfo.STAErroresEnum) As String
        ' Joins description and action with a line break, and values without a case get the
        ' unknown error text. Unlike ObtenerDescripcionAdvSegunConfigReg, this does not set the
        ' thread's UI culture first.
        Select Case tipoErr
            Case ModuloInfo.STAErroresEnum.SensorOCelulaRota
                Return error_sensor_celula_rota_descripcion & vbNewLine & error_sensor_celula_rota_accion
            Case ModuloInfo.STAErroresEnum.DesbordamientoNegativo
                Return error_desbordamiento_negativo_descripcion & vbNewLine & error_desbordamiento_negativo_accion
            Case ModuloInfo.STAErroresEnum.DesbordamientoPositivo
                Return error_desbordamiento_positivo_descripcion & vbNewLine & error_desbordamiento_positivo_accion
            Case ModuloInfo.STAErroresEnum.PendienteNegativa
                Return error_pendiente_negativa_descripcion & vbNewLine & error_pendiente_negativa_accion
            Case ModuloInfo.STAErroresEnum.ErrorCabina
                Return error_cabina_descripcion & vbNewLine & error_cabina_accion
            Case ModuloInfo.STAErroresEnum.ErrorEeprom
                Return error_eeprom_descripcion & vbNewLine & error_eeprom_accion
            Case ModuloInfo.STAErroresEnum.PedienteSaturada
                Return error_pendiente_saturada_descripcion & vbNewLine & error_pendiente_saturada_accion
            Case ModuloInfo.STAErroresEnum.LazoAbierto
                Return error_lazo_abierto_descripcion & vbNewLine & error_lazo_abierto_accion
            Case ModuloInfo.STAErroresEnum.ErrorComando
                Return error_ejecucion_cmd_descripcion & vbNewLine & error_ejecucion_cmd_accion
            Case ModuloInfo.STAErroresEnum.ComandoNoExiste
                Return error_cmd_no_soportado_descripcion & vbNewLine & error_cmd_no_soportado_accion
            Case ModuloInfo.STAErroresEnum.SensorCadenaRota
                Return error_celula_hw_descripcion & vbNewLine & error_celula_hw_accion
            Case ModuloInfo.STAErroresEnum.ErrorHB
                Return error_hb_descripcion & vbNewLine & error_hb_accion
            Case Else
                Return error_desconocido_descripcion & vbNewLine & error_desconocido_accion
        End Select
    End Function

    ''' <summary>
    ''' Función que obtiene el mensaje adecuado del adv pasado por parámetro
    ''' </summary>
    ''' <param name="tipoAdv"></param>
    ''' <param name="cultura"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ObtenerDescripcionAdvSegunConfigReg(ByVal tipoAdv As ModuloInfo.STAAvisosEnum, ByVal cultura As System.Globalization.CultureInfo) As String
        ' Cambiamos el idioma para traducir los tickets
        System.Threading.Thread.CurrentThread.CurrentUICulture = cultura

        ' The UI culture set above stays on the calling thread after return.
        Select Case tipoAdv
            Case ModuloInfo.STAAvisosEnum.TensionBaja
                Return tension_baja
            Case ModuloInfo.STAAvisosEnum.TaraActiva
                Return tara_activa
            Case ModuloInfo.STAAvisosEnum.IrefSolapado
                Return advertencias_iref
            Case ModuloInfo.STAAvisosEnum.AdvertenciaDesconocida
                Return advertencia_desconocida
            ' Values without a case return Nothing, so callers must handle it.
            Case Else
                Return Nothing
        End Select


    End Function

#End Region


End Module
